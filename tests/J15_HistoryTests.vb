''' <summary>
''' Tests of the two SYOHNPR history writers. Fnc商品変更履歴_処理 builds a history row from mudtSYOHN(0)
''' and the mlngSyohnPR_ and mintSyohnPR_ fields. Sub商品_To_履歴_SQL builds SQL that copies a stored
''' product row, and that SQL is executed through FncSQL_write_Exec_No.
''' </summary>
Public Class J15_HistoryTests

    <Fact>
    Public Sub 履歴モードと種別で履歴行が決まる()
        Dim obj As mclsSYOHN = fncConnect()
        With obj.mudtSYOHN(0)
            .mintKAISYA = 1 : .mintTENPO = 1 : .mlngCD = 100 : .mstrNM = "履歴" : .mdecUKIN = 150
        End With
        obj.mlngSyohnPR_TANTO = 55
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The three calls must leave two rows, one with PR_MODE 1 and one with PR_MODE 3, so one
        ' of them writes nothing.
        Assert.True(obj.Fnc商品変更履歴_処理(3))
        obj.mintSyohnPR_Mode = 1
        Assert.True(obj.Fnc商品変更履歴_処理(0))
        Assert.True(obj.Fnc商品変更履歴_処理(3))
        obj.mtrnOracle.Commit()
        Assert.Equal(2D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR"))
        Assert.Equal(1D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR WHERE PR_MODE = 1"))
        ' NM, CD and UKIN come from mudtSYOHN(0), and PR_TANTO comes from mlngSyohnPR_TANTO.
        Assert.Equal(150D, fncValue(obj, "SELECT UKIN FROM SYOHNPR WHERE PR_MODE = 3 AND CD = 100 AND NM = '履歴'"))
        Assert.Equal(55D, fncValue(obj, "SELECT PR_TANTO FROM SYOHNPR WHERE PR_MODE = 3"))
    End Sub

    <Fact>
    Public Sub 登録済みの商品を履歴へ写す()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM, UKIN", "'店1', 110")
        subSyohn(obj, 1, 2, 100, "NM, UKIN", "'店2', 120")
        obj.mintKaisya = 1 : obj.mintTenpo = 1 : obj.mlngCd = 100
        obj.mintSyohnPR_TNMTNO = 7 : obj.mlngSyohnPR_TANTO = 55 : obj.mstrSyohnPR_PGMID = "F4004"
        Dim strSQL As String = ""
        ' Argument 2 becomes PR_MODE. Only store 1's row is copied, keyed by mintTenpo, stamped
        ' with today's PR_DATE and the PR fields set above.
        obj.Sub商品_To_履歴_SQL(2, strSQL)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        Assert.True(obj.FncSQL_write_Exec_No(strSQL))
        obj.mtrnOracle.Commit()
        Assert.Equal(1D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR"))
        Dim strPR As String = " FROM SYOHNPR WHERE KAISYA = 1 AND TENPO = 1 AND CD = 100"
        Assert.Equal("店1", fncValue(obj, "SELECT NM" & strPR))
        Assert.Equal(110D, fncValue(obj, "SELECT UKIN" & strPR))
        Assert.Equal(2D, fncValue(obj, "SELECT PR_MODE" & strPR))
        Assert.Equal(7D, fncValue(obj, "SELECT PR_TNMTNO" & strPR))
        Assert.Equal(55D, fncValue(obj, "SELECT PR_TANTO" & strPR))
        Assert.Equal("F4004", fncValue(obj, "SELECT PR_PGMID" & strPR))
        Assert.Equal(CDec(Format(Now, "yyyyMMdd")), fncValue(obj, "SELECT PR_DATE" & strPR))
    End Sub

End Class
