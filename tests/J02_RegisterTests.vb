''' <summary>
''' Registration tests for fnc商品_新規. fncNew seeds a rival row for code 100 in store 2 and fills
''' mudtSYOHN(0) and the history settings. Each test then checks the stored columns, the untouched
''' rival row and how many SYOHNPR history rows exist. Mode 0 writes no history and mode 1 writes
''' one row. A duplicate key returns False and writes nothing.
''' </summary>
Public Class J02_RegisterTests

    ' Store 2 already holds code 100; the new row goes to store 1.
    Private Function fncNew(intMode As Integer) As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 2, 100, "NM", "'他店'")
        ' Mode 0 writes no SYOHNPR row. Mode 1 writes one after the product row, carrying these
        ' three PR_ values and the mode itself.
        obj.mintSyohnPR_Mode = intMode
        obj.mintSyohnPR_TNMTNO = 7
        obj.mlngSyohnPR_TANTO = 55
        obj.mstrSyohnPR_PGMID = "F1001"
        With obj.mudtSYOHN(0)
            .mintKAISYA = 1 : .mintTENPO = 1 : .mlngCD = 100
            .mstrNM = "新商品" : .mdecUKIN = 198 : .mintTNMTNO = 3 : .mstrPGMID = "F1001"
            ' Quoted values that look like Oracle forms (a link, a sequence, DUAL, an outer join).
            .mstrMEMO = "問合せ info@example.jp S.NEXTVAL FROM DUAL A.CD(+)" : .mstrGAZOU = "img/ブレンド@2x.png"
        End With
        Return obj
    End Function

    <Fact>
    Public Sub 商品を新規登録する_履歴なし()
        Dim obj As mclsSYOHN = fncNew(0)
        Assert.True(obj.fnc商品_新規())
        Dim strKey As String = " FROM SYOHN WHERE KAISYA = 1 AND TENPO = 1 AND CD = 100"
        Assert.Equal("新商品", fncValue(obj, "SELECT NM" & strKey))
        Assert.Equal(198D, fncValue(obj, "SELECT UKIN" & strKey))
        ' SETDATE and KOSDATE both take mintSYSDATE, not a value from mudtSYOHN(0).
        Assert.Equal(CDec(obj.mobjcommDB.mintSYSDATE), fncValue(obj, "SELECT SETDATE" & strKey))
        Assert.Equal(CDec(obj.mobjcommDB.mintSYSDATE), fncValue(obj, "SELECT KOSDATE" & strKey))
        Assert.Equal("F1001", fncValue(obj, "SELECT PGMID" & strKey))
        ' The Oracle-looking text inside the quoted values must come back unchanged, so any
        ' statement rewriting must leave quoted literals alone.
        Assert.Equal("問合せ info@example.jp S.NEXTVAL FROM DUAL A.CD(+)", fncValue(obj, "SELECT MEMO" & strKey))
        Assert.Equal("img/ブレンド@2x.png", fncValue(obj, "SELECT GAZOU" & strKey))
        Assert.Equal("他店", fncValue(obj, "SELECT NM FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(0D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR"))
    End Sub

    <Fact>
    Public Sub 履歴モード1で履歴行が続く()
        Dim obj As mclsSYOHN = fncNew(1)
        Assert.True(obj.fnc商品_新規())
        Assert.Equal(1D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR"))
        Dim strPR As String = " FROM SYOHNPR WHERE KAISYA = 1 AND TENPO = 1 AND CD = 100"
        Assert.Equal(1D, fncValue(obj, "SELECT PR_MODE" & strPR))
        Assert.Equal(7D, fncValue(obj, "SELECT PR_TNMTNO" & strPR))
        Assert.Equal(55D, fncValue(obj, "SELECT PR_TANTO" & strPR))
        Assert.Equal("F1001", fncValue(obj, "SELECT PR_PGMID" & strPR))
        Assert.Equal("新商品", fncValue(obj, "SELECT NM" & strPR))
    End Sub

    <Fact>
    Public Sub 登録済みの商品はFalseで履歴も書かない()
        Dim obj As mclsSYOHN = fncNew(1)
        ' Store 2 already holds code 100, so the insert collides and the history row must not be
        ' written either.
        obj.mudtSYOHN(0).mintTENPO = 2
        Assert.False(obj.fnc商品_新規())
        Assert.Equal("他店", fncValue(obj, "SELECT NM FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(0D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR"))
    End Sub

End Class
