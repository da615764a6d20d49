Imports System.IO
Imports sys_Utility

''' <summary>Database settings: sys_CauHinhData.</summary>
Public Class CauHinhDataTests
    ''' <summary>
    ''' The same Setting.config that sys_ConData's ConnectionString reads, beside the exe rather
    ''' than in the current folder.
    ''' </summary>
    Private Shared ReadOnly ConfigFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setting.config")

    <Fact>
    Public Sub Save_WritesTheEncryptedConnectionBesideTheExe_WhateverTheCurrentFolder()
        Run(Sub()
                Dim folder As String = Environment.CurrentDirectory
                ' Moving the current folder away shows that Save writes beside the exe; it is
                ' restored in Finally so the later tests start from the usual folder.
                Environment.CurrentDirectory = Path.GetTempPath()
                Try
                    ' An empty connectionStrings element, so any entry found afterwards must come
                    ' from this save.
                    File.WriteAllText(ConfigFile, "<configuration><connectionStrings /></configuration>")
                    Dim f As New sys_CauHinhData
                    f.Show()
                    Fill(f, Server, Database, User, Password)
                    Dim shown = Messages(Sub() Find(Of Button)(f, "btnSave").PerformClick())
                    Assert.Equal({"Đã lưu file xuống " & Application.StartupPath}, shown)
                Finally
                    Environment.CurrentDirectory = folder
                End Try
                Dim text As String = File.ReadAllText(ConfigFile)
                Assert.Contains("name=""constr""", text)
                ' The password doesn't appear as plain text, so the saved connection string is
                ' stored encrypted.
                Assert.DoesNotContain("Password=", text)
                ' The other forms reach the database through it.
                Dim h As New HeThong
                h.Show()
                ' Rows.Count counts the fixed header row too, so 3 means HeThong's grid shows two
                ' data rows, read through the connection just saved.
                Assert.Equal(3, Find(Of sg_Controls.sg_Grid)(h, "g").Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub Save_AgainKeepsOneEntry_AndWithFieldsMissingNamesEachAndWritesNothing()
        Run(Sub()
                Dim f As New sys_CauHinhData
                f.Show()
                Fill(f, Server, Database, User, Password)
                Messages(Sub() Find(Of Button)(f, "btnSave").PerformClick())
                Dim before As String = File.ReadAllText(ConfigFile)
                ' Exactly one add element after this save, whatever entry the file already held.
                Assert.Single(Text.RegularExpressions.Regex.Matches(before, "<add "))
                ' A blank server name counts as missing, like the empty user name: both are named,
                ' each followed by a line break, and the file stays as it was.
                Fill(f, " ", Database, "", Password)
                Dim shown = Messages(Sub() Find(Of Button)(f, "btnSave").PerformClick())
                Assert.Equal({"Bạn chưa nhập ServerName/IP." & vbCrLf & "Bạn chưa nhập UserName." & vbCrLf}, shown)
                Assert.Equal(before, File.ReadAllText(ConfigFile))
            End Sub)
    End Sub

    <Fact>
    Public Sub TestConnection_SucceedsWithTheRightPassword_AndShowsTheServersMessageWithAWrongOne()
        Run(Sub()
                Dim f As New sys_CauHinhData
                f.Show()
                Fill(f, Server, Database, User, Password)
                Assert.Equal({"Kết nối thành công!"}, Messages(Sub() Find(Of Button)(f, "btnKiemTra").PerformClick()))
                ' With a wrong password the server's refusal is expected after the Lỗi: prefix.
                Fill(f, Server, Database, User, "sai")
                Dim shown = Messages(Sub() Find(Of Button)(f, "btnKiemTra").PerformClick())
                Assert.StartsWith("Lỗi:", shown.Single())
                Assert.Contains("Access denied", shown.Single())
            End Sub)
    End Sub

    <Fact>
    Public Sub Button1EncryptsTheServerName_Button2DecryptsItBack()
        Run(Sub()
                Dim f As New sys_CauHinhData
                f.Show()
                Find(Of TextBox)(f, "txtServerName").Text = "may-chu"
                ' Button1 puts the encrypted server name into txtDatabaseName, and Button2
                ' decrypts it back into TextBox1, which the last assert checks.
                Find(Of Button)(f, "Button1").PerformClick()
                Dim secret As String = Find(Of TextBox)(f, "txtDatabaseName").Text
                Assert.NotEqual("", secret)
                Assert.NotEqual("may-chu", secret)
                Find(Of Button)(f, "Button2").PerformClick()
                Assert.Equal("may-chu", Find(Of TextBox)(f, "TextBox1").Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub EnterMovesThroughTheFieldsToTheTestButton_ThoatCloses()
        Run(Sub()
                Dim f As New sys_CauHinhData
                f.Show()
                ' Activated so that the focus moves made by Enter show in ActiveControl.
                f.Activate()
                Dim order() As String = {"txtServerName", "txtDatabaseName", "txtUserName", "txtPassword", "txtTimeOut", "btnKiemTra"}
                ' Stops one short of the end, as btnKiemTra has no next name: six names give five
                ' Enter presses.
                For i As Integer = 0 To order.Length - 2
                    Press(Find(Of Control)(f, order(i)), Keys.Enter)
                    Assert.Equal(order(i + 1), f.ActiveControl.Name)
                Next
                Find(Of Button)(f, "btnClose").PerformClick()
                ' Closing a form that was opened with Show disposes it.
                Assert.True(f.IsDisposed)
            End Sub)
    End Sub
End Class
