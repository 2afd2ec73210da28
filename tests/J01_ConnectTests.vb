''' <summary>
''' Opens a connection, closes it with sub接続終了, then expects any later query to throw and the
''' database's .log file to lack 終了.
''' </summary>
Public Class J01_ConnectTests

    <Fact>
    Public Sub 接続して切断する()
        Dim obj As mclsSYOHN = fncConnect()
        Assert.Equal(0, CInt(fncValue(obj, "SELECT COUNT(*) FROM SYOHN")))
        Dim strLog As String = IO.Path.ChangeExtension(obj.mobjcommDB.mstrPATH, ".log")
        obj.sub接続終了()
        Assert.Throws(Of InvalidOperationException)(Sub() fncValue(obj, "SELECT 1"))
        Assert.DoesNotContain("終了", IO.File.ReadAllText(strLog))
    End Sub

End Class
