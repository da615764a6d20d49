Imports System.IO
Imports sys_Utility

''' <summary>Maintenance script: CF00_BaoTriHeThong.</summary>
Public Class BaoTriTests
    ''' <summary>
    ''' Reads a non-public instance field of FileDialog by name from the dialog and returns it as a
    ''' Control, so the test can see and drive the dialog's inner button and boxes.
    ''' </summary>
    Private Shared Function Part(ByVal dialog As Object, ByVal name As String) As Control
        Return CType(GetType(FileDialog).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog), Control)
    End Function

    <Fact>
    Public Sub ChooseFile_ShowsThePathAndTheText()
        Dim file As String = Path.Combine(Path.GetTempPath(), "baotri.sql")
        IO.File.WriteAllLines(file, {"select 1;", "select 2;"})
        Run(Sub()
                Dim f As New CF00_BaoTriHeThong
                f.Show()
                ' The program's own file dialog, filled in and confirmed as a user does.
                Dim dialog As Object = f.GetType().GetProperty("OpenFileDialog1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)
                Dim filters As String = ""
                ' The click on btnBrowse opens the dialog, and the asserts after it expect the
                ' dialog closed again, so the dialog is worked from this timer: every 100 ms tick
                ' waits until the open button is visible, then stops the timer so the fill runs
                ' once.
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick, Sub()
                                           If Not Part(dialog, "openSaveButton").Visible Then Exit Sub
                                           timer.Stop()
                                           ' Read before the file name is typed, so what gets
                                           ' checked is the filter shown when the dialog opens.
                                           filters = Part(dialog, "fileTypeComboBox").Text
                                           Part(dialog, "fileNameComboBox").Text = file
                                           Dim open As Button = CType(Part(dialog, "openSaveButton"), Button)
                                           open.PerformClick()
                                       End Sub
                timer.Start()
                Find(Of Button)(f, "btnBrowse").PerformClick()
                Assert.Equal("Text files (*.sql)", filters)
                Assert.Equal(file, Find(Of TextBox)(f, "txtDuongDan").Text)
                ' Each line of the file is preceded by a line break, so the two lines give vbCrLf,
                ' select 1;, vbCrLf, select 2;.
                Assert.Equal(vbCrLf & "select 1;" & vbCrLf & "select 2;", Find(Of TextBox)(f, "txtNoiDung").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub Run_ExecutesTheTextAsOneCommand_AndBadSqlShowsTheServersMessage()
        Try
            Run(Sub()
                    Dim f As New CF00_BaoTriHeThong
                    f.Show()
                    Find(Of TextBox)(f, "txtNoiDung").Text = "create table BaoTri (a int);" & vbCrLf & "insert into BaoTri values (7);"
                    Assert.Equal({"Đã thực hiện!"}, Messages(Sub() Find(Of Button)(f, "btnThucHien").PerformClick()))
                    ' Reading back 7 shows that the second statement ran as well as the first.
                    Assert.Equal(7, CInt(Sql("select a from BaoTri").Single()))
                    ' The misspelt keyword makes the server reject the text, and its message is
                    ' expected after the Lỗi: prefix.
                    Find(Of TextBox)(f, "txtNoiDung").Text = "selec a from BaoTri"
                    Dim shown = Messages(Sub() Find(Of Button)(f, "btnThucHien").PerformClick())
                    Assert.StartsWith("Lỗi:", shown.Single())
                    Assert.Contains("SQL syntax", shown.Single())
                End Sub)
        Finally
            ' Dropped in Finally so that a failed assertion doesn't leave the table behind for the
            ' next run, whose create would then fail.
            Sql("drop table if exists BaoTri")
        End Try
    End Sub
End Class
