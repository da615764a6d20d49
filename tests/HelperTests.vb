Imports System.Drawing
Imports sys_Utility
Imports sys_Utility.sys_Utility

''' <summary>The shared helpers of the class sys_Utility, as other programs call them.</summary>
Public Class HelperTests
    <Fact>
    Public Sub SumCol_OverATable_SkipsDeletedRowsAndTextThatIsNoNumber_AndOverAGrid()
        Dim dt As New DataTable
        dt.Columns.Add("Ma")
        dt.Columns.Add("SoLuong", GetType(Object))
        ' The column is typed Object so numbers and text can mix. The sum is 2.5 + "4" = 6.5: "x"
        ' is not a number, and 100 sits in a row deleted below.
        dt.Rows.Add("a", 2.5) : dt.Rows.Add("b", "4") : dt.Rows.Add("c", "x") : dt.Rows.Add("d", 100)
        ' Accepting changes first makes Delete mark the row as Deleted instead of removing an
        ' Added row, so Sum_Col must skip it by its state.
        dt.AcceptChanges()
        dt.Rows(3).Delete()
        Assert.Equal(6.5, Sum_Col(dt, "SoLuong"))
        Assert.Equal(6.5, Sum_Col(dt, 1))
        Dim g As New DataGridView
        g.Columns.Add("SoLuong", "SoLuong")
        ' "3" + 4.5 = 7.5. Empty text adds nothing, and the grid's new-row placeholder must be
        ' skipped too.
        g.Rows.Add("3") : g.Rows.Add(4.5) : g.Rows.Add("")
        Assert.Equal(7.5, Sum_Col(g, 0))
        Assert.Equal(7.5, Sum_Col(g, "SoLuong"))
    End Sub

    <Fact>
    Public Sub DocSoRaChu_ReadsANumberInVietnameseUpToTwelveDigits()
        Assert.Equal("Không", DocSoRaChu(0))
        ' Some results keep a leading space, so callers get untrimmed text.
        Assert.Equal(" Hai Mươi Mốt", DocSoRaChu(21))
        Assert.Equal("Một Triệu Không Trăm Lẻ Năm", DocSoRaChu(1000005))
        Assert.Equal("Chín Trăm Mười Một Tỷ Không Trăm Ba Mươi Mốt Nghìn", DocSoRaChu(911000031000UL))
        ' 10^12 has thirteen digits, one past the supported twelve, and yields an empty string
        ' instead of an exception.
        Assert.Equal("", DocSoRaChu(1000000000000UL))
    End Sub

    <Fact>
    Public Sub LamTronSo_RoundsToAMultipleOfTenToThePower_DateForSQL_PutsTheMonthFirst()
        ' With a power of 2 the multiple is 100: 1250 / 100 = 12.5 rounds up to 13, giving 1300,
        ' so halves are not rounded to even.
        Assert.Equal(1300.0, LamTronSo(1250, 2))
        Assert.Equal("12/16/2026", DateForSQL(New Date(2026, 12, 16)))
    End Sub

    <Fact>
    Public Sub LayDSMayIn_ListsThePrinters()
        ' The assertion depends on a printer named "FilePrinter" being installed where the tests
        ' run.
        Assert.Contains("FilePrinter", LayDSMayIn().Cast(Of String))
    End Sub

    <Fact>
    Public Sub ConvertImageToByte_AndBack_KeepsThePicture()
        ' A 3×2 bitmap with one red pixel. The round trip through bytes must keep both the size
        ' and that pixel's ARGB value.
        Dim bmp As New Bitmap(3, 2)
        bmp.SetPixel(1, 1, Color.Red)
        Dim img As Bitmap = CType(ConvertByteToImage(ConvertImageToByte(bmp)), Bitmap)
        Assert.Equal(New Size(3, 2), img.Size)
        Assert.Equal(Color.Red.ToArgb(), img.GetPixel(1, 1).ToArgb())
    End Sub

    <Fact>
    Public Sub KiemTraTrungMa_FindsACodeInAnyCase_KiemTraKyTuTrongChuoi_FindsAPart()
        Dim dt As New DataTable
        dt.Columns.Add("Ma")
        dt.Rows.Add("AB") : dt.Rows.Add(DBNull.Value)
        ' Matching ignores case, so "ab" finds "AB".
        Assert.True(KiemTraTrungMa(dt, 0, "ab"))
        ' A DBNull cell counts as an empty code, so "" is reported as present.
        Assert.True(KiemTraTrungMa(dt, "Ma", ""))
        ' "A" is only a prefix of "AB", so whole values are compared.
        Assert.False(KiemTraTrungMa(dt, "Ma", "A"))
        ' A deleted row that is not saved yet holds no code.
        dt.AcceptChanges()
        dt.Rows(0).Delete()
        ' Both the index and the name overloads skip the row marked Deleted.
        Assert.False(KiemTraTrungMa(dt, 0, "ab"))
        Assert.False(KiemTraTrungMa(dt, "Ma", "ab"))
        ' Looks for the first text inside the second, ignoring case. A Nothing text gives False
        ' instead of throwing.
        Assert.True(KiemTraKyTuTrongChuoi("n", "aNb"))
        Assert.False(KiemTraKyTuTrongChuoi("n", "ab"))
        Assert.False(KiemTraKyTuTrongChuoi("n", Nothing))
    End Sub

    <Fact>
    Public Sub SaveAndSetFormatGrid_KeepALayoutPerGrid_FormatGridSTT_NumbersTheRows()
        Try
            Run(Sub()
                    Dim f As New Form
                    Dim g As New sg_Controls.sg_Grid
                    f.Controls.Add(g)
                    f.Show()
                    Dim dt As New DataTable
                    dt.Columns.Add("Ten")
                    dt.Columns.Add("SoLuong", GetType(Decimal))
                    dt.Columns.Add("Ngay", GetType(Date))
                    dt.Rows.Add("a", 1D, Date.Today) : dt.Rows.Add("b", 2D, Date.Today)
                    g.DataSource = dt
                    g.Cols("Ten").Width = 120
                    g.Cols("Ten").Caption = "Tên"
                    ' One row is saved per grid column, plus one with an empty ColName that this
                    ' query leaves out. The Decimal and Date columns get the system parameter
                    ' formats, and the text column gets none.
                    Assert.Equal({"Đã lưu !"}, Messages(Sub() SaveFormatGrid(g, "Test.g")))
                    Assert.Equal({"", "#,##0.####", "dd/MM/yyyy"}, Sql("select Format from SystemGridView_ where GridViewName='Test.g' and ColName<>'' order by DisplayIndex"))
                    ' Order, width and caption are changed so that SetFormatGrid visibly restores
                    ' all three from the saved layout.
                    g.Cols("Ten").Move(3)
                    g.Cols("Ten").Width = 40
                    g.Cols("Ten").Caption = "x"
                    SetFormatGrid(g, "Test.g")
                    ' Data columns start at index 1, with column 0 being the grid's own leading
                    ' column.
                    Assert.Equal({"Ten", "SoLuong", "Ngay"}, {g.Cols(1).Name, g.Cols(2).Name, g.Cols(3).Name})
                    Assert.Equal(120, g.Cols(1).Width)
                    Assert.Equal("Tên", g.Cols(1).Caption)
                    Assert.Equal("#,##0.####", g.Cols(2).Format)

                    Dim obj As New sys_ConData.sys_ConData
                    Messages(Sub() SaveFormatGrid(g, "Test2.g", obj))
                    ' With the extra "e" argument, SetFormatGrid takes the caption from TenAnh, so
                    ' filling TenAnh here makes the change visible.
                    Sql("update SystemGridView_ set TenAnh='Name' where GridViewName='Test2.g' and ColName='Ten'")
                    SetFormatGrid(g, "Test2.g", obj, "e")
                    Assert.Equal("Name", g.Cols("Ten").Caption)

                    ' A failing save leaves the layout saved before.
                    dt.Columns.Add(New String("x"c, 120))
                    g.DataSource = dt
                    Assert.ThrowsAny(Of Exception)(Sub() SaveFormatGrid(g, "Test.g"))
                    ' Still 4 rows (three data columns plus the empty-named one), so the failed
                    ' save kept the earlier layout rather than deleting it first.
                    Assert.Equal(4, Sql("select ColName from SystemGridView_ where GridViewName='Test.g'").Count)

                    ' Writes the running row number 1, 2 into column 0 of each data row.
                    FormatGrid_STT(g)
                    Assert.Equal({"1", "2"}, {g(1, 0), g(2, 0)})
                End Sub)
        Finally
            Sql("delete from SystemGridView_ where GridViewName like 'Test%'")
        End Try
    End Sub

    <Fact>
    Public Sub ControlsAndARow_TradeValuesByName_LeavingOutATagWithN()
        Run(Sub()
                Dim p As New Panel
                Dim inner As New GroupBox
                p.Controls.Add(inner)
                Dim txtMaKH As New sg_Controls.sg_TextBox With {.Name = "txtMaKH"}
                Dim txtSoLuong As New sg_Controls.sg_TextBox With {.Name = "txtSoLuong", .aaOnlyNumber = True}
                ' Tag "n" keeps this box out of the exchange with the row, out of Enable_Control
                ' and out of RefreshDataOnControl.
                Dim txtGhiChu As New sg_Controls.sg_TextBox With {.Name = "txtGhiChu", .Tag = "n"}
                Dim cboLoai As New sg_Controls.sg_ComboTwoCol With {.Name = "cboLoai"}
                Dim chkActive As New sg_Controls.sg_CheckBox With {.Name = "chkActive"}
                Dim dtpNgay As New sg_Controls.sg_DateTimePicker With {.Name = "dtpNgay"}
                Dim actKH As New sg_Controls.sg_AutoComplateTextBox With {.Name = "actKH"}
                Dim ckbVip As New CheckBox With {.Name = "ckbVip"}
                p.Controls.AddRange({txtMaKH, txtSoLuong, txtGhiChu, cboLoai})
                inner.Controls.AddRange({chkActive, dtpNgay, actKH, ckbVip})
                Dim dt As New DataTable
                For Each c As String In {"MaKH", "SoLuong", "GhiChu", "Loai", "KH"}
                    dt.Columns.Add(c)
                Next
                dt.Columns.Add("Active", GetType(Boolean))
                dt.Columns.Add("Vip", GetType(Boolean))
                dt.Columns.Add("Ngay", GetType(Date))
                ' Columns match the control names minus their prefix (txtMaKH to MaKH, actKH to
                ' KH). chkActive, dtpNgay, actKH and ckbVip sit inside the GroupBox, so the search
                ' must go into nested containers.
                Dim dr As DataRow = dt.Rows.Add("KH01", DBNull.Value, "ghi", "L1", "K9", True, True, DBNull.Value)

                SetDataToControl(dr, p)
                ' The DBNull quantity shows as "0" because the box is numeric-only. txtGhiChu
                ' stays empty because of its "n" tag.
                Assert.Equal({"KH01", "0", "", "L1", "K9"}, {txtMaKH.aaText, txtSoLuong.aaText, txtGhiChu.aaText, cboLoai.aaValueCode, actKH.aaValueCode})
                Assert.True(chkActive.aaChecked And ckbVip.Checked)
                ' A DBNull date is shown as 1 January 1900.
                Assert.Equal(New Date(1900, 1, 1), dtpNgay.aaValue.Date)

                txtMaKH.aaText = "KH02" : txtGhiChu.aaText = "moi" : ckbVip.Checked = False : dtpNgay.aaValue = New Date(2026, 1, 2)
                GetDataFromControl(dr, p)
                ' GhiChu keeps "ghi" although the box now says "moi", which shows the tagged box
                ' is not read back.
                Assert.Equal({"KH02", "ghi", "False", "02/01/2026"}, {dr("MaKH"), dr("GhiChu"), dr("Vip").ToString, CDate(dr("Ngay")).ToString("dd/MM/yyyy")})

                Enable_Control(False, p)
                Assert.False(txtMaKH.Enabled Or cboLoai.Enabled Or chkActive.Enabled Or dtpNgay.Enabled Or actKH.Enabled Or ckbVip.Enabled)
                Assert.True(txtGhiChu.Enabled)

                RefreshDataOnControl(p)
                ' Clearing sets the numeric box to "0", empty text elsewhere, unchecked boxes and
                ' today's date, while the tagged box keeps "moi".
                Assert.Equal({"", "0", "moi", "", ""}, {txtMaKH.aaText, txtSoLuong.aaText, txtGhiChu.aaText, cboLoai.aaValueCode, actKH.aaText})
                Assert.False(chkActive.aaChecked Or ckbVip.Checked)
                Assert.Equal(Date.Today, dtpNgay.aaValue.Date)
            End Sub)
    End Sub

    <Fact>
    Public Sub AaFormIsLoad_ShowsAFormOnce_AndBringsItBack()
        Run(Sub()
                Dim main As New Utility_tool
                main.Show()
                Dim util As New sys_Utility.sys_Utility
                Dim first As New CF00_BaoTriHeThong
                ' Returns False and shows the form when no form of its type is open yet.
                Assert.False(util.aaFormIsLoad(first))
                Assert.True(first.Visible)
                first.WindowState = FormWindowState.Minimized
                Dim second As New CF00_BaoTriHeThong
                ' A second instance of an open type is not shown. The open one is restored from
                ' Minimized instead.
                Assert.True(util.aaFormIsLoad(second))
                Assert.False(second.Visible)
                Assert.Equal(FormWindowState.Normal, first.WindowState)
                first.Close()

                ' The search popup opens without it, so the form opened next stands at another
                ' position among the open forms once the popup is closed.
                Find(Of Button)(main, "btnHangHoa").PerformClick()
                ' Button1 of Form1 opens the search popup, so it is open when the next form is
                ' started.
                Find(Of Button)(OpenForm(Of Form1)(), "Button1").PerformClick()
                Find(Of Button)(main, "btnBaoTri").PerformClick()
                OpenForm(Of FormSearch)().Close()
                first = OpenForm(Of CF00_BaoTriHeThong)()
                first.WindowState = FormWindowState.Minimized
                Find(Of Button)(main, "btnBaoTri").PerformClick()
                ' A second click finds the open form and restores it instead of opening another.
                Assert.Single(Application.OpenForms.OfType(Of CF00_BaoTriHeThong)())
                Assert.Equal(FormWindowState.Normal, first.WindowState)
            End Sub)
    End Sub

    <Fact>
    Public Sub LayThongSoFormat_ReadsTheFormatsOfTheSystemParameters()
        Run(Sub()
                Dim num As String = "", dat As String = ""
                LayThongSoFormat(num, dat, New sys_ConData.sys_ConData)
                ' The two values equal the defaults that HeThongTests restores after its saves.
                Assert.Equal({"#,##0.####", "dd/MM/yyyy"}, {num, dat})
            End Sub)
    End Sub
End Class
