' Shared helpers for a WinForms data-entry program: column sums over DataTables and DataGridViews,
' Vietnamese number-to-words, image and byte conversion, saving and applying C1FlexGrid layouts
' kept in the SystemGridView_ table, and moving values between a DataRow and the controls on a
' form. SaveFormatGrid writes one row per grid column under a GridViewName, and SetFormatGrid
' reads those rows back ordered by DisplayIndex; both take number and date format strings from
' S00T_HeThong through LayThongSoFormat. The control routines walk a control tree recursively and
' map each control to the DataRow column named by the control's name without its first three
' characters. Every method except aaFormIsLoad is Shared; aaFormIsLoad keeps the forms it shows in
' instance fields, so its tracking only holds while the same instance is reused.
Imports System.Drawing.Printing
Imports System.IO


Public Class sys_Utility

    ''' <summary>
    ''' Set up by both constructors.
    ''' </summary>
    Private dtItem As DataTable
    ''' <summary>
    ''' Connection object: the default constructor makes its own, the other constructor takes the
    ''' caller's so both can share one.
    ''' </summary>
    Private objdata As sys_ConData.sys_ConData
    ''' <summary>
    ''' Set to Application.OpenForms on each aaFormIsLoad call; the collection is live, so it
    ''' already includes a form once that form is shown.
    ''' </summary>
    Private openForms As FormCollection

#Region "Ham khoi tao"
    ''' <summary>
    ''' Builds a fresh sys_ConData for this instance.
    ''' </summary>
    Public Sub New()
        objdata = New sys_ConData.sys_ConData
        dtItem = New DataTable
    End Sub
    ''' <summary>
    ''' Uses the caller's sys_ConData, so work through this instance goes through the same object
    ''' the caller holds.
    ''' </summary>
    Public Sub New(ByVal objdata_ As sys_ConData.sys_ConData)
        dtItem = New DataTable
        objdata = objdata_
    End Sub
#End Region

