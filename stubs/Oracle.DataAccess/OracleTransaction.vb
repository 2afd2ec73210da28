' Stand-in for ODP.NET's OracleTransaction over a SQLite transaction. Once committed or rolled
' back it is done: the connection runs each statement on its own again.
Public Class OracleTransaction

    Private ReadOnly mcnn As OracleConnection
    Friend mtrnSqlite As SqliteTransaction

    Friend Sub New(cnn As OracleConnection)
        mcnn = cnn
        mtrnSqlite = cnn.mcnnSqlite.BeginTransaction()
    End Sub

    Public Sub Commit()
        subEnd(True)
    End Sub

    Public Sub Rollback()
        subEnd(False)
    End Sub

    Private Sub subEnd(blnCommit As Boolean)
        If mtrnSqlite Is Nothing Then Exit Sub
        If blnCommit Then mtrnSqlite.Commit() Else mtrnSqlite.Rollback()
        mtrnSqlite = Nothing
        If mcnn.mtrnCurrent Is Me Then mcnn.mtrnCurrent = Nothing
    End Sub

End Class
