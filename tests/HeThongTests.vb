Imports sys_Utility

''' <summary>System parameters: HeThong.</summary>
Public Class HeThongTests
    ''' <summary>
    ''' Shows a new HeThong form and returns its grid named "g". The form stays open until Run
    ''' closes every open form after the test body.
    ''' </summary>
    Private Shared Function Open() As sg_Controls.sg_Grid
        Dim f As New HeThong
        f.Show()
        Return Find(Of sg_Controls.sg_Grid)(f, "g")
    End Function

    ''' <summary>
    ''' Reads the stored value straight from the database, bypassing the form. Single throws unless
    ''' the code matches exactly one row.
    ''' </summary>
    Private Shared Function Value(ByVal maTS As String) As String
        Return CStr(Sql("select GiaTri from S00T_HeThong where MaTS='" & maTS & "'").Single())
    End Function

    ''' <summary>
    ''' Starts at row 1 because row 0 of an sg_Grid is the header, as the other tests index it.
    ''' Every row with a matching MaTS is set, not only the first.
    ''' </summary>
    Private Shared Sub SetValue(ByVal g As sg_Controls.sg_Grid, ByVal maTS As String, ByVal giaTri As String)
        For r As Integer = 1 To g.Rows.Count - 1
            If CStr(g(r, "MaTS")) = maTS Then g(r, "GiaTri") = giaTri
        Next
    End Sub

    <Fact>
    Public Sub Opens_WithTheRowsOfField1_MaTSHiddenAndReadOnly_ThoatCloses()
        ' The row is inserted before Run so the form loads it. The Finally block removes it even
        ' when an assertion fails.
        Sql("insert into S00T_HeThong values ('An', 'Ẩn', 'x', '0')")
        Try
            Run(Sub()
                    Dim g = Open()
                    ' Three grid rows, counting the header at row 0.
                    Assert.Equal(3, g.Rows.Count)
                    Assert.False(g.Cols("MaTS").Visible)
                    Assert.False(g.Cols("MaTS").AllowEditing)
                    Assert.False(g.Cols("TenTS").AllowEditing)
                    Assert.True(g.Cols("GiaTri").AllowEditing)
                    ' After Thoat the grid is either detached from its form or the form is
                    ' disposed, so both outcomes are accepted.
                    Find(Of Button)(g.FindForm(), "btnThoat").PerformClick()
                    Assert.True(g.FindForm() Is Nothing OrElse g.FindForm().IsDisposed)
                End Sub)
        Finally
            Sql("delete from S00T_HeThong where MaTS='An'")
        End Try
    End Sub

    <Fact>
    Public Sub Save_StoresTheValues_AndPutsTheFormatsIntoTheSavedLayouts()
        ' Seeds a saved layout with a Decimal, a DateTime and a String column. Saving must rewrite
        ' the first two formats and leave the String format 'x' alone.
        Sql("insert into SystemGridView_ (GridViewName, ColName, KieuDL, Format) values ('T.g', 'SoLuong', 'System.Decimal', ''), ('T.g', 'Ngay', 'System.DateTime', ''), ('T.g', 'Ten', 'System.String', 'x')")
        Try
            Run(Sub()
                    Dim g = Open()
                    SetValue(g, "FormatNum", "#,##0.00")
                    SetValue(g, "FormatDate", "yyyy-MM-dd")
                    Assert.Equal({"Lưu thành công!"}, Messages(Sub() Find(Of Button)(g.FindForm(), "btnLuu").PerformClick()))
                End Sub)
            Assert.Equal("#,##0.00", Value("FormatNum"))
            ' Ordered by ColName (Ngay, SoLuong, Ten), the formats come back as the date format,
            ' the number format, then the untouched 'x'.
            Assert.Equal({"yyyy-MM-dd", "#,##0.00", "x"}, Sql("select Format from SystemGridView_ where GridViewName='T.g' order by ColName"))
        Finally
            ' Puts back the defaults '#,##0.####' and 'dd/MM/yyyy', which
            ' LayThongSoFormat_ReadsTheFormatsOfTheSystemParameters and the failing-save test
            ' expect.
            Sql("delete from SystemGridView_ where GridViewName='T.g'; update S00T_HeThong set GiaTri='#,##0.####' where MaTS='FormatNum'; update S00T_HeThong set GiaTri='dd/MM/yyyy' where MaTS='FormatDate'")
        End Try
    End Sub

    <Fact>
    Public Sub Save_FailingShowsTheReason_AndSavesNothing()
        Run(Sub()
                Dim g = Open()
                SetValue(g, "FormatDate", "dd-MM-yyyy")
                ' A 300-character value is too long for the column, so the database rejects the
                ' save. The date change made just before must not be stored either.
                SetValue(g, "FormatNum", New String("#"c, 300))
                Dim shown = Messages(Sub() Find(Of Button)(g.FindForm(), "btnLuu").PerformClick())
                ' One message box appears: the failure text, a line break, then the database's
                ' reason.
                Assert.StartsWith("Lưu thất bại!" & vbCrLf, shown.Single())
                Assert.Contains("too long", shown.Single())
            End Sub)
        ' Run has closed the forms by now, so these reads show what the failed save left in the
        ' database.
        Assert.Equal("dd/MM/yyyy", Value("FormatDate"))
        Assert.Equal("#,##0.####", Value("FormatNum"))
    End Sub

    <Fact>
    Public Sub SaveLayout_IsAppliedAtTheNextOpening()
        Try
            Run(Sub()
                    Dim g = Open()
                    g.Cols("TenTS").Width = 180
                    g.Cols("TenTS").Caption = "Tên tham số"
                    ' A width of 0 is saved and comes back as a hidden column at the next opening.
                    g.Cols("Field1").Width = 0
                    ' Button1 saves the layout under the name "HeThong.g", which the Finally block
                    ' deletes.
                    Assert.Equal({"Đã lưu !"}, Messages(Sub() Find(Of Button)(g.FindForm(), "Button1").PerformClick()))
                    ' The first form is closed so the second Open builds a fresh form that reads
                    ' the saved layout.
                    g.FindForm().Close()
                    g = Open()
                    Assert.Equal(180, g.Cols("TenTS").Width)
                    Assert.Equal("Tên tham số", g.Cols("TenTS").Caption)
                    Assert.False(g.Cols("Field1").Visible)
                    Assert.True(g.Cols("GiaTri").Visible)
                End Sub)
        Finally
            Sql("delete from SystemGridView_ where GridViewName='HeThong.g'")
        End Try
    End Sub
End Class