#Region "Cac ham tinh toan"
    ''' <summary>
    ''' Adds up a column named ColName over the rows still in the table. Cells that IsNumeric
    ''' rejects (DBNull, text) add nothing, while numeric strings are added through late-bound
    ''' conversion. For example, cells 5, "3", DBNull and "abc" sum to 8. An empty table returns 0.
    ''' An unknown column name raises an exception, which is rethrown.
    ''' </summary>
    Public Shared Function Sum_Col(ByVal dt As DataTable, ByVal ColName As String) As Double
        Try
            Dim sum As Double = 0.0
            For r As Integer = 0 To dt.Rows.Count - 1
                ' Deleted and Detached rows are left out, so rows removed in the grid before
                ' saving do not count toward the total.
                If Not dt.Rows(r).RowState = DataRowState.Deleted And (Not dt.Rows(r).RowState = DataRowState.Detached) Then
                    If IsNumeric(dt.Rows(r).Item(ColName)) Then sum = sum + dt.Rows(r).Item(ColName)
                End If
            Next
            Return sum
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same sum as the overload above, but the column is given by its zero-based position rather
    ''' than its name.
    ''' </summary>
    Public Shared Function Sum_Col(ByVal dt As DataTable, ByVal ColIndex As Integer) As Double
        Try
            Dim sum As Double = 0.0
            For r As Integer = 0 To dt.Rows.Count - 1
                If Not dt.Rows(r).RowState = DataRowState.Deleted And (Not dt.Rows(r).RowState = DataRowState.Detached) Then
                    If IsNumeric(dt.Rows(r).Item(ColIndex)) Then sum = sum + dt.Rows(r).Item(ColIndex)
                End If
            Next
            Return sum
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Formats a date month first with a four-digit year, the order a SQL text literal built by
    ''' string concatenation would expect.
    ''' </summary>
    Public Shared Function DateForSQL(ByVal myDate As DateTime) As String
        Return Format(myDate, "MM/dd/yyyy")
    End Function
    ''' <summary>
    ''' Sums a DataGridView column by position. Every row up to RowCount is read, and only cells
    ''' whose Value passes IsNumeric are added, so blank and text cells add nothing.
    ''' </summary>
    Public Shared Function Sum_Col(ByVal g As System.Windows.Forms.DataGridView, ByVal ColumnIndex As Integer) As Double
        Dim mSum As Double = 0.0
        For r As Integer = 0 To g.RowCount - 1
            ' Value is an Object; adding it to the Double uses late-bound conversion, so a numeric
            ' string such as "12" adds 12.
            If IsNumeric(g.Rows(r).Cells(ColumnIndex).Value) Then mSum += g.Rows(r).Cells(ColumnIndex).Value
        Next
        Return mSum
    End Function
    ''' <summary>
    ''' Same as the overload above, with the column found by its name.
    ''' </summary>
    Public Shared Function Sum_Col(ByVal g As System.Windows.Forms.DataGridView, ByVal ColName As String) As Double
        Dim mSum As Double = 0.0
        For r As Integer = 0 To g.RowCount - 1
            If IsNumeric(g.Rows(r).Cells(ColName).Value) Then mSum += g.Rows(r).Cells(ColName).Value
        Next
        Return mSum
    End Function
#End Region

#Region "Ham Lay danh sách may in"
    ''' <summary>
    ''' Returns the names of the installed printers, each as a String, in the order
    ''' PrinterSettings.InstalledPrinters yields them; with no printers the list is empty.
    ''' </summary>
    Public Shared Function LayDSMayIn() As ArrayList
        Dim dsMayIn As New ArrayList
        Dim fPrinter As String = Nothing
        For Each fPrinter In PrinterSettings.InstalledPrinters
            dsMayIn.Add(fPrinter)
        Next
        Return dsMayIn
    End Function
#End Region


#Region "Ham doc so thanh chu"


    ''' <summary>
    ''' Spells a whole number in Vietnamese words. It splits the decimal digits into an array and
    ''' branches on their count, from 1 to 12. Each case spells the digits in groups of up to three,
    ''' from the left, and follows each group with its scale word: Tỷ, Triệu or Nghìn. Numbers over
    ''' 12 digits return an empty string. Inside a group, Trăm follows the hundreds digit, Mười is
    ''' used for a tens digit of 1, Mươi follows other tens digits, Lẻ marks a zero tens digit
    ''' before a non-zero unit, and Mốt replaces Một for a unit of 1 after a tens digit of 2 or
    ''' more.
    ''' </summary>
    Public Shared Function DocSoRaChu(ByVal num As ULong) As String
        'Khoi tao bang chu
        Dim arrNum() As String = New String(9) {"Không", "Một", "Hai", "Ba", "Bốn", "Năm", "Sáu", "Bảy", "Tám", "Chín"}

        'Chuyen so thanh chuoi
        Dim strMoney As String = num.ToString
        'Neu so co qua 12 chu so thi khong xu ly  
        If strMoney.Length > 12 Then Return ""
        ' Built by appending words, each normally with a leading space. The two-digit top groups
        ' (cases 11, 8, 5 and 2) also start with a space, so those results begin with one.
        Dim result As String = ""
        ' Holds one decimal digit per element, most significant first. ULong.ToString has no
        ' leading zeros, so number(0) is never 0 unless the input is 0.
        Dim number(strMoney.Length - 1) As Integer
        'Chuyen chuoi thanh mang cac so
        For i As Integer = 0 To strMoney.Length - 1
            ' Each character of strMoney is a digit, so each parse returns a value from 0 to 9.
            ' That value indexes arrNum directly.
            number(i) = Integer.Parse(strMoney.Substring(i, 1))
        Next
        'Xu ly so
        Select Case number.Length
            ' Twelve digits: digits 0 to 2 are spoken and followed by Tỷ, then 3 to 5 with Triệu,
            ' 6 to 8 with Nghìn, and 9 to 11 as the last group.
            Case 12
                'Xu ly hang tram ty
                result = result & arrNum(number(0)) & " Trăm"
                ' A zero tens digit before a non-zero unit adds Lẻ, so 105 reads "Một Trăm Lẻ
                ' Năm". When both tens and units are zero, nothing is added after Trăm.
                If number(1) = 0 AndAlso number(2) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(1) <> 0 Then
                    If number(1) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(1)) & " Mươi"
                    End If
                End If
                ' Unit digit. A 1 becomes Mốt only when the tens digit is 2 to 9, so 121 reads
                ' "... Hai Mươi Mốt", while 111 gives "Mười Một" and 101 gives "Lẻ Một".
                If number(2) <> 0 Then
                    If number(2) = 1 Then
                        If number(1) <> 1 AndAlso number(1) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(2))
                        End If
                    Else
                        result = result & " " & arrNum(number(2))
                    End If
                End If
                ' The top group is never all zero, so its scale word is always added. A lower
                ' group adds its scale word only when one of its three digits is non-zero.
                result = result & " Tỷ"
                'Xu ly hang tram trieu
                If number(3) <> 0 OrElse number(4) <> 0 OrElse number(5) <> 0 Then result = result & " " & arrNum(number(3)) & " Trăm"
                ' The lower groups speak their hundreds digit even when it is 0, as long as the
                ' group is not all zero. In a 12-digit number whose million group is 0, 0, 5, that
                ' group reads "Không Trăm Lẻ Năm Triệu".
                If number(4) = 0 AndAlso number(5) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(4) <> 0 Then
                    If number(4) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(4)) & " Mươi"
                    End If
                End If
                If number(5) <> 0 Then
                    If number(5) = 1 Then
                        If number(4) <> 1 AndAlso number(4) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(5))
                        End If
                    Else
                        result = result & " " & arrNum(number(5))
                    End If
                End If
                ' All three digits of the million group are zero here, so Triệu is left out; for
                ' example, 100 000 000 000 reads only "Một Trăm Tỷ".
                If number(3) <> 0 OrElse number(4) <> 0 OrElse number(5) <> 0 Then
                    result = result & " Triệu"
                End If
                'Xu ly hang tram ngan
                If number(6) <> 0 OrElse number(7) <> 0 OrElse number(8) <> 0 Then result = result & " " & arrNum(number(6)) & " Trăm"
                If number(7) = 0 AndAlso number(8) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(7) <> 0 Then
                    If number(7) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(7)) & " Mươi"
                    End If
                End If
                If number(8) <> 0 Then
                    If number(8) = 1 Then
                        If number(7) <> 1 AndAlso number(7) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(8))
                        End If
                    Else
                        result = result & " " & arrNum(number(8))
                    End If
                End If
                If number(6) <> 0 OrElse number(7) <> 0 OrElse number(8) <> 0 Then
                    result = result & " Nghìn"
                End If
                'Xu ly hang tram
                If number(9) <> 0 OrElse number(10) <> 0 OrElse number(11) <> 0 Then result = result & " " & arrNum(number(9)) & " Trăm"
                If number(10) = 0 AndAlso number(11) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(10) <> 0 Then
                    If number(10) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(10)) & " Mươi"
                    End If
                End If
                If number(11) <> 0 Then
                    If number(11) = 1 Then
                        If number(10) <> 1 AndAlso number(10) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(11))
                        End If
                    Else
                        result = result & " " & arrNum(number(11))
                    End If
                End If
            ' Eleven digits: a two-digit top group (digits 0 and 1) followed by Tỷ, then the
            ' groups at 2 to 4, 5 to 7 and 8 to 10.
            Case 11
                'Xu ly hang chuc ty
                If number(0) = 1 Then
                    ' The leading digit of the number is never 0 here, so the top tens group is
                    ' either Mười, for 1, or a digit followed by Mươi.
                    result = result & " Mười"
                Else
                    result = result & " " & arrNum(number(0)) & " Mươi"
                End If
                If number(1) <> 0 Then
                    If number(1) = 1 Then
                        ' In a two-digit top group, a unit of 1 becomes Mốt unless the tens digit
                        ' is 1: 21 gives "Hai Mươi Mốt" and 11 gives "Mười Một". A unit of 0 adds
                        ' nothing, so 20 gives "Hai Mươi".
                        If number(0) <> 1 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(1))
                        End If
                    Else
                        result = result & " " & arrNum(number(1))
                    End If
                End If
                result = result & " Tỷ"

                'Xu ly hang tram trieu
                If number(2) <> 0 OrElse number(3) <> 0 OrElse number(4) <> 0 Then result = result & " " & arrNum(number(2)) & " Trăm"
                If number(3) = 0 AndAlso number(4) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(3) <> 0 Then
                    If number(3) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(3)) & " Mươi"
                    End If
                End If
                If number(4) <> 0 Then
                    If number(4) = 1 Then
                        If number(3) <> 1 AndAlso number(3) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(4))
                        End If
                    Else
                        result = result & " " & arrNum(number(4))
                    End If
                End If
                If number(2) <> 0 OrElse number(3) <> 0 OrElse number(4) <> 0 Then
                    result = result & " Triệu"
                End If
                'Xu ly hang tram ngan
                If number(5) <> 0 OrElse number(6) <> 0 OrElse number(7) <> 0 Then result = result & " " & arrNum(number(5)) & " Trăm"
                If number(6) = 0 AndAlso number(7) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(6) <> 0 Then
                    If number(6) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(6)) & " Mươi"
                    End If
                End If
                If number(7) <> 0 Then
                    If number(7) = 1 Then
                        If number(6) <> 1 AndAlso number(6) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(7))
                        End If
                    Else
                        result = result & " " & arrNum(number(7))
                    End If
                End If
                If number(5) <> 0 OrElse number(6) <> 0 OrElse number(7) <> 0 Then
                    result = result & " Nghìn"
                End If
                'Xu ly hang tram
                If number(8) <> 0 OrElse number(9) <> 0 OrElse number(10) <> 0 Then result = result & " " & arrNum(number(8)) & " Trăm"
                If number(9) = 0 AndAlso number(10) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(9) <> 0 Then
                    If number(9) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(9)) & " Mươi"
                    End If
                End If
                If number(10) <> 0 Then
                    If number(10) = 1 Then
                        If number(9) <> 1 AndAlso number(9) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(10))
                        End If
                    Else
                        result = result & " " & arrNum(number(10))
                    End If
                End If
            ' Ten digits: a single top digit followed by "Tỷ ", then the groups at 1 to 3, 4 to 6
            ' and 7 to 9. Each of those groups adds its hundreds digit only when the group is not
            ' all zero.
            Case 10
                'Xu ly hang tram ty
                result = result & arrNum(number(0)) & " Tỷ "
                'Xu ly hang tram trieu
                If number(1) <> 0 OrElse number(2) <> 0 OrElse number(3) <> 0 Then result = result & " " & arrNum(number(1)) & " Trăm"
                If number(2) = 0 AndAlso number(3) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(2) <> 0 Then
                    If number(2) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(2)) & " Mươi"
                    End If
                End If
                If number(3) <> 0 Then
                    If number(3) = 1 Then
                        If number(2) <> 1 AndAlso number(2) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(3))
                        End If
                    Else
                        result = result & " " & arrNum(number(3))
                    End If
                End If
                ' Triệu is added only when the million group has a non-zero digit, so 1 000 000
                ' 000 reads just the top digit followed by Tỷ.
                If number(1) <> 0 OrElse number(2) <> 0 OrElse number(3) <> 0 Then result = result & " Triệu"

                'Xu ly hang tram ngan
                If number(4) <> 0 OrElse number(5) <> 0 OrElse number(6) <> 0 Then result = result & " " & arrNum(number(4)) & " Trăm"
                If number(5) = 0 AndAlso number(6) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(5) <> 0 Then
                    If number(5) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(5)) & " Mươi"
                    End If
                End If
                If number(6) <> 0 Then
                    If number(6) = 1 Then
                        If number(5) <> 1 AndAlso number(5) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(6))
                        End If
                    Else
                        result = result & " " & arrNum(number(6))
                    End If
                End If
                If number(4) <> 0 OrElse number(5) <> 0 OrElse number(6) <> 0 Then
                    result = result & " Nghìn"
                End If
                'Xu ly hang tram
                If number(7) <> 0 OrElse number(8) <> 0 OrElse number(9) <> 0 Then result = result & " " & arrNum(number(7)) & " Trăm"
                If number(8) = 0 AndAlso number(9) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(8) <> 0 Then
                    If number(8) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(8)) & " Mươi"
                    End If
                End If
                If number(9) <> 0 Then
                    If number(9) = 1 Then
                        If number(8) <> 1 AndAlso number(8) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(9))
                        End If
                    Else
                        result = result & " " & arrNum(number(9))
                    End If
                End If
            ' Nine digits: a three-digit top group followed by Triệu, then the groups at 3 to 5
            ' (with Nghìn) and 6 to 8.
            Case 9
                'Xu ly hang tram ty
                result = result & arrNum(number(0)) & " Trăm"
                If number(1) = 0 AndAlso number(2) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(1) <> 0 Then
                    If number(1) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(1)) & " Mươi"
                    End If
                End If
                If number(2) <> 0 Then
                    If number(2) = 1 Then
                        If number(1) <> 1 AndAlso number(1) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(2))
                        End If
                    Else
                        result = result & " " & arrNum(number(2))
                    End If
                End If
                ' Always added, because the top group always has a non-zero leading digit. For
                ' example, 100 000 000 reads "Một Trăm Triệu", and both lower groups add nothing.
                result = result & " Triệu"
                'Xu ly hang tram trieu
                If number(3) <> 0 OrElse number(4) <> 0 OrElse number(5) <> 0 Then result = result & " " & arrNum(number(3)) & " Trăm"
                If number(4) = 0 AndAlso number(5) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(4) <> 0 Then
                    If number(4) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(4)) & " Mươi"
                    End If
                End If
                If number(5) <> 0 Then
                    If number(5) = 1 Then
                        If number(4) <> 1 AndAlso number(4) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(5))
                        End If
                    Else
                        result = result & " " & arrNum(number(5))
                    End If
                End If
                If number(3) <> 0 OrElse number(4) <> 0 OrElse number(5) <> 0 Then
                    result = result & " Nghìn"
                End If
                'Xu ly hang tram ngan
                If number(6) <> 0 OrElse number(7) <> 0 OrElse number(8) <> 0 Then result = result & " " & arrNum(number(6)) & " Trăm"
                If number(7) = 0 AndAlso number(8) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(7) <> 0 Then
                    If number(7) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(7)) & " Mươi"
                    End If
                End If
                If number(8) <> 0 Then
                    If number(8) = 1 Then
                        If number(7) <> 1 AndAlso number(7) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(8))
                        End If
                    Else
                        result = result & " " & arrNum(number(8))
                    End If
                End If
            ' Eight digits: a two-digit top group followed by Triệu, then the groups at 2 to 4
            ' (with Nghìn) and 5 to 7. For example, 21 000 000 reads " Hai Mươi Mốt Triệu".
            Case 8
                'Xu ly hang chuc trieu
                If number(0) = 1 Then
                    result = result & " Mười"
                Else
                    result = result & " " & arrNum(number(0)) & " Mươi"
                End If
                If number(1) <> 0 Then
                    If number(1) = 1 Then
                        If number(0) <> 1 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(1))
                        End If
                    Else
                        result = result & " " & arrNum(number(1))
                    End If
                End If
                ' Added unconditionally, since the top group cannot be all zero.
                result = result & " Triệu"

                'Xu ly hang tram trieu
                If number(2) <> 0 OrElse number(3) <> 0 OrElse number(4) <> 0 Then result = result & " " & arrNum(number(2)) & " Trăm"
                If number(3) = 0 AndAlso number(4) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(3) <> 0 Then
                    If number(3) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(3)) & " Mươi"
                    End If
                End If
                If number(4) <> 0 Then
                    If number(4) = 1 Then
                        If number(3) <> 1 AndAlso number(3) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(4))
                        End If
                    Else
                        result = result & " " & arrNum(number(4))
                    End If
                End If
                If number(2) <> 0 OrElse number(3) <> 0 OrElse number(4) <> 0 Then
                    result = result & " Nghìn"
                End If
                'Xu ly hang tram ngan
                If number(5) <> 0 OrElse number(6) <> 0 OrElse number(7) <> 0 Then result = result & " " & arrNum(number(5)) & " Trăm"
                If number(6) = 0 AndAlso number(7) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(6) <> 0 Then
                    If number(6) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(6)) & " Mươi"
                    End If
                End If
                If number(7) <> 0 Then
                    If number(7) = 1 Then
                        If number(6) <> 1 AndAlso number(6) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(7))
                        End If
                    Else
                        result = result & " " & arrNum(number(7))
                    End If
                End If
            ' Seven digits: the top digit followed by Triệu, then the groups at 1 to 3 (with
            ' Nghìn) and 4 to 6. Example, 1 005 000: "Một Triệu", then the group 0, 0, 5 gives "
            ' Không Trăm Lẻ Năm Nghìn", and the all-zero last group adds nothing.
            Case 7
                'Xu ly hang trieu
                result = result & arrNum(number(0)) & " Triệu"
                'Xu ly hang tram trieu
                If number(1) <> 0 OrElse number(2) <> 0 OrElse number(3) <> 0 Then result = result & " " & arrNum(number(1)) & " Trăm"
                If number(2) = 0 AndAlso number(3) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(2) <> 0 Then
                    If number(2) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(2)) & " Mươi"
                    End If
                End If
                If number(3) <> 0 Then
                    If number(3) = 1 Then
                        If number(2) <> 1 AndAlso number(2) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(3))
                        End If
                    Else
                        result = result & " " & arrNum(number(3))
                    End If
                End If
                ' The thousand group adds Nghìn only when it is not all zero, so 1 000 000 reads
                ' just "Một Triệu".
                If number(1) <> 0 OrElse number(2) <> 0 OrElse number(3) <> 0 Then result = result & " Nghìn"

                'Xu ly hang tram ngan
                If number(4) <> 0 OrElse number(5) <> 0 OrElse number(6) <> 0 Then result = result & " " & arrNum(number(4)) & " Trăm"
                If number(5) = 0 AndAlso number(6) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(5) <> 0 Then
                    If number(5) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(5)) & " Mươi"
                    End If
                End If
                If number(6) <> 0 Then
                    If number(6) = 1 Then
                        If number(5) <> 1 AndAlso number(5) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(6))
                        End If
                    Else
                        result = result & " " & arrNum(number(6))
                    End If
                End If
            ' Six digits: a three-digit top group followed by Nghìn, then the group at 3 to 5. For
            ' example, 120 000 reads "Một Trăm Hai Mươi Nghìn".
            Case 6
                'Xu ly hang tram trieu
                result = result & arrNum(number(0)) & " Trăm"
                If number(1) = 0 AndAlso number(2) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(1) <> 0 Then
                    If number(1) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(1)) & " Mươi"
                    End If
                End If
                If number(2) <> 0 Then
                    If number(2) = 1 Then
                        If number(1) <> 1 AndAlso number(1) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(2))
                        End If
                    Else
                        result = result & " " & arrNum(number(2))
                    End If
                End If
                ' Always added, since the top group holds the non-zero leading digit.
                result = result & " Nghìn"

                'Xu ly hang tram nghin
                If number(3) <> 0 OrElse number(4) <> 0 OrElse number(5) <> 0 Then result = result & " " & arrNum(number(3)) & " Trăm"
                If number(4) = 0 AndAlso number(5) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(4) <> 0 Then
                    If number(4) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(4)) & " Mươi"
                    End If
                End If
                If number(5) <> 0 Then
                    If number(5) = 1 Then
                        If number(4) <> 1 AndAlso number(4) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(5))
                        End If
                    Else
                        result = result & " " & arrNum(number(5))
                    End If
                End If
            ' Five digits: a two-digit top group followed by Nghìn, then the group at 2 to 4; for
            ' example, 21 000 reads " Hai Mươi Mốt Nghìn", with the leading space.
            Case 5
                'Xu ly hang chuc nghin
                If number(0) = 1 Then
                    result = result & " Mười"
                Else
                    result = result & " " & arrNum(number(0)) & " Mươi"
                End If
                If number(1) <> 0 Then
                    If number(1) = 1 Then
                        If number(0) <> 1 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(1))
                        End If
                    Else
                        result = result & " " & arrNum(number(1))
                    End If
                End If
                ' Always added, since the top group holds the non-zero leading digit.
                result = result & " Nghìn"

                'Xu ly hang tram nghin
                If number(2) <> 0 OrElse number(3) <> 0 OrElse number(4) <> 0 Then result = result & " " & arrNum(number(2)) & " Trăm"
                If number(3) = 0 AndAlso number(4) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(3) <> 0 Then
                    If number(3) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(3)) & " Mươi"
                    End If
                End If
                If number(4) <> 0 Then
                    If number(4) = 1 Then
                        If number(3) <> 1 AndAlso number(3) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(4))
                        End If
                    Else
                        result = result & " " & arrNum(number(4))
                    End If
                End If

            ' Four digits: the top digit followed by Nghìn, then the group at 1 to 3. For example,
            ' 2005 gives "Hai Nghìn", then " Không Trăm", then " Lẻ", then " Năm".
            Case 4
                'Xu ly hang nghin
                result = result & arrNum(number(0)) & " Nghìn"
                'Xu ly hang tram nghin
                If number(1) <> 0 OrElse number(2) <> 0 OrElse number(3) <> 0 Then result = result & " " & arrNum(number(1)) & " Trăm"
                If number(2) = 0 AndAlso number(3) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(2) <> 0 Then
                    If number(2) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(2)) & " Mươi"
                    End If
                End If
                If number(3) <> 0 Then
                    If number(3) = 1 Then
                        If number(2) <> 1 AndAlso number(2) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(3))
                        End If
                    Else
                        result = result & " " & arrNum(number(3))
                    End If
                End If
            ' Three digits: one group with no scale word; 250 reads "Hai Trăm Năm Mươi", and 300
            ' reads just "Ba Trăm".
            Case 3
                'Xu ly hang tram
                result = result & arrNum(number(0)) & " Trăm"
                ' A zero tens digit before a non-zero unit inserts Lẻ; with both zero, the result
                ' stops at Trăm.
                If number(1) = 0 AndAlso number(2) <> 0 Then
                    result = result & " Lẻ"
                ElseIf number(1) <> 0 Then
                    If number(1) = 1 Then
                        result = result & " Mười"
                    Else
                        result = result & " " & arrNum(number(1)) & " Mươi"
                    End If
                End If
                ' A unit of 1 becomes Mốt only after a tens digit of 2 to 9; after Lẻ or Mười it
                ' stays Một.
                If number(2) <> 0 Then
                    If number(2) = 1 Then
                        If number(1) <> 1 AndAlso number(1) <> 0 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(2))
                        End If
                    Else
                        result = result & " " & arrNum(number(2))
                    End If
                End If
            ' Two digits: 10 gives " Mười", 15 gives " Mười Năm", and 31 gives " Ba Mươi Mốt",
            ' each starting with a space.
            Case 2
                'Xu ly hang chuc
                If number(0) = 1 Then
                    result = result & " Mười"
                Else
                    result = result & " " & arrNum(number(0)) & " Mươi"
                End If
                ' A unit of 0 adds nothing, so a round ten ends at Mười or Mươi.
                If number(1) <> 0 Then
                    If number(1) = 1 Then
                        If number(0) <> 1 Then
                            result = result & " Mốt"
                        Else
                            result = result & " " & arrNum(number(1))
                        End If
                    Else
                        result = result & " " & arrNum(number(1))
                    End If
                End If
            ' One digit replaces result outright, so 0 returns "Không" and 7 returns "Bảy".
            Case 1
                'Xu ly hang don vi
                result = arrNum(number(0))
        End Select
        ' An empty string comes back only for inputs over 12 digits; every count from 1 to 12 has
        ' a case above.
        Return result
    End Function

