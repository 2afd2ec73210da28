''' <summary>
''' Product-code check tests. Each check reads mintKaisya, mintTenpo and mlngCd and sets
''' mstrSyohn_Name, using an empty string when nothing is found. The variants differ in which stores
''' they search and whether deleted rows count. FncSyohn_Check_Tenpo also takes a store range and
''' reads the maker, supplier and department names.
''' </summary>
Public Class J06_CheckTests

    ' Code 100 in stores 0 and 1; code 300 in store 1, deleted.
    Private Function fncProducts() As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 0, 100, "NM", "'本部'")
        subSyohn(obj, 1, 1, 100, "NM", "'店1'")
        subSyohn(obj, 1, 1, 300, "NM", "'削除済'")
        fncExec(obj, "UPDATE SYOHN SET DELDATE = 20240101 WHERE CD = 300")
        obj.mintKaisya = 1
        Return obj
    End Function

    <Fact>
    Public Sub 商品コードを確かめる()
        Dim obj As mclsSYOHN = fncProducts()
        obj.mintTenpo = 2 : obj.mlngCd = 100
        ' Store 2 has no row for code 100, yet fncSyohn_Check_All still finds the code and returns
        ' True.
        Assert.True(obj.fncSyohn_Check_All())
        Assert.NotEqual("", obj.mstrSyohn_Name)
        obj.mlngCd = 999
        Assert.False(obj.fncSyohn_Check_All())
        Assert.Equal("", obj.mstrSyohn_Name)
    End Sub

    <Fact>
    Public Sub 店舗と店舗ロックで探す店が決まる()
        Dim obj As mclsSYOHN = fncProducts()
        obj.mlngCd = 100
        obj.mintTenpo = 2
        ' fncSyohn_Check finds nothing in store 2. Store 99999 and store lock 1 both widen the
        ' search, and the lock picks store 0.
        obj.fncSyohn_Check()
        Assert.Equal("", obj.mstrSyohn_Name)
        obj.mintTenpo = 1
        obj.fncSyohn_Check()
        Assert.Equal("店1", obj.mstrSyohn_Name)
        obj.mintTenpo = 99999
        obj.fncSyohn_Check()
        Assert.NotEqual("", obj.mstrSyohn_Name)
        obj.mintTenpo = 1 : obj.mintSyohnTenpoLock = 1
        obj.fncSyohn_Check()
        Assert.Equal("本部", obj.mstrSyohn_Name)
    End Sub

    <Fact>
    Public Sub 削除済みは数えない()
        Dim obj As mclsSYOHN = fncProducts()
        obj.mintTenpo = 1 : obj.mlngCd = 300
        obj.fncSyohn_Check()
        Assert.Equal("削除済", obj.mstrSyohn_Name)
        ' Code 300 has a DELDATE, so fncSyohn_Check_NoDelete clears the name that fncSyohn_Check
        ' found.
        obj.fncSyohn_Check_NoDelete()
        Assert.Equal("", obj.mstrSyohn_Name)
        obj.mlngCd = 100
        obj.fncSyohn_Check_NoDelete()
        Assert.Equal("店1", obj.mstrSyohn_Name)
    End Sub

    <Fact>
    Public Sub 店舗範囲で名称を読む()
        Dim obj As mclsSYOHN = fncProducts()
        fncExec(obj, "INSERT INTO MAKER (KAISYA, CD, NM) VALUES (1, 5, 'メーカー5')")
        fncExec(obj, "INSERT INTO SIIRE (KAISYA, CD, NM) VALUES (1, 6, '仕入先6')")
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, NM) VALUES (1, 7, '部門7')")
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, NM) VALUES (2, 8, '他社部門')")
        subSyohn(obj, 1, 3, 400, "NM, MAKER, SIIRE, BUMON, UKIN", "'店3', 5, 6, 7, 500")
        subSyohn(obj, 1, 4, 500, "NM, MAKER, SIIRE, BUMON", "'店4', 9, 9, 8")
        ' Stores 2 to 4 are searched, and code 400 lies in store 3.
        obj.mintTenpo_S = 2 : obj.mintTenpo_E = 4 : obj.mlngCd = 400
        Assert.True(obj.FncSyohn_Check_Tenpo())
        Assert.Equal("店3", obj.mstrSyohn_Name)
        Assert.Equal(500D, obj.mudtSYOHN(0).mdecUKIN)
        Assert.Equal(("メーカー5", "仕入先6", "部門7"), (obj.mstrMaker_Name, obj.mstrSiire_Name, obj.mstrBumon_Name))
        obj.mlngCd = 500
        Assert.True(obj.FncSyohn_Check_Tenpo())
        ' Maker 9 and supplier 9 are not registered, and department 8 belongs to company 2. Each
        ' missing name becomes a single space, not an empty string.
        Assert.Equal(("店4", " ", " ", " "), (obj.mstrSyohn_Name, obj.mstrMaker_Name, obj.mstrSiire_Name, obj.mstrBumon_Name))
        obj.mlngCd = 100
        ' Code 100 exists only in stores 0 and 1, outside the range, so the call returns False and
        ' clears the name.
        Assert.False(obj.FncSyohn_Check_Tenpo())
        Assert.Equal("", obj.mstrSyohn_Name)
    End Sub

End Class
