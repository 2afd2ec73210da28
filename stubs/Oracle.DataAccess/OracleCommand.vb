' Stand-in for ODP.NET's OracleCommand: the Oracle SQL is put into SQLite's form by OracleSql and
' run on the connection, always in the connection's current transaction, as ODP.NET does.
Public Class OracleCommand

    Public Connection As OracleConnection
    Public CommandText As String
    Public CommandType As CommandType = CommandType.Text
    Public Transaction As OracleTransaction
    Public ReadOnly Parameters As New List(Of OracleParameter)

    Public Function ExecuteNonQuery() As Integer
        Dim intRec As Integer = 0
        For Each strSQL As String In OracleSql.fncTranslate(CommandText)
            intRec += fncCommand(strSQL).ExecuteNonQuery()
        Next
        Return intRec
    End Function

    Public Function ExecuteReader() As OracleDataReader
        Dim lstSQL As List(Of String) = OracleSql.fncTranslate(CommandText)
        For intI As Integer = 0 To lstSQL.Count - 2
            fncCommand(lstSQL(intI)).ExecuteNonQuery()
        Next
        Using cmd As SqliteCommand = fncCommand(lstSQL(lstSQL.Count - 1))
            Return New OracleDataReader(cmd.ExecuteReader())
        End Using
    End Function

    Private Function fncCommand(strSQL As String) As SqliteCommand
        Dim cmd As New SqliteCommand(strSQL, Connection.mcnnSqlite)
        If Connection.mtrnCurrent IsNot Nothing Then cmd.Transaction = Connection.mtrnCurrent.mtrnSqlite
        For Each prm As OracleParameter In Parameters
            cmd.Parameters.Add(New SqliteParameter(":" & prm.ParameterName.TrimStart(":"c), If(prm.Value, DBNull.Value)))
        Next
        Return cmd
    End Function

End Class

' Stand-in for ODP.NET's OracleParameter: a name (":NAME" in the SQL) and its value.
Public Class OracleParameter

    Public ParameterName As String
    Public Value As Object

    Public Sub New(strName As String, objValue As Object)
        ParameterName = strName
        Value = objValue
    End Sub

End Class
