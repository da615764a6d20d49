' Stand-in for the maker's data layer sys_ConData, which can't be had here: a small working
' replacement that hands the work to MySqlConnector (MariaDB in place of SQL Server), with only
' the members that src/ calls.
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace Global.sys_ConData
    Public Class sys_ConData
        Public Enum cmdType
            Text
            StoredProcedure
            TableDirect
        End Enum

        Private cmd As MySqlCommand
        Private conTrans As MySqlConnection
        Private trans As MySqlTransaction

        ''' <summary>
        ''' The connection string is the entry "constr" that sys_CauHinhData's Save writes into
        ''' Setting.config beside the exe, read when a command first needs it.
        ''' </summary>
        Private Shared Function ConnectionString() As String
            Dim doc As New System.Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.Load(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Setting.config"))
            Dim node As System.Xml.XmlElement = CType(doc.SelectSingleNode("//connectionStrings/add[@name='constr']"), System.Xml.XmlElement)
            If node Is Nothing Then
                Throw New InvalidOperationException("Chưa cấu hình kết nối database: Setting.config không có mục ""constr"".")
            End If
            Return Global.sys_Utility.MdConfig.aaGiaMa(node.GetAttribute("connectionString"), "YOUR_ENCRYPTION_KEY", True) & ";IgnoreCommandTransaction=true"
        End Function

        ''' <summary>
        ''' T-SQL's "alias = column" items of a SELECT list become "column AS alias".
        ''' </summary>
        Private Shared Function ToMariaDb(ByVal sql As String) As String
            Dim m As Match = Regex.Match(sql, "^(\s*select\s+)(.*?)(\s+from\s.*)$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Return sql
            Dim items() As String = m.Groups(2).Value.Split(","c)
            For i As Integer = 0 To items.Length - 1
                items(i) = Regex.Replace(items(i), "^(\s*)(\w+)\s*=\s*(\w+)(\s*)$", "$1$3 AS $2$4")
            Next
            Return m.Groups(1).Value & String.Join(",", items) & m.Groups(3).Value
        End Function

        Private Function Prepare(ByVal command As MySqlCommand) As MySqlConnection
            If trans IsNot Nothing Then
                command.Connection = conTrans
                command.Transaction = trans
                Return conTrans
            End If
            command.Connection = New MySqlConnection(ConnectionString())
            command.Connection.Open()
            Return command.Connection
        End Function

        Private Sub Release(ByVal con As MySqlConnection)
            If trans Is Nothing Then con.Dispose()
        End Sub

        Public Sub Add_NewCommand(ByVal sql As String, ByVal type As cmdType)
            cmd = New MySqlCommand(ToMariaDb(sql))
            If type = cmdType.StoredProcedure Then cmd.CommandType = CommandType.StoredProcedure
        End Sub

        Public Sub Add_MyParametersCommand(ByVal name As String, ByVal type As SqlDbType, ByVal value As Object)
            cmd.Parameters.AddWithValue(name, value)
        End Sub

        Public Function Get_NewCommand() As MySqlCommand
            Return cmd
        End Function

        Public Sub ExecCommand_NoReturn(ByVal command As MySqlCommand)
            Dim con As MySqlConnection = Prepare(command)
            Try
                command.ExecuteNonQuery()
            Finally
                Release(con)
            End Try
        End Sub

        Public Function ExecCommand_ReturnTable(ByVal command As MySqlCommand) As DataTable
            Dim con As MySqlConnection = Prepare(command)
            Try
                Dim dt As New DataTable
                Using da As New MySqlDataAdapter(command)
                    da.Fill(dt)
                End Using
                Return dt
            Finally
                Release(con)
            End Try
        End Function

        Public Function ExecQuery_ReturnTable(ByVal sql As String) As DataTable
            Return ExecCommand_ReturnTable(New MySqlCommand(ToMariaDb(sql)))
        End Function

        ''' <summary>
        ''' Writes the table's added, changed and deleted rows to the table that the command
        ''' selects from.
        ''' </summary>
        Public Sub UpdateTable(ByVal command As MySqlCommand, ByVal table As DataTable)
            Dim con As MySqlConnection = Prepare(command)
            Try
                Using da As New MySqlDataAdapter(command), cb As New MySqlCommandBuilder(da)
                    da.Update(table)
                End Using
            Finally
                Release(con)
            End Try
        End Sub

        Public Sub BeginTransaction()
            conTrans = New MySqlConnection(ConnectionString())
            conTrans.Open()
            trans = conTrans.BeginTransaction()
        End Sub

        Public Sub CommitTransaction()
            trans.Commit()
            EndTransaction()
        End Sub

        Public Sub RollBackTransaction()
            If trans Is Nothing Then Exit Sub
            trans.Rollback()
            EndTransaction()
        End Sub

        Private Sub EndTransaction()
            trans = Nothing
            conTrans.Dispose()
            conTrans = Nothing
        End Sub
    End Class
End Namespace
