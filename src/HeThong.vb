''' <summary>
''' Loads the S00T_HeThong rows whose Field1 is '1' into dtInfo, binds them to g, applies the layout
''' stored under "HeThong.g", and saves edits back. dtInfo is the shared state: GetData fills it,
''' LoadData binds it, and SaveData writes it and reads its FormatNum and FormatDate rows, so saving
''' depends on an earlier load. A save runs the table update and CapNhatDinhDangLuoi in one
''' transaction, and a failed load closes the form.
''' </summary>
Public Class HeThong
    Private dtInfo As DataTable
    Private obj As sys_ConData.sys_ConData
    Public lg As String = "v"
    Private strUser As String = ""
    Public Sub New()
        InitializeComponent()
        obj = New sys_ConData.sys_ConData
        lg = "v"
    End Sub
    ''' <summary>
    ''' A query failure is shown once by GetData, then rethrown through LoadData to here, so the
    ''' form closes rather than staying open without dtInfo.
    ''' </summary>
    Private Sub HeThong_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadData()
        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    Private Sub btnLuu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLuu.Click
        Try
            g.aaDeleteRowNull()
            SaveData()
            MsgBox("Lưu thành công!", MsgBoxStyle.OkOnly, "Thông Báo")
        Catch ex As Exception
            MsgBox("Lưu thất bại!" + vbCrLf + ex.Message, MsgBoxStyle.OkOnly, "Thông Báo")
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SaveFormatGrid(g, "HeThong.g")
    End Sub

#Region "Function"

    Private Sub GetData()
        Try
            Dim sSql As String = "select * from S00T_HeThong where Field1='1'"
            dtInfo = obj.ExecQuery_ReturnTable(sSql)
        Catch ex As Exception
            MsgBox("Không lấy được dữ liệu." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thông Báo")
            Throw ex
        End Try
    End Sub

    Private Sub SaveData()
        Try
            obj.BeginTransaction()
            obj.Add_NewCommand("SELECT * FROM S00T_HeThong", sys_ConData.sys_ConData.cmdType.TableDirect)
            obj.UpdateTable(obj.Get_NewCommand(), dtInfo)
            ' Each setting is found by its MaTS key and read from GiaTri of the first match,
            ' falling back to the default when no row exists; a DBNull GiaTri makes CStr throw,
            ' rolling the whole save back.
            Dim rows As DataRow() = dtInfo.Select("MaTS='FormatNum'")
            Dim formatNum As String
            If rows.Length > 0 Then
                formatNum = CStr(rows(0)("GiaTri"))
            Else
                formatNum = "#,##0.####"
            End If
            rows = dtInfo.Select("MaTS='FormatDate'")
            Dim formatDate As String
            If rows.Length > 0 Then
                formatDate = CStr(rows(0)("GiaTri"))
            Else
                formatDate = "dd/MM/yyyy"
            End If
            ' Runs on the same transaction after the table update, so both commit or roll back
            ' together.
            obj.Add_NewCommand("CapNhatDinhDangLuoi", sys_ConData.sys_ConData.cmdType.StoredProcedure)
            obj.Add_MyParametersCommand("@FormatNum", SqlDbType.NVarChar, formatNum)
            obj.Add_MyParametersCommand("@FormatDate", SqlDbType.NVarChar, formatDate)
            obj.ExecCommand_NoReturn(obj.Get_NewCommand())
            obj.CommitTransaction()
        Catch ex As Exception
            obj.RollBackTransaction()
            Throw ex
        End Try
    End Sub

    Private Sub FormatGrid()
        Try
            SetFormatGrid(g, "HeThong.g", obj, lg)
            For i As Integer = g.Cols.Fixed To g.Cols.Count - 1
                ' Starting at Cols.Fixed skips fixed columns; widths 0, 1 and 2 are hidden, while
                ' a width of -1 stays visible.
                If g.Cols(i).Width >= 0 And g.Cols(i).Width < 3 Then
                    g.Cols(i).Visible = False
                End If
            Next

            ' MaTS is locked and hidden because SaveData finds the format settings by its value.
            g.Cols("MaTS").AllowEditing = False
            g.Cols("TenTS").AllowEditing = False
            g.Cols("MaTS").Visible = False
        Catch ex As Exception
            MsgBox("Không lấy được định dạng lưới." & vbCrLf & ex.Message, MsgBoxStyle.OkOnly, "Thông Báo")
        End Try
    End Sub

    Private Sub LoadData()
        Try
            GetData()
            g.DataSource = dtInfo
            FormatGrid()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub btnThoat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnThoat.Click
        Me.Close()
    End Sub

#End Region
End Class
