Imports System.Collections.Concurrent
Imports System.Reflection
Imports System.Threading
Imports MySqlConnector

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the tests' window work on one thread, reads and closes the message boxes that the
''' program shows, and reaches the MariaDB that the README's test command starts.
''' </summary>
Public Module Ui
    Public Const Server As String = "127.0.0.1", Database As String = "sysutility", User As String = "sysutility", Password As String = "sysutility"
    Private ReadOnly work As New BlockingCollection(Of Action)
    Private configured As Boolean

    Sub New()
        Dim t As New Thread(Sub()
                                For Each a As Action In work.GetConsumingEnumerable()
                                    a()
                                Next
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
    End Sub

    ''' <summary>Runs the body on the window thread, then closes every form it left open.</summary>
    Public Sub Run(ByVal body As Action)
        Dim err As Exception = Nothing
        Using done As New ManualResetEventSlim
            work.Add(Sub()
                         Try
                             If Not configured Then Configure()
                             body()
                         Catch ex As Exception
                             err = ex
                         Finally
                             For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                 f.Close()
                                 f.Dispose()
                             Next
                             done.Set()
                         End Try
                     End Sub)
            done.Wait()
        End Using
        If err IsNot Nothing Then Throw New Exception(err.Message, err)
    End Sub

    ''' <summary>Saves the connection through the settings window, as a user does first.</summary>
    Public Sub Configure()
        Dim f As New sys_Utility.sys_CauHinhData
        f.Show()
        Fill(f, Server, Database, User, Password)
        Messages(Sub() Find(Of Button)(f, "btnSave").PerformClick())
        f.Close()
        configured = True
    End Sub

    Public Sub Fill(ByVal f As Form, ByVal server As String, ByVal database As String, ByVal user As String, ByVal password As String)
        Find(Of TextBox)(f, "txtServerName").Text = server
        Find(Of TextBox)(f, "txtDatabaseName").Text = database
        Find(Of TextBox)(f, "txtUserName").Text = user
        Find(Of TextBox)(f, "txtPassword").Text = password
    End Sub

    Public Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return CType(parent.Controls.Find(name, True)(0), T)
    End Function

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault()
    End Function

    ''' <summary>Does the action and returns the text of each message box it shows, closing them.</summary>
    Public Function Messages(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       Dim field As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                       If field Is Nothing OrElse Not f.Visible Then Continue For
                                       texts.Add(CStr(field.GetValue(f)))
                                       f.Close()
                                   Next
                               End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
            timer.Dispose()
        End Try
        Return texts
    End Function

    ''' <summary>A key pressed on the control, as its KeyDown sees it.</summary>
    Public Sub Press(ByVal c As Control, ByVal key As Keys)
        c.GetType().GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {New KeyEventArgs(key)})
    End Sub

    ''' <summary>Runs SQL on the test database and returns the first column of its rows.</summary>
    Public Function Sql(ByVal text As String) As List(Of Object)
        Dim values As New List(Of Object)
        Using con As New MySqlConnection(String.Format("Server={0};Database={1};User ID={2};Password={3}", Server, Database, User, Password))
            con.Open()
            Using cmd As New MySqlCommand(text, con), r As MySqlDataReader = cmd.ExecuteReader()
                While r.Read()
                    values.Add(r(0))
                End While
            End Using
        End Using
        Return values
    End Function
End Module
