' A settings form that collects server, database, user, password and timeout values and checks
' that the first three are filled in. It can then either open a test connection with them, or save
' the assembled connection string into a Setting.config file beside the executing assembly. Saving
' runs KiemTraDuLieu, builds the string and passes it through MdConfig.aaMaHoa. It then hands the
' result to WriteSetting, which loads the XML through loadConfigDocument and getConfigFilePath,
' updates or adds an entry, and saves to that same path. Pressing Enter in each text box moves
' focus to the next field, ending on the test button.
Imports sys_Utility.MdConfig
Imports C1.Win.C1FlexGrid
Imports SqlConnection = MySqlConnector.MySqlConnection
Public Class sys_CauHinhData
    ''' <summary>
    ''' Adds one line per required field that is empty after trimming; an empty result means the
    ''' input is accepted. Password and timeout are not checked.
    ''' </summary>
    Private Function KiemTraDuLieu() As String
        Dim MsgThongBao As String = ""
        If txtServerName.Text.Trim.Length = 0 Then
            MsgThongBao += "Bạn chưa nhập ServerName/IP." & vbCrLf
        End If
        If txtDatabaseName.Text.Trim.Length = 0 Then
            MsgThongBao += "Bạn chưa nhập DatabaseName." & vbCrLf
        End If
        If txtUserName.Text.Trim.Length = 0 Then
            MsgThongBao += "Bạn chưa nhập UserName." & vbCrLf
        End If
        Return MsgThongBao
    End Function
    ''' <summary>
    ''' Upserts an add element keyed by its name attribute: an existing match has its
    ''' connectionString attribute replaced, otherwise a new element is appended under
    ''' connectionStrings. The whole document is then saved to the path it was loaded from.
    ''' </summary>
    Public Shared Sub WriteSetting(ByVal key As String, ByVal value As String)
        Dim xmlDoc As System.Xml.XmlDocument = loadConfigDocument()
        Dim xmlNode As System.Xml.XmlNode
        xmlNode = xmlDoc.SelectSingleNode("//connectionStrings")
        If xmlNode Is Nothing Then
            Throw New InvalidOperationException("appSettings section not found in config file.")
        End If
        Try
            Dim e As System.Xml.XmlElement
            ' The key is placed inside the XPath quotes as given, so a key containing a single
            ' quote would break the expression.
            e = CType(xmlNode.SelectSingleNode(String.Format("//add[@name='{0}']", key)), System.Xml.XmlElement)
            If Not (e Is Nothing) Then
                e.SetAttribute("connectionString", value)
            Else
                e = xmlDoc.CreateElement("add")
                e.SetAttribute("name", key)
                e.SetAttribute("connectionString", value)
                xmlNode.AppendChild(e)
            End If
            xmlDoc.Save(getConfigFilePath)
        Catch
            Throw
        End Try
    End Sub
    Private Shared Function loadConfigDocument() As System.Xml.XmlDocument
        Dim Doc As System.Xml.XmlDocument = Nothing
        Try
            Doc = New System.Xml.XmlDocument
            ' With no resolver, loading does not fetch external DTDs or entities.
            Doc.XmlResolver = Nothing
            Doc.Load(getConfigFilePath)
            Return Doc
        Catch ex As System.IO.FileNotFoundException
            ' Only a missing file is rewrapped; other load or parse errors reach the caller
            ' unchanged.
            Throw New Exception("No configuration file found.", ex)
        End Try
    End Function
    Private Shared Function getConfigFilePath() As String
        Dim Path As String
        ' CodeBase is a file URI; LocalPath turns it into a file-system path, and the separators
        ' are then normalised to forward slashes.
        Path = System.Reflection.Assembly.GetExecutingAssembly.CodeBase
        Path = New Uri(Path).LocalPath.Replace("\"c, "/"c)
        Dim Parts() As String
        Parts = Path.Split("/"c)
        ' Removing the last segment leaves the folder. For example, C:/App/Prog.exe becomes
        ' C:/App/ and then C:/App/Setting.config.
        Path = Path.Replace(Parts(Parts.Length - 1), "")
        Path = Path + "Setting.config"
        Return Path
    End Function
    Private Sub txtServerName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtServerName.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtDatabaseName.Focus()
        End If
    End Sub
    Private Sub txtDatabaseName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDatabaseName.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtUserName.Focus()
        End If
    End Sub
    Private Sub txtUserName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtUserName.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtPassword.Focus()
        End If
    End Sub
    Private Sub txtPassword_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtPassword.KeyDown
        If e.KeyCode = Keys.Enter Then
            txtTimeOut.Focus()
        End If
    End Sub
    Private Sub txtTimeOut_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtTimeOut.KeyDown
        If e.KeyCode = Keys.Enter Then
            btnKiemTra.Focus()
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Try
            ' When validation fails it runs a second time to build the message, so the user sees
            ' every missing field at once.
            If KiemTraDuLieu() <> "" Then
                MessageBox.Show(KiemTraDuLieu())
                txtServerName.Focus()
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            Dim sPath As String = Application.StartupPath
            ' Field text is concatenated as-is into keyword=value pairs separated by semicolons.
            Dim constr As String = "Data Source=" + txtServerName.Text + ";Initial Catalog=" & txtDatabaseName.Text & ";User ID=" & txtUserName.Text & ";Password=" + txtPassword.Text + ";Connect Timeout=" + txtTimeOut.Text + ""
            ' Only the string returned by aaMaHoa is stored under the name constr; the plain
            ' string is never written.
            WriteSetting("constr", MdConfig.aaMaHoa(constr, "YOUR_ENCRYPTION_KEY", True))
            MsgBox("Đã lưu file xuống " & sPath, MsgBoxStyle.OkOnly, "SampleSoftware")
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    Private Sub btnKiemTra_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKiemTra.Click
        Try
            If KiemTraDuLieu() <> "" Then
                MessageBox.Show(KiemTraDuLieu())
                txtServerName.Focus()
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' Built in the same format as the saved string, but used directly without aaMaHoa.
            Dim connectionString As String = "Data Source=" + txtServerName.Text + ";Initial Catalog=" & txtDatabaseName.Text & ";User ID=" & txtUserName.Text & ";Password=" + txtPassword.Text + ";Connect Timeout=" + txtTimeOut.Text + ""
            Dim cnn As SqlConnection
            cnn = New SqlConnection(connectionString)
            ' Open throws on an unreachable host, bad credentials or a non-numeric timeout; the
            ' catch restores the cursor and shows the error text.
            cnn.Open()
            MessageBox.Show("Kết nối thành công!", "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
            cnn.Close()
            Me.Cursor = Cursors.Default
            Exit Sub
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Lỗi:" & ex.Message, "Thong Bao", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Writes its result into the database box, which Button2 then reads.
        txtDatabaseName.Text = MdConfig.aaMaHoa(txtServerName.Text, "", True)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        TextBox1.Text = MdConfig.aaGiaMa(txtDatabaseName.Text, "", True)
    End Sub
End Class
