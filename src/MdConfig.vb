Imports System.Security.Cryptography
Imports System.Text

Module MdConfig
#Region "Ma Hoa Du Lieu"
    ''' <summary>
    ''' Encrypts the UTF-8 bytes with TripleDES in ECB mode and PKCS7 padding, and returns Base64.
    ''' With useHashing the key becomes the 16-byte MD5 digest of key, so any key length works;
    ''' otherwise the raw UTF-8 bytes are used, and TripleDES accepts only 16 or 24 bytes.
    ''' </summary>
    Public Function aaMaHoa(ByVal toEncrypt As String, ByVal key As String, ByVal useHashing As Boolean) As String
        ' lưu ý:  giá trị key phải >= 16 ký tự
        Dim keyArray() As Byte
        Dim toEncryptArray() As Byte = UTF8Encoding.UTF8.GetBytes(toEncrypt)
        If useHashing Then
            Dim hashmd5 As New MD5CryptoServiceProvider
            keyArray = hashmd5.ComputeHash(UTF8Encoding.UTF8.GetBytes(key))
        Else
            keyArray = UTF8Encoding.UTF8.GetBytes(key)
        End If
        Dim tdes As New TripleDESCryptoServiceProvider
        tdes.Key = keyArray
        tdes.Mode = CipherMode.ECB
        tdes.Padding = PaddingMode.PKCS7
        Dim cTransform As ICryptoTransform = tdes.CreateEncryptor
        ' PKCS7 always pads up to the next 8-byte block, so 5 input bytes give 8 output bytes and
        ' 8 give 16.
        Dim resultArray As Byte() = cTransform.TransformFinalBlock(toEncryptArray, 0, toEncryptArray.Length)
        Return Convert.ToBase64String(resultArray, 0, resultArray.Length)
    End Function
    ''' <summary>
    ''' Reverses aaMaHoa; key and useHashing must match the encrypting call, and input that is not
    ''' Base64 throws at FromBase64String.
    ''' </summary>
    Public Function aaGiaMa(ByVal toDecrypt As String, ByVal key As String, ByVal useHashing As Boolean) As String
        Dim keyArray() As Byte
        Dim toDecryptArray() As Byte = Convert.FromBase64String(toDecrypt)
        If useHashing Then
            Dim hashmd5 As New MD5CryptoServiceProvider
            keyArray = hashmd5.ComputeHash(UTF8Encoding.UTF8.GetBytes(key))
        Else
            keyArray = UTF8Encoding.UTF8.GetBytes(key)
        End If
        Dim tdes As New TripleDESCryptoServiceProvider
        tdes.Key = keyArray
        tdes.Mode = CipherMode.ECB
        tdes.Padding = PaddingMode.PKCS7
        Dim cTransform As ICryptoTransform = tdes.CreateDecryptor
        Dim resultArray As Byte() = cTransform.TransformFinalBlock(toDecryptArray, 0, toDecryptArray.Length)
        Return UTF8Encoding.UTF8.GetString(resultArray)
    End Function
#End Region


End Module
