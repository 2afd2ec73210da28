''' <summary>
''' Change tests for fnc商品_変更. fncChange seeds code 100 in stores 1 and 2, fills mudtSYOHN(0) with
''' new values and flags items 5 and 86 in mbln有効. Unflagged fields such as KANA keep their stored
''' values. mintSyohnPR_Mode decides whether a history row follows.
''' </summary>
Public Class J04_ChangeTests

    ' Code 100 in stores 1 and 2; store 1 is changed to the values in mudtSYOHN(0).
    Private Function fncChange(intMode As Integer) As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM, KANA, HUKIN6, TNMTNO, PGMID", "'旧名', 'ｷｭｳ', 1, 1, 'OLD'")
        subSyohn(obj, 1, 2, 100, "NM, HUKIN6", "'他店', 1")
        obj.mintSyohnPR_Mode = intMode
        obj.mstrSyohnPR_PGMID = "F2002"
        With obj.mudtSYOHN(0)
            .mintKAISYA = 1 : .mintTENPO = 1 : .mlngCD = 100
            .mstrNM = "新名" : .mstrKANA = "ｼﾝ" : .mdecHUkin6 = 880
            .mintDELDATE = 20240505 : .mintTNMTNO = 9 : .mstrPGMID = "F2002"
        End With
        ' Only items 5 and 86 are enabled, and KANA is not among them, so its new value ｼﾝ must
        ' not reach the table.
        obj.mbln有効(5) = True
        obj.mbln有効(86) = True
        Return obj
    End Function

    <Fact>
    Public Sub 有効な項目だけを変更する()
        Dim obj As mclsSYOHN = fncChange(0)
        Assert.True(obj.fnc商品_変更())
        Dim strKey As String = " FROM SYOHN WHERE TENPO = 1"
        Assert.Equal("新名", fncValue(obj, "SELECT NM" & strKey))
        Assert.Equal(880D, fncValue(obj, "SELECT HUKIN6" & strKey))
        Assert.Equal("ｷｭｳ", fncValue(obj, "SELECT KANA" & strKey))
        ' The change and update dates come from mintSYSDATE and the time from mintSYSDATE_Time,
        ' not from mudtSYOHN(0).
        Assert.Equal(CDec(obj.mobjcommDB.mintSYSDATE), fncValue(obj, "SELECT HENDATE" & strKey))
        Assert.Equal(CDec(obj.mobjcommDB.mintSYSDATE), fncValue(obj, "SELECT KOSDATE" & strKey))
        Assert.Equal(CDec(obj.mobjcommDB.mintSYSDATE_Time), fncValue(obj, "SELECT KOSTIME" & strKey))
        Assert.Equal(20240505D, fncValue(obj, "SELECT DELDATE" & strKey))
        Assert.Equal(9D, fncValue(obj, "SELECT TNMTNO" & strKey))
        Assert.Equal("F2002", fncValue(obj, "SELECT PGMID" & strKey))
        ' The update is keyed by store, leaving store 2's name and HUKIN6 as seeded.
        Assert.Equal("他店", fncValue(obj, "SELECT NM FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(1D, fncValue(obj, "SELECT HUKIN6 FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(0D, fncValue(obj, "SELECT COUNT(*) FROM SYOHNPR"))
    End Sub

    <Fact>
    Public Sub 履歴モード1で変更後の履歴行が続く()
        Dim obj As mclsSYOHN = fncChange(1)
        Assert.True(obj.fnc商品_変更())
        ' In mode 1 the history row holds the values after the change, which is why it is found by
        ' the new name.
        Assert.Equal(1D, fncValue(obj, "SELECT PR_MODE FROM SYOHNPR WHERE TENPO = 1 AND NM = '新名'"))
        Assert.Equal("F2002", fncValue(obj, "SELECT PR_PGMID FROM SYOHNPR"))
    End Sub

End Class
