''' <summary>
''' Binds item codes and names from S00T_HangHoa to grid g through dtItem, filters the grid as txt
''' changes, and hosts test actions for a search form, an input-rule XML file and code validation.
''' dtItem is shared state: Form1_Load fills it, and Button1 replaces it with an empty copy, so
''' later filtering shows no rows. Picks from the search form come back through sf's aaItemSelected
''' event.
''' </summary>
Public Class Form1
    Dim obj As sys_ConData.sys_ConData
    Public WithEvents sf As FormSearch
    Dim dtItem As DataTable
    ''' <summary>
    ''' Columns the filter searches, separated by "|"; each name must exist in dtItem.
    ''' </summary>
    Dim strFindCol As String = "Code|Name"
    Dim ArrColSearch(), ArrChuoiTimKiem() As String

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        sf = New FormSearch
        Dim dt As DataTable
        With New sys_ConData.sys_ConData
            dt = .ExecQuery_ReturnTable("Select Code = MaHang, Name = TenHang_V from S00T_HangHoa")
        End With
        dtItem = dt.Copy
        ' The grid keeps the columns but no rows, while the search form receives the full table.
        dtItem.Rows.Clear()
        g.DataSource = dtItem
        sf.A_LoadInfo(dt, "Mã|Tên", "300|400", "Search", "005", "Code,Name", "dd/MM/yyyy", "#,##0.##")
        sf.Show()

    End Sub


    Private Sub txt_aaTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt.aaTextChanged
        If dtItem Is Nothing Then Exit Sub
        Try
            Dim strFilter As String = "", strSearch As String
            Dim i, j As Integer
            strSearch = txt.aaText
            strSearch = strSearch.Replace("%", "*")
            strSearch = strSearch.Replace("'", "''")
            ' "[" opens a character set in a LIKE pattern; "[[]" matches it as typed.
            strSearch = strSearch.Replace("[", "[[]")
            'Lấy ra mảng chuỗi tìm kiếm
            ArrChuoiTimKiem = strSearch.Split("*"c)
            'Lấy ra mảng Cột sẽ tìm
            ArrColSearch = strFindCol.Split("|"c)
            ' Builds one bracketed group per column that ANDs a '%token%' test for each token,
            ' then ORs the groups; "ab%cd" gives (Code like '%ab%' and Code like '%cd%' ) or (Name
            ' like ...).
            For i = 0 To ArrColSearch.Length - 1
                strFilter += "(" + ArrColSearch(i) + " like "
                For j = 0 To ArrChuoiTimKiem.Length - 1
                    strFilter += "'%" + ArrChuoiTimKiem(j) + "%' and " + ArrColSearch(i) + " like "
                Next
                ' Cuts the trailing "and <col> like ", which is 14 characters for Code; an empty
                ' search yields one empty token and '%%', which keeps every row.
                strFilter = strFilter.Substring(0, strFilter.Length - (10 + ArrColSearch(i).Length))
                strFilter += ") or "
            Next
            strFilter = strFilter.Substring(0, strFilter.Length - 4)
            ' An invalid filter throws and is swallowed, leaving the previous filter in place.
            dtItem.DefaultView.RowFilter = strFilter
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        obj = New sys_ConData.sys_ConData
        dtItem = obj.ExecQuery_ReturnTable("Select Code = MaHang,Name = TenHang_V from S00T_HangHoa")
        g.DataSource = dtItem

    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim dt As New DataTable
        dt.Columns.Add("KyTuKhongTonTaiTrongMa")
        dt.Columns.Add("GhiChu")

        Dim KyTuKhongTonTaiTrongMa As String = "ăâáàảãạắằẳẵặấầẩẫậáàảãạăắằẳẵặâấầẩẫậêếềểễệôốồổỗộơớờởỡợúùủũụưứừửữựđ~@#$%^&*()+=\[]{}‘'"";,/?|íìỉĩịýỳỷỹỵ "

        Dim dr As DataRow
        dr = dt.NewRow
        dr(0) = KyTuKhongTonTaiTrongMa
        dr(1) = "Những ký tự không được nhập trong mã chương trình."
        dt.Rows.Add(dr)
        dt.TableName = "xmlQuyTacNhapMa"
        ' Writes the one-row table with its schema beside the executable, replacing any earlier
        ' file.
        dt.WriteXml(Application.StartupPath & "\xmlQuyTacNhapMa.xml", XmlWriteMode.WriteSchema)

    End Sub

    Private Sub sf_aaItemSelected(ByVal dr As System.Data.DataRow, ByVal Multi As Boolean) Handles sf.aaItemSelected
        ' "code" finds the Code column because DataTable column lookup ignores case.
        MessageBox.Show("Code:" & dr("code") & " Name:" & dr("Name"))
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim strError As String = ""
        ' On failure the validator's message comes back in strError.
        If (Not sys_Utility.KiemTraQuyTacNhapMaChuongTrinh(txtNumber.Text, strError)) Then
            MessageBox.Show(strError)
            Exit Sub
        End If
    End Sub
End Class
