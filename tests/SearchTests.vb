Imports sys_Utility

''' <summary>Goods and code rules (Form1) and the search popup (FormSearch).</summary>
Public Class SearchTests
    ''' <summary>
    ''' "A10" is a prefix of "A100", so a filter of "A10" matches both rows while equalling only one
    ''' of them.
    ''' </summary>
    Private Shared Function Goods() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("Code")
        dt.Columns.Add("Name")
        dt.Columns.Add("Gia", GetType(Decimal))
        dt.Rows.Add("A100", "Ấm", 1500D)
        dt.Rows.Add("A10", "Bát", 20D)
        dt.Rows.Add("B1", "Cốc", 3D)
        Return dt
    End Function

    ''' <summary>
    ''' The sg_TextBox wraps an inner TextBox, so typing is simulated on that inner box.
    ''' </summary>
    Private Shared Function SearchBox(ByVal f As FormSearch) As TextBox
        Return Find(Of sg_Controls.sg_TextBox)(f, "txtSearch").Controls.OfType(Of TextBox).First()
    End Function

    <Fact>
    Public Sub Form1_ShowsTheGoods_AndTypingFiltersOnAnyColumnWithAllTerms()
        Run(Sub()
                Dim f As New Form1
                f.Show()
                Dim g = Find(Of sg_Controls.sg_Grid)(f, "g")
                ' Form1's grid has an unnamed column 0 followed by Code and Name. Its rows are
                ' goods read from the database.
                Assert.Equal({"", "Code", "Name"}, Enumerable.Range(0, g.Cols.Count).Select(Function(i) g.Cols(i).Name))
                Assert.Equal(6, g.Rows.Count)
                Dim txt = Find(Of sg_Controls.sg_TextBox)(f, "txt")
                ' "hh*5" leaves the header plus the single row HH005.
                txt.aaText = "hh*5"
                Assert.Equal(2, g.Rows.Count)
                Assert.Equal("HH005", g(1, "Code"))
                ' Upper-case text with Vietnamese marks still finds rows, so case is ignored.
                txt.aaText = "GIẤY"
                Assert.Equal(3, g.Rows.Count)
                txt.aaText = "h%1*0"
                Assert.Equal({"HH001"}, Enumerable.Range(1, g.Rows.Count - 1).Select(Function(r) g(r, "Code")))
            End Sub)
    End Sub

    <Fact>
    Public Sub Form1_Button1_OpensTheSearchOverTheGoods_AndChoosingARowShowsIt()
        Run(Sub()
                Dim f As New Form1
                f.Show()
                Find(Of Button)(f, "Button1").PerformClick()
                Dim sf = OpenForm(Of FormSearch)()
                Assert.Equal("Search", sf.Text)
                Dim box = SearchBox(sf)
                box.Text = "hh"
                Assert.Equal(5, Find(Of sg_Controls.sg_Grid)(sf, "g").Rows.Count)
                ' Enter on the search box picks the current row. Form1 then shows its Code and
                ' Name in one message, and the popup closes.
                Assert.Equal({"Code:HH001 Name:Bút bi xanh"}, Messages(Sub() Press(box, Keys.Enter)))
                Assert.True(sf.IsDisposed OrElse Not sf.Visible)
            End Sub)
    End Sub

    <Fact>
    Public Sub Form1_Button2_WritesTheRulesFile_Button3ChecksACodeAgainstIt()
        ' The rules file lives beside the program and is deleted first, so the first check runs
        ' against the built-in list.
        Dim file As String = IO.Path.Combine(Application.StartupPath, "xmlQuyTacNhapMa.xml")
        IO.File.Delete(file)
        Run(Sub()
                Dim f As New Form1
                f.Show()
                Dim check = Function(code As String)
                                Find(Of TextBox)(f, "txtNumber").Text = code
                                Return Messages(Sub() Find(Of Button)(f, "Button3").PerformClick())
                            End Function
                ' Without the file the built-in list holds "ó" too.
                Assert.Equal({"Tồn tại ký tự tiếng việt hoặc khoảng trắng hoặc ký tự đặc biệt: ó"}, check("Mó1"))
                ' Button2 writes the rules file together with its XML schema.
                Find(Of Button)(f, "Button2").PerformClick()
                Assert.Contains("xs:schema", IO.File.ReadAllText(file))
                ' The written list lacks "ó", so "Mó1" now passes while "Đ" is still rejected.
                ' "AB_01" shows the underscore is accepted.
                Assert.Empty(check("Mó1"))
                Assert.Equal({"Tồn tại ký tự tiếng việt hoặc khoảng trắng hoặc ký tự đặc biệt: Đ"}, check("MĐ"))
                Assert.Empty(check("AB_01"))
            End Sub)
    End Sub

    <Fact>
    Public Sub Search_AppliesItsSettings_FiltersAndMovesToTheRowEqualToTheText()
        Run(Sub()
                Dim sf As New FormSearch
                ' Captions and widths are split on "|". The arguments after the title are the
                ' starting filter, the searched columns, the date format and the number format.
                sf.A_LoadInfo(Goods(), "Mã|Tên|Giá", "100|250|150", "Tìm hàng", "", "Code,Name", "dd/MM/yyyy", "#,##0.00")
                sf.Show()
                Dim g = Find(Of sg_Controls.sg_Grid)(sf, "g")
                Assert.Equal("Tìm hàng", sf.Text)
                Assert.Equal(600, sf.Width)
                Assert.Equal({"Mã", "Tên", "Giá"}, {g.Cols(1).Caption, g.Cols(2).Caption, g.Cols(3).Caption})
                Assert.Equal({100, 250, 150}, {g.Cols(1).Width, g.Cols(2).Width, g.Cols(3).Width})
                Assert.Equal("#,##0.00", g.Cols(3).Format)
                Dim box = SearchBox(sf)
                ' "[" is taken as plain text. Nothing matches, and only the header row is left.
                box.Text = "1["
                Assert.Equal(1, g.Rows.Count)
                box.Text = "a1"
                Assert.Equal(3, g.Rows.Count)
                Assert.Equal(1, g.Row)
                ' Both A100 and A10 contain "A10", but the cursor moves to row 2, whose code
                ' equals the text.
                box.Text = "A10"
                Assert.Equal(2, g.Row)
                ' With two data rows, Down from the last row wraps to row 1, and Up from row 1
                ' wraps to row 2.
                Press(box, Keys.Down)
                Assert.Equal(1, g.Row)
                Press(box, Keys.Up)
                Assert.Equal(2, g.Row)
                Press(box, Keys.Up)
                Assert.Equal(1, g.Row)
            End Sub)
    End Sub

    <Fact>
    Public Sub Search_EnterOrADoubleClickSelectsAndCloses_UnlessCtrlMTurnedMultiSelectOn_EscClosesWithAaFormClose()
        Run(Sub()
                Dim sf As New FormSearch
                Dim chosen As New List(Of String), closed As Boolean
                AddHandler sf.aaItemSelected, Sub(dr, multi) chosen.Add(dr("Code") & If(multi, "+", ""))
                AddHandler sf.aaFormClose, Sub() closed = True
                sf.A_LoadInfo(Goods(), "Mã|Tên|Giá", "100|100|100", "", "", "Code|Name", "dd/MM/yyyy", "#,##0.00")
                sf.Show()
                Dim box = SearchBox(sf)
                ' Ctrl+M turns multi-select on. Enter then reports the row with the multi flag set
                ' and leaves the popup open.
                Press(sf, Keys.Control Or Keys.M)
                box.Text = "B1"
                Press(box, Keys.Enter)
                Assert.True(sf.Visible)
                Press(sf, Keys.Control Or Keys.M)
                box.Text = "A100"
                Dim g = Find(Of sg_Controls.sg_Grid)(sf, "g")
                ' OnDoubleClick is protected, so it is raised through reflection. With
                ' multi-select off again, it selects the row and closes the popup without raising
                ' aaFormClose.
                g.GetType().GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(g, {EventArgs.Empty})
                Assert.Equal({"B1+", "A100"}, chosen)
                Assert.False(closed)
                Assert.True(sf.IsDisposed)

                sf = New FormSearch
                AddHandler sf.aaFormClose, Sub() closed = True
                ' The date and number formats are left out here, so those two arguments are
                ' optional.
                sf.A_LoadInfo(Goods(), "", "100", "", "", "Code")
                sf.Show()
                ' Escape raises aaFormClose and disposes the popup.
                Press(sf, Keys.Escape)
                Assert.True(closed)
                Assert.True(sf.IsDisposed)
            End Sub)
    End Sub

    <Fact>
    Public Sub Search_AStartingFilterEqualToOneRowSelectsItAtOnce()
        Run(Sub()
                Dim sf As New FormSearch
                Dim chosen As DataRow = Nothing
                AddHandler sf.aaItemSelected, Sub(dr, multi) chosen = dr
                ' The starting filter "bát" matches only one row, so Show selects it at once and
                ' closes the popup. The row handed over also carries Gia, a column that is not
                ' searched.
                sf.A_LoadInfo(Goods(), "Mã|Tên|Giá", "100|100|100", "", "bát", "Code,Name")
                sf.Show()
                Assert.Equal("A10", chosen("Code"))
                Assert.Equal(20D, chosen("Gia"))
                Assert.True(sf.IsDisposed)
            End Sub)
    End Sub
End Class
