' Clicks each of the four buttons of the main Utility_tool window by name and checks, after each
' click, that the matching form is among the open forms.
Imports sys_Utility

Public Class JobTests
    <Fact>
    Public Sub MainWindow_EachButtonOpensItsForm()
        ' Run does this on the one STA window thread and closes every form only at the end, so
        ' earlier forms stay open during later checks.
        Run(Sub()
                Dim main As New Utility_tool
                main.Show()
                Find(Of Button)(main, "btnCauHinhData").PerformClick()
                Assert.NotNull(OpenForm(Of sys_CauHinhData)())
                Find(Of Button)(main, "btnHeThong").PerformClick()
                Assert.NotNull(OpenForm(Of HeThong)())
                Find(Of Button)(main, "btnBaoTri").PerformClick()
                Assert.NotNull(OpenForm(Of CF00_BaoTriHeThong)())
                Find(Of Button)(main, "btnHangHoa").PerformClick()
                Assert.NotNull(OpenForm(Of Form1)())
            End Sub)
    End Sub
End Class