#End Region

#Region "Ham chuyen image sang byte va nguoc lai"
    ''' <summary>
    ''' Encodes an image as BMP bytes. A Nothing image gives Nothing, and the stream is closed in
    ''' Finally whether or not Save succeeds.
    ''' </summary>
    Public Shared Function ConvertImageToByte(ByVal img As Image) As Byte()
        Dim mStream As MemoryStream = New MemoryStream()
        Dim byData As Byte() = Nothing
        Try
            ' With no image, byData stays Nothing, and that is what the caller receives.
            If img IsNot Nothing Then
                img.Save(mStream, System.Drawing.Imaging.ImageFormat.Bmp)
                ' GetBuffer hands back the MemoryStream's own array instead of a copy.
                byData = mStream.GetBuffer()
            End If
        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on failure, after the rethrow in the Catch has started.
            mStream.Close()
        End Try
        Return byData
    End Function
    ''' <summary>
    ''' Turns a byte array back into an Image, returning a Bitmap copy so that the result no longer
    ''' depends on the stream, which is closed on the way out. A Nothing array returns Nothing
    ''' without touching a stream.
    ''' </summary>
    Public Shared Function ConvertByteToImage(ByVal imgData As Byte()) As Image
        ' Only a non-Nothing array reaches the stream code; any decoding error is rethrown to the
        ' caller.
        If imgData IsNot Nothing Then
            Dim mStream As MemoryStream = New MemoryStream(imgData, 0, imgData.Length)
            Try
                Using mStream
                    mStream.Write(imgData, 0, imgData.Length)
                    ' The second argument turns on the image's embedded colour management. An image
                    ' read from a stream needs that stream for its whole life, so a copy is returned.
                    Using img As Image = Image.FromStream(mStream, True)
                        Return New Bitmap(img)
                    End Using
                End Using
            Catch ex As Exception
                Throw ex
            Finally
                mStream.Close()
            End Try
        Else
            ' Callers must be ready for Nothing when they pass no bytes.
            Return Nothing
        End If

    End Function
#End Region

#Region "Save - Set format grid"
    ''' <summary>
    ''' Stores the current layout of a C1FlexGrid under GridName, one SystemGridView_ row per
    ''' column, using a new sys_ConData. Old rows for the grid are deleted and new ones written
    ''' inside one transaction, and a message box reports success. Any failure rolls back and is
    ''' rethrown.
    ''' </summary>
    Public Shared Sub SaveFormatGrid(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal GridName As String)
        Dim objdata As New sys_ConData.sys_ConData
        Try
            Dim Table_Format As DataTable
            ' Reads the rows already stored for this grid. They provide the table schema for the
            ' new rows and the English captions to keep. Single quotes in GridName are doubled so
            ' that the name stays inside the SQL literal.
            objdata.Add_NewCommand("Select * from SystemGridView_ where GridViewName = '" & Replace(GridName, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            Table_Format = objdata.ExecCommand_ReturnTable(objdata.Get_NewCommand)
            ' With no columns the method returns before any transaction or delete, so rows already
            ' stored for the grid stay as they are.
            If g.Cols.Count < 1 Then Exit Sub
            Dim tmpDt As DataTable
            Dim dr As DataRow
            ' Copy keeps the SystemGridView_ schema, and the Clear that follows empties only the
            ' copy. Table_Format keeps its rows for the TenAnh lookup inside the loop.
            tmpDt = Table_Format.Copy
            tmpDt.Rows.Clear()
            Dim iCol As Integer
            ' Full type names, compared below with the text form of each column's DataType. Types
            ' outside these lists, such as Single, keep the grid column's own Format.
            Dim arrNumber() As String = New String() {"System.Decimal", "System.Int64", "System.Int32", "System.Int16", "System.Double"}
            Dim arrDate() As String = New String() {"System.DateTime"}

            Dim sFormatNum As String = ""
            Dim sFormatDate As String = ""
            ' Runs before the transaction starts. If the settings query fails, LayThongSoFormat
            ' swallows the error and both strings stay empty, so numeric and date columns are
            ' saved with an empty Format.
            Call LayThongSoFormat(sFormatNum, sFormatDate, objdata)

            ' Visits every column, including fixed ones, so the saved row count equals
            ' g.Cols.Count.
            For iCol = 0 To g.Cols.Count - 1
                dr = tmpDt.NewRow
                dr.Item("GridViewName") = GridName
                dr.Item("ColName") = g.Cols(iCol).Name
                dr.Item("TenViet") = g.Cols(iCol).Caption
                ' TenViet takes the grid's caption. TenAnh keeps the English caption stored for the
                ' column before, and only a column with no stored row gets the grid's caption there.
                Dim drOld() As DataRow = Table_Format.Select("ColName = '" & Replace(g.Cols(iCol).Name, "'", "''") & "'")
                dr.Item("TenAnh") = If(drOld.Length > 0, drOld(0).Item("TenAnh"), g.Cols(iCol).Caption)
                dr.Item("ColSize") = g.Cols(iCol).Width
                dr.Item("Visible") = g.Cols(iCol).Visible
                dr.Item("AllowEdit") = g.Cols(iCol).AllowEditing
                ' DataType is a System.Type; its text form, such as System.Decimal, is what the
                ' type lists are checked against.
                dr.Item("KieuDL") = g.Cols(iCol).DataType
                Dim sKieudl As String = dr.Item("KieuDL").ToString

                ' Numeric columns get the system number format, such as "#,##0.####", and DateTime
                ' columns get the system date format. Any other column keeps the format currently
                ' set on the grid.
                If Array.IndexOf(arrNumber, sKieudl) >= 0 Then
                    dr.Item("Format") = sFormatNum
                ElseIf Array.IndexOf(arrDate, sKieudl) >= 0 Then
                    dr.Item("Format") = sFormatDate
                Else
                    dr.Item("Format") = g.Cols(iCol).Format
                End If
                ' Index is the column's current position, so a column the user dragged is stored
                ' at its new place; SetFormatGrid later orders by this value.
                dr.Item("DisplayIndex") = g.Cols(iCol).Index
                tmpDt.Rows.Add(dr)
            Next
            ' AcceptChanges leaves every new row Unchanged. DataRow.SetAdded accepts only
            ' Unchanged rows, so this call must come first for the next loop to mark each row
            ' Added before UpdateTable.
            tmpDt.AcceptChanges()
            For Each dr In tmpDt.Rows
                dr.SetAdded()
            Next
            ' The delete and the write share one transaction, so a failure in either leaves the
            ' previously stored layout in place after the rollback in the Catch.
            objdata.BeginTransaction()
            ' Removes every stored row for this grid, including rows for columns the grid no
            ' longer has, so only the current columns remain after the write.
            objdata.Add_NewCommand("Delete from SystemGridView_ where GridViewName = '" & Replace(GridName, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            objdata.ExecCommand_NoReturn(objdata.Get_NewCommand)
            objdata.Add_NewCommand("Select * from SystemGridView_", sys_ConData.sys_ConData.cmdType.Text)
            ' Receives the whole-table Select as its command and the row set built above, all in
            ' the Added state.
            objdata.UpdateTable(objdata.Get_NewCommand, tmpDt)
            objdata.CommitTransaction()
            ' Shown only after the commit succeeds.
            MessageBox.Show("Đã lưu !", "Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            ' Undoes the delete if the write failed, then rethrows to the caller.
            objdata.RollBackTransaction()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same steps as the overload above, but every query, the format lookup, the delete, the write
    ''' and the transaction go through the caller's sys_ConData instead of a new one.
    ''' </summary>
    Public Shared Sub SaveFormatGrid(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal GridName As String, ByVal obj As sys_ConData.sys_ConData)
        Try
            Dim Table_Format As DataTable
            obj.Add_NewCommand("Select * from SystemGridView_ where GridViewName = '" & Replace(GridName, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            Table_Format = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)

            ' Returns after the read but before any transaction when the grid has no columns.
            If g.Cols.Count < 1 Then Exit Sub
            Dim tmpDt As DataTable
            Dim dr As DataRow
            tmpDt = Table_Format.Copy
            tmpDt.Rows.Clear()
            Dim iCol As Integer
            Dim arrNumber() As String = New String() {"System.Decimal", "System.Int64", "System.Int32", "System.Int16", "System.Double"}
            Dim arrDate() As String = New String() {"System.DateTime"}

            Dim sFormatNum As String = ""
            Dim sFormatDate As String = ""
            Call LayThongSoFormat(sFormatNum, sFormatDate, obj)

            For iCol = 0 To g.Cols.Count - 1
                dr = tmpDt.NewRow
                dr.Item("GridViewName") = GridName
                dr.Item("ColName") = g.Cols(iCol).Name
                dr.Item("TenViet") = g.Cols(iCol).Caption
                Dim drOld() As DataRow = Table_Format.Select("ColName = '" & Replace(g.Cols(iCol).Name, "'", "''") & "'")
                dr.Item("TenAnh") = If(drOld.Length > 0, drOld(0).Item("TenAnh"), g.Cols(iCol).Caption)
                dr.Item("ColSize") = g.Cols(iCol).Width
                dr.Item("Visible") = g.Cols(iCol).Visible
                dr.Item("AllowEdit") = g.Cols(iCol).AllowEditing
                dr.Item("KieuDL") = g.Cols(iCol).DataType
                Dim sKieudl As String = dr.Item("KieuDL").ToString

                If Array.IndexOf(arrNumber, sKieudl) >= 0 Then
                    dr.Item("Format") = sFormatNum
                ElseIf Array.IndexOf(arrDate, sKieudl) >= 0 Then
                    dr.Item("Format") = sFormatDate
                Else
                    dr.Item("Format") = g.Cols(iCol).Format
                End If
                dr.Item("DisplayIndex") = g.Cols(iCol).Index
                tmpDt.Rows.Add(dr)
            Next
            tmpDt.AcceptChanges()
            For Each dr In tmpDt.Rows
                dr.SetAdded()
            Next
            obj.BeginTransaction()
            obj.Add_NewCommand("Delete from SystemGridView_ where GridViewName = '" & Replace(GridName, "'", "''") & "'", sys_ConData.sys_ConData.cmdType.Text)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand)
            obj.Add_NewCommand("Select * from SystemGridView_", sys_ConData.sys_ConData.cmdType.Text)
            obj.UpdateTable(obj.Get_NewCommand, tmpDt)
            obj.CommitTransaction()
            MessageBox.Show("Đã lưu !", "Save", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Applies a layout stored by SaveFormatGrid to a C1FlexGrid, using a new sys_ConData. lang "e"
    ''' (either case) picks the TenAnh captions, and any other value picks TenViet. With no stored
    ''' rows the grid is left untouched.
    ''' </summary>
    Public Shared Sub SetFormatGrid(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal GridName As String, Optional ByVal lang As String = "v")
        Dim objdata As New sys_ConData.sys_ConData
        Try
            Dim Table_Format As DataTable
            ' Rows come back ordered by DisplayIndex, so loop index i walks the stored columns
            ' from the first position to the last.
            Dim strSelect As String = "Select * from SystemGridView_ where GridViewName='" & Replace(GridName, "'", "''") & "' order by DisplayIndex"
            objdata.Add_NewCommand(strSelect, sys_ConData.sys_ConData.cmdType.Text)
            Table_Format = objdata.ExecCommand_ReturnTable(objdata.Get_NewCommand)
            ' Nothing stored under this name: the grid keeps its designed layout.
            If Table_Format.Rows.Count = 0 Then Exit Sub
            For i As Integer = 0 To Table_Format.Rows.Count - 1
                ' A column named stt, matched case-insensitively, only has its width set at
                ' position i. It is not moved, and its caption, visibility, editing and format are
                ' not changed.
                If Table_Format.Rows(i).Item("ColName").ToString.ToLower = "stt" Then
                    g.Cols(i).Width = CInt(Table_Format.Rows(i).Item("ColSize"))
                Else
                    ' Moves the column named ColName to its stored position. The settings that
                    ' follow go to the column at position i, so they reach the moved column when
                    ' the stored DisplayIndex values run 0, 1, 2 and so on in step with i.
                    g.Cols(Table_Format.Rows(i).Item("ColName").ToString).Move(CInt(Table_Format.Rows(i).Item("DisplayIndex")))
                    ' ToLower makes "E" and "e" both choose the English caption.
                    If lang.ToLower = "e" Then
                        g.Cols(i).Caption = CStr(Table_Format.Rows(i).Item("TenAnh"))
                    Else
                        g.Cols(i).Caption = CStr(Table_Format.Rows(i).Item("TenViet"))
                    End If
                    ' ColSize, Visible and AllowEdit are converted with CInt and CBool, so those
                    ' stored values must convert to a number and a Boolean.
                    g.Cols(i).Width = CInt(Table_Format.Rows(i).Item("ColSize"))
                    g.Cols(i).Visible = CBool(Table_Format.Rows(i).Item("Visible"))
                    g.Cols(i).AllowEditing = CBool(Table_Format.Rows(i).Item("AllowEdit"))
                    ' A DBNull Format leaves the column's current format in place.
                    If Not IsDBNull(Table_Format.Rows(i).Item("Format")) Then g.Cols(i).Format = CStr(Table_Format.Rows(i).Item("Format"))
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Same as the overload above, but reads through the caller's sys_ConData.
    ''' </summary>
    Public Shared Sub SetFormatGrid(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid, ByVal GridName As String, ByVal obj As sys_ConData.sys_ConData, Optional ByVal lang As String = "v")
        Try
            Dim Table_Format As DataTable
            Dim strSelect As String = "Select * from SystemGridView_ where GridViewName='" & Replace(GridName, "'", "''") & "' order by DisplayIndex"
            obj.Add_NewCommand(strSelect, sys_ConData.sys_ConData.cmdType.Text)
            Table_Format = obj.ExecCommand_ReturnTable(obj.Get_NewCommand)
            If Table_Format.Rows.Count = 0 Then Exit Sub
            For i As Integer = 0 To Table_Format.Rows.Count - 1
                If Table_Format.Rows(i).Item("ColName").ToString.ToLower = "stt" Then
                    g.Cols(i).Width = CInt(Table_Format.Rows(i).Item("ColSize"))
                Else
                    g.Cols(Table_Format.Rows(i).Item("ColName").ToString).Move(CInt(Table_Format.Rows(i).Item("DisplayIndex")))
                    If lang.ToLower = "e" Then
                        g.Cols(i).Caption = CStr(Table_Format.Rows(i).Item("TenAnh"))
                    Else
                        g.Cols(i).Caption = CStr(Table_Format.Rows(i).Item("TenViet"))
                    End If
                    g.Cols(i).Width = CInt(Table_Format.Rows(i).Item("ColSize"))
                    g.Cols(i).Visible = CBool(Table_Format.Rows(i).Item("Visible"))
                    g.Cols(i).AllowEditing = CBool(Table_Format.Rows(i).Item("AllowEdit"))
                    If Not IsDBNull(Table_Format.Rows(i).Item("Format")) Then g.Cols(i).Format = CStr(Table_Format.Rows(i).Item("Format"))
                End If
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Ham format grid"
    ''' <summary>
    ''' Numbers the grid's rows in column 0, starting at row 1. For example, a grid with 4 rows gets
    ''' 1, 2 and 3 in rows 1 to 3, and row 0 keeps its content. A grid with one row or none is left
    ''' unchanged.
    ''' </summary>
    Public Shared Sub FormatGrid_STT(ByVal g As C1.Win.C1FlexGrid.C1FlexGrid)
        'Format STT 
        Try
            Dim i As Integer
            ' Row index and sequence number are the same value, so the numbering follows the
            ' grid's current row order.
            For i = 1 To g.Rows.Count - 1
                g(i, 0) = i
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Kiem tra trung ma"
    ''' <summary>
    ''' Returns True on the first row whose cell at ColIndex, as text, equals strID ignoring case;
    ''' for example, a stored "AB01" matches "ab01". Rows marked Deleted are not compared.
    ''' </summary>
    Public Shared Function KiemTraTrungMa(ByVal dt As DataTable, ByVal ColIndex As Integer, ByVal strID As String) As Boolean
        Try
            Dim flag As Boolean = False
            For r As Integer = 0 To dt.Rows.Count - 1
                ' Deleted rows are skipped: their Item can't be read.
                If dt.Rows(r).RowState <> DataRowState.Deleted AndAlso dt.Rows(r).Item(ColIndex).ToString.ToLower = strID.ToLower Then
                    flag = True
                    Exit For
                End If
            Next
            Return flag
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Same check as the overload above, with the column found by name.
    ''' </summary>
    Public Shared Function KiemTraTrungMa(ByVal dt As DataTable, ByVal ColName As String, ByVal strID As String) As Boolean
        Try
            Dim flag As Boolean = False
            For r As Integer = 0 To dt.Rows.Count - 1
                ' The RowState test comes first, and AndAlso stops there for Deleted rows, so
                ' their cells are never read.
                If dt.Rows(r).RowState <> DataRowState.Deleted AndAlso dt.Rows(r).Item(ColName).ToString.ToLower = strID.ToLower Then
                    flag = True
                    Exit For
                End If
            Next
            Return flag
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

#Region "Ham kiem tra ky tu trong chuoi"
    ''' <summary>
    ''' Case-insensitive substring test: True when KyTu appears anywhere in str. For example, "n" is
    ''' found in "Name". Any exception, such as one from a Nothing argument, is caught and gives
    ''' False.
    ''' </summary>
    Public Shared Function KiemTraKyTuTrongChuoi(ByVal KyTu As String, ByVal str As String) As Boolean
        Try
            ' Both sides are lowered, so "N" matches either an upper-case or a lower-case n in the
            ' Tag.
            If str.ToLower.IndexOf(KyTu.ToLower) = -1 Then Return False
            Return True
        Catch ex As Exception
            ' Errors count as "not found", so a failed check never excludes a control in the
            ' callers below.
            Return False
        End Try
    End Function
