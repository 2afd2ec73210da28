' Stand-in for ODP.NET's OracleConnection and the Oracle server: the work goes to SQLite through
' Mono.Data.Sqlite. "Data Source=" names the SQLite file; User Id and Password are ignored. Every
' other *.db file beside it is attached under its own name, so that TABLE@LINK reaches LINK.db.
Public Class OracleConnection

    Public ConnectionString As String
    Friend mcnnSqlite As SqliteConnection
    Friend mtrnCurrent As OracleTransaction

    Public Sub Open()
        Dim strFile As String = Regex.Match(ConnectionString, "Data Source\s*=\s*([^;]+)", RegexOptions.IgnoreCase).Groups(1).Value.Trim()
        If strFile = "" OrElse Not File.Exists(strFile) Then Throw New Exception("ORA-12154: TNS:could not resolve the connect identifier specified")
        OracleFunctions.subRegister()
        mcnnSqlite = New SqliteConnection("Data Source=" & strFile)
        mcnnSqlite.Open()
        Dim strSQL As String = ""
        For Each strLink As String In Directory.GetFiles(Path.GetDirectoryName(Path.GetFullPath(strFile)), "*.db")
            ' SQLite keeps the names main and temp for itself (a MAIN.db beside LINK.db is no link of it).
            If Path.GetFullPath(strLink) <> Path.GetFullPath(strFile) AndAlso
               Not {"MAIN", "TEMP"}.Contains(Path.GetFileNameWithoutExtension(strLink).ToUpperInvariant()) Then
                strSQL &= "ATTACH DATABASE '" & strLink.Replace("'", "''") & "' AS " & Path.GetFileNameWithoutExtension(strLink) & ";"
            End If
        Next
        ' COLUMN_NAME is an expression: a bare pragma_table_info column has no metadata for DataTable.Load.
        strSQL &= "CREATE TEMP VIEW USER_TAB_COLUMNS AS SELECT M.name AS TABLE_NAME, C.name || '' AS COLUMN_NAME, C.cid + 1 AS COLUMN_ID" &
                  " FROM main.sqlite_master M, pragma_table_info(M.name) C WHERE M.type = 'table'"
        Using cmd As New SqliteCommand(strSQL, mcnnSqlite)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Close()
        If mcnnSqlite IsNot Nothing Then mcnnSqlite.Close()
        mtrnCurrent = Nothing
    End Sub

    Public Function BeginTransaction() As OracleTransaction
        mtrnCurrent = New OracleTransaction(Me)
        Return mtrnCurrent
    End Function

End Class