#End Region

#Region "Lay va hien thi du lieu tu va len Control"
    ''' <summary>
    ''' Copies values from a control tree into dr. Each myBaseCtr control of the five known types,
    ''' and each plain CheckBox, writes its value to the column named by its Name without the first
    ''' three characters. For example, txtMaKH writes column MaKH. Child controls are visited
    ''' recursively whatever the parent is.
    ''' </summary>
    Public Shared Sub GetDataFromControl(ByRef dr As DataRow, ByVal ctrl As Control)
        Try
            Dim tmpTag As String = ""
            Try
                ' Any exception from reading or converting Tag is swallowed and leaves tmpTag
                ' empty, so that control is treated as having no N.
                tmpTag = IIf(String.IsNullOrEmpty(ctrl.Tag), "", ctrl.Tag)
            Catch ex As Exception

            End Try
            ' A Tag containing N in either case, such as "N" or "Name", leaves the control out,
            ' but its children below are still visited.
            If TypeOf ctrl Is sg_Controls.myBaseCtr And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                ' The control name, minus its three-character prefix, must be an existing column
                ' of dr, or the assignment below throws and the whole walk stops with the
                ' exception.
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                If TypeOf ctrl Is sg_Controls.sg_TextBox Then
                    Dim ct As sg_Controls.sg_TextBox = ctrl
                    dr.Item(tmpColumnName) = ct.aaText
                ElseIf TypeOf ctrl Is sg_Controls.sg_ComboTwoCol Then
                    Dim ct As sg_Controls.sg_ComboTwoCol = ctrl
                    dr.Item(tmpColumnName) = ct.aaValueCode
                ElseIf TypeOf ctrl Is sg_Controls.sg_CheckBox Then
                    Dim ct As sg_Controls.sg_CheckBox = ctrl
                    dr.Item(tmpColumnName) = ct.aaChecked
                ElseIf TypeOf ctrl Is sg_Controls.sg_DateTimePicker Then
                    Dim ct As sg_Controls.sg_DateTimePicker = ctrl
                    dr.Item(tmpColumnName) = ct.aaValue
                ElseIf TypeOf ctrl Is sg_Controls.sg_AutoComplateTextBox Then
                    Dim ct As sg_Controls.sg_AutoComplateTextBox = ctrl
                    dr.Item(tmpColumnName) = ct.aaValueCode
                End If
            ElseIf TypeOf ctrl Is System.Windows.Forms.CheckBox And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                ' Plain WinForms CheckBoxes follow the same naming rule and store their Checked
                ' state.
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                Dim ct As System.Windows.Forms.CheckBox = ctrl
                dr.Item(tmpColumnName) = ct.Checked
            End If

            ' Runs for every control, so containers such as panels and group boxes pass the same
            ' dr to all nested controls.
            For Each c As Control In ctrl.Controls
                GetDataFromControl(dr, c)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Fills a control tree from dr, using the same name and Tag rules as GetDataFromControl.
    ''' DBNull cells are replaced by defaults: 0 for numeric text boxes, an empty string for text
    ''' and codes, False for check boxes, and a fixed early date for date pickers.
    ''' </summary>
    Public Shared Sub SetDataToControl(ByRef dr As DataRow, ByVal ctrl As Control)
        Try
            Dim tmpTag As String = ""
            Try
                tmpTag = IIf(String.IsNullOrEmpty(ctrl.Tag), "", ctrl.Tag)
            Catch ex As Exception

            End Try
            If TypeOf ctrl Is sg_Controls.myBaseCtr And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                If TypeOf ctrl Is sg_Controls.sg_TextBox Then
                    Dim ct As sg_Controls.sg_TextBox = ctrl
                    If ct.aaOnlyNumber Then
                        ' A numeric text box shows "0" for a DBNull cell; other cell values go in
                        ' through late-bound conversion.
                        ct.aaText = IIf(IsDBNull(dr.Item(tmpColumnName)), "0", dr.Item(tmpColumnName))
                    Else
                        ct.aaText = IIf(IsDBNull(dr.Item(tmpColumnName)), "", dr.Item(tmpColumnName))
                    End If
                ElseIf TypeOf ctrl Is sg_Controls.sg_ComboTwoCol Then
                    Dim ct As sg_Controls.sg_ComboTwoCol = ctrl
                    ct.aaValueCode = IIf(IsDBNull(dr.Item(tmpColumnName)), "", dr.Item(tmpColumnName))
                ElseIf TypeOf ctrl Is sg_Controls.sg_CheckBox Then
                    Dim ct As sg_Controls.sg_CheckBox = ctrl
                    ct.aaChecked = IIf(IsDBNull(dr.Item(tmpColumnName)), False, dr.Item(tmpColumnName))
                ElseIf TypeOf ctrl Is sg_Controls.sg_DateTimePicker Then
                    Dim ct As sg_Controls.sg_DateTimePicker = ctrl
                    ' The DBNull default is a date string that late binding converts when it is
                    ' assigned to aaValue.
                    ct.aaValue = IIf(IsDBNull(dr.Item(tmpColumnName)), "01/01/1900", dr.Item(tmpColumnName))
                ElseIf TypeOf ctrl Is sg_Controls.sg_AutoComplateTextBox Then
                    Dim ct As sg_Controls.sg_AutoComplateTextBox = ctrl
                    ct.aaValueCode = IIf(IsDBNull(dr.Item(tmpColumnName)), "", dr.Item(tmpColumnName))
                End If
            ElseIf TypeOf ctrl Is System.Windows.Forms.CheckBox And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                ' Plain CheckBoxes show False for a DBNull cell.
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                Dim ct As System.Windows.Forms.CheckBox = ctrl
                ct.Checked = IIf(IsDBNull(dr.Item(tmpColumnName)), False, dr.Item(tmpColumnName))
            End If
            ' Recurses after handling this control, so nested controls are filled in the same
            ' pass.
            For Each c As Control In ctrl.Controls
                SetDataToControl(dr, c)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Ham de enable control khi them moi hay sua"
    ''' <summary>
    ''' Sets Enabled on each myBaseCtr control of the five known types whose Tag lacks N, and on
    ''' every plain CheckBox. The whole tree below ctrl is visited.
    ''' </summary>
    Public Shared Sub Enable_Control(ByVal Enable As Boolean, ByVal ctrl As Control)
        Try
            Dim tmpTag As String = ""
            Try
                tmpTag = IIf(String.IsNullOrEmpty(ctrl.Tag), "", ctrl.Tag)
            Catch ex As Exception

            End Try
            If TypeOf ctrl Is sg_Controls.myBaseCtr And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                If TypeOf ctrl Is sg_Controls.sg_TextBox Then
                    Dim ct As sg_Controls.sg_TextBox = ctrl
                    ct.Enabled = Enable
                ElseIf TypeOf ctrl Is sg_Controls.sg_ComboTwoCol Then
                    Dim ct As sg_Controls.sg_ComboTwoCol = ctrl
                    ct.Enabled = Enable
                ElseIf TypeOf ctrl Is sg_Controls.sg_CheckBox Then
                    Dim ct As sg_Controls.sg_CheckBox = ctrl
                    ct.Enabled = Enable
                ElseIf TypeOf ctrl Is sg_Controls.sg_DateTimePicker Then
                    Dim ct As sg_Controls.sg_DateTimePicker = ctrl
                    ct.Enabled = Enable
                ElseIf TypeOf ctrl Is sg_Controls.sg_AutoComplateTextBox Then
                    Dim ct As sg_Controls.sg_AutoComplateTextBox = ctrl
                    ct.Enabled = Enable
                End If
            ElseIf TypeOf ctrl Is System.Windows.Forms.CheckBox Then
                ' Unlike the myBaseCtr branch, this branch does not check the Tag, so plain
                ' CheckBoxes follow Enable even when their Tag holds N.
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                Dim ct As System.Windows.Forms.CheckBox = ctrl
                ct.Enabled = Enable
            End If
            For Each c As Control In ctrl.Controls
                Enable_Control(Enable, c)
            Next

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Ham reset lai gia tri cac Control"
    ''' <summary>
    ''' Clears the controls in a tree to blank defaults, using the same Tag rule as the other
    ''' walkers. Controls whose Tag contains N keep their values, but their children are still
    ''' visited.
    ''' </summary>
    Public Shared Sub RefreshDataOnControl(ByVal ctrl As Control)
        Try
            Dim tmpTag As String = ""
            Try
                tmpTag = IIf(String.IsNullOrEmpty(ctrl.Tag), "", ctrl.Tag)
            Catch ex As Exception

            End Try

            If TypeOf ctrl Is sg_Controls.myBaseCtr And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                If TypeOf ctrl Is sg_Controls.sg_TextBox Then
                    Dim ct As sg_Controls.sg_TextBox = ctrl
                    If ct.aaOnlyNumber Then
                        ' Numeric text boxes reset to 0 rather than to an empty string.
                        ct.aaText = 0
                    Else
                        ct.aaText = ""
                    End If
                ElseIf TypeOf ctrl Is sg_Controls.sg_ComboTwoCol Then
                    Dim ct As sg_Controls.sg_ComboTwoCol = ctrl
                    ct.aaValueCode = ""
                    ' Clears both the code and the selected index, so the combo shows no item.
                    ct.aaSelectIndex = -1
                ElseIf TypeOf ctrl Is sg_Controls.sg_CheckBox Then
                    Dim ct As sg_Controls.sg_CheckBox = ctrl
                    ct.aaChecked = False
                ElseIf TypeOf ctrl Is sg_Controls.sg_DateTimePicker Then
                    Dim ct As sg_Controls.sg_DateTimePicker = ctrl
                    ' Date pickers reset to the current date and time, not to the default used by
                    ' SetDataToControl.
                    ct.aaValue = Date.Now
                ElseIf TypeOf ctrl Is sg_Controls.sg_AutoComplateTextBox Then
                    Dim ct As sg_Controls.sg_AutoComplateTextBox = ctrl
                    ct.aaValueCode = ""
                    ct.aaValueName = ""
                    ct.aaText = ""
                End If
            ElseIf TypeOf ctrl Is System.Windows.Forms.CheckBox And Not KiemTraKyTuTrongChuoi("N", tmpTag) Then
                Dim tmpColumnName As String = ctrl.Name.Substring(3, ctrl.Name.Length - 3)
                Dim ct As System.Windows.Forms.CheckBox = ctrl
                ct.Checked = False
            End If
            For Each c As Control In ctrl.Controls
                RefreshDataOnControl(c)
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Kiem tra nhap ma chuong trinh"
    ''' <summary>
    ''' Checks a code against a list of forbidden characters. On the first forbidden character
    ''' found, strMsg is set to name it and the function returns False. When none is found it
    ''' returns True and strMsg is left as passed in.
    ''' </summary>
    Public Shared Function KiemTraQuyTacNhapMaChuongTrinh(ByVal strText As String, ByRef strMsg As String) As Boolean
        Try
            Dim Table_QuyTac As New DataTable
            Dim strSource As String
            Try
                ' The list is read from xmlQuyTacNhapMa.xml in the application's startup folder;
                ' the first cell of the first row holds every forbidden character.
                Table_QuyTac.ReadXml(Application.StartupPath & "\xmlQuyTacNhapMa.xml")
                ' If the file is missing, unreadable or has no rows, the Catch uses the built-in
                ' list instead.
                strSource = Table_QuyTac.Rows(0).Item(0)
            Catch ex As Exception
                ' Built-in list of Vietnamese accented letters, symbols and a space, used whenever
                ' the file cannot supply one.
                strSource = "ăâáàảãạắằẳẵặấầẩẫậáàảãạăắằẳẵặâấầẩẫậêếềểễệóòỏõọôốồổỗộơớờởỡợúùủũụưứừửữựđ~@#$%^&*()+=\[]{}‘'"";,/?|íìỉĩịýỳỷỹỵ "
            End Try
            Dim flag As Boolean = True
            ' An empty strText skips the loop and returns True.
            For i As Integer = 0 To strText.Length - 1
                ' Both the list and the code are lowered, so an upper-case accented letter is
                ' caught by its lower-case entry. For example, "MA 01" stops at the space.
                If strSource.ToLower.IndexOf(strText.ToLower()(i)) <> -1 Then
                    ' Reports the character as typed, taken from strText before lowering.
                    strMsg = "Tồn tại ký tự tiếng việt hoặc khoảng trắng hoặc ký tự đặc biệt: " & strText(i)
                    flag = False
                    Exit For
                End If
            Next
            Return flag
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region "Ham kiem tra Form da load hay chua"
    ''' <summary>
    ''' Instance state shared across aaFormIsLoad calls on the same object.
    ''' </summary>
    Private flag As Boolean = False
    ''' <summary>
    ''' Holds the forms aaFormIsLoad has shown, at the slot given by the open-form count at the time
    ''' of showing.
    ''' </summary>
    Private myForm(200) As Form
    ''' <summary>
    ''' Upper bound of the slots searched in myForm, moved forward each time a form is shown.
    ''' </summary>
    Private TotalForm As Integer = 1
    ''' <summary>
    ''' Forms are matched by Name. While any open form has the same Name, the form passed in is not
    ''' shown, and the call returns True before it is added to myForm.
    ''' </summary>
    Public Function aaFormIsLoad(ByVal Form As Form) As Boolean
        Dim flag As Boolean = False
        ' Takes the live open-forms collection, so forms opened elsewhere also count in the name
        ' match.
        openForms = Application.OpenForms
        For j As Integer = 0 To openForms.Count - 1
            ' Forms are compared by Name only; two different instances with the same Name count as
            ' the same form.
            If Form.Name = openForms(j).Name Then
                flag = True
                ' Only a match that this instance recorded in myForm is brought to the front and
                ' restored from minimized. A same-named form opened some other way is left alone,
                ' but True is still returned.
                For i As Integer = 1 To TotalForm
                    If myForm(i) Is openForms(j) Then
                        myForm(i).Activate()
                        myForm(i).WindowState = FormWindowState.Normal
                        Return flag
                    End If
                Next
                ' True when the form was already open, whether or not it was found in myForm.
                Return flag
            End If
        Next
        ' The slot comes from the number of forms open before this one is shown. With 2 open
        ' forms, the new form goes to myForm(2), and TotalForm becomes 3.
        TotalForm = openForms.Count
        ' Show adds the form to Application.OpenForms, so a later call with the same Name finds
        ' it.
        Form.Show()
        ' Stored after Show, so the instance kept in myForm is the one later activated.
        myForm(TotalForm) = Form
        TotalForm = TotalForm + 1
        Return flag
    End Function
#End Region

#Region "Lay thong so Format(Kieu so, kieu ngay)"
    ''' <summary>
    ''' Fills FormatNum and FormatDate from the MaTS rows FormatNum and FormatDate of S00T_HeThong,
    ''' reading their GiaTri. A missing row gives "#,##0.####", which groups thousands and keeps up
    ''' to four decimals, or "dd/MM/yyyy". If the query or a conversion fails, the error is
    ''' swallowed and the caller's values stay as passed.
    ''' </summary>
    Public Shared Sub LayThongSoFormat(ByRef FormatNum As String, ByRef FormatDate As String, ByVal obj As sys_ConData.sys_ConData)
        Try
            ' Reads the whole settings table once, then looks up both keys in memory.
            Dim dt As DataTable = obj.ExecQuery_ReturnTable("select * from S00T_HeThong")
            Dim rows() As DataRow

            ' The key match is exact, so a row must use the text FormatNum as written to be used.
            rows = dt.Select("MaTS='FormatNum'")
            If rows.Length > 0 Then
                FormatNum = rows(0).Item("GiaTri")
            Else
                ' Default when no FormatNum row exists; for example, 1234.5 shows with a thousands
                ' separator and one decimal.
                FormatNum = "#,##0.####"
            End If
            rows = dt.Select("MaTS='FormatDate'")
            If rows.Length > 0 Then
                FormatDate = rows(0).Item("GiaTri")
            Else
                FormatDate = "dd/MM/yyyy"
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Lam tron len so"
    ''' <summary> Hàm Làm tròn số </summary>
    ''' <param name="Number"> Số cần làm tròn </param>
    ''' <param name="SoKySo"> Làm tròn tới bao nhiêu số thập phân </param>
    ''' <returns> Kết quả </returns>
    Public Shared Function LamTronSo(ByVal Number As Double, ByVal SoKySo As Integer) As Double
        Try
            ' Divides by 10^SoKySo, adds 0.1, rounds to a whole number and scales back. With
            ' SoKySo = 2, 1234 gives 12.34 + 0.1 = 12.44, which rounds to 12, so the result is
            ' 1200; 1250 gives 12.6, which rounds to 13, so the result is 1300. With SoKySo = -1
            ' the step is 0.1, so 1.25 gives 12.6, which rounds to 13, and the result is about
            ' 1.3.
            Return (Math.Round((Number / (10 ^ SoKySo) + 0.1), 0)) * (10 ^ SoKySo)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

End Class
