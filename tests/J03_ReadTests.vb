''' <summary>
''' Read tests. fncProducts seeds code 100 in three stores under department 10, and each test sets
''' the key in mudtSYOHN(0), calls a get function and checks the filled fields. fnc商品_get fills the
''' whole record and the Effective tax properties. mintSyohnTenpoLock redirects reads to store 0,
''' and a missing code returns False.
''' </summary>
Public Class J03_ReadTests

    ' Code 100 in stores 0, 1 and 2 (department 10, URITAX 9); department 10 has URITAX 2 and TAXNO 3.
    Private Function fncProducts(Optional intMultipleTax As Integer = 0) As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect(intMultipleTax)
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, URITAX, SIRTAX, TAXNO_D, TAXNO, TAXNO2) VALUES (1, 10, 2, 1, 0, 3, 4)")
        Dim strCols As String = "NM, BUMON, URITAX, SIRTAX, UKIN, DKIN, SSDATE, TAXNO_D, TAXNO, TAXNO2"
        subSyohn(obj, 1, 0, 100, strCols, "'本部', 10, 9, 0, 100, 60, 20240101, 0, 5, 0")
        subSyohn(obj, 1, 1, 100, strCols, "'店1', 10, 9, 0, 110, 70, 20240201, 0, 5, 0")
        subSyohn(obj, 1, 2, 100, strCols, "'店2', 10, 9, 0, 120.5, 80, 20240301, 0, 5, 0")
        With obj.mudtSYOHN(0)
            .mintKAISYA = 1 : .mintTENPO = 2 : .mlngCD = 100
        End With
        Return obj
    End Function

    <Fact>
    Public Sub 商品を読む()
        Dim obj As mclsSYOHN = fncProducts()
        Assert.True(obj.fnc商品_get())
        With obj.mudtSYOHN(0)
            Assert.Equal("店2", .mstrNM)
            Assert.Equal(120.5D, .mdecUKIN)
            Assert.Equal(9, .mintURITAX)
            ' The raw URITAX 9 stays in mintURITAX, while EffectiveUriTax reports the department's
            ' 2.
            Assert.Equal(2, .EffectiveUriTax)
            Assert.Equal(0, .EffectiveSirTax)
            ' MULTIPLETAX 0: the department's TAXNO, whatever the product holds.
            Assert.Equal(3, .EffectiveTaxNoD)
            Assert.Equal(3, .EffectiveTaxNo1)
            Assert.Equal(0, .EffectiveTaxNo2)
        End With
        obj.mudtSYOHN(0).mlngCD = 999
        Assert.False(obj.fnc商品_get())
    End Sub

    <Fact>
    Public Sub 複数税率では商品から部門へ順に決まる()
        Dim obj As mclsSYOHN = fncProducts(1)
        Assert.True(obj.fnc商品_get())
        With obj.mudtSYOHN(0)
            Assert.Equal(3, .EffectiveTaxNoD)
            ' With MULTIPLETAX 1 the product's own TAXNO 5 wins. Its TAXNO2 of 0 falls back to the
            ' department's 4.
            Assert.Equal(5, .EffectiveTaxNo1)
            Assert.Equal(4, .EffectiveTaxNo2)
        End With
    End Sub

    <Fact>
    Public Sub 店舗ロックでは店0を読む()
        Dim obj As mclsSYOHN = fncProducts()
        ' Store lock 1 makes both reads use store 0 although mintTENPO is 2. They give 本部 and UKIN
        ' 100 instead of 店2 and 120.5.
        obj.mintSyohnTenpoLock = 1
        Assert.True(obj.fnc商品_get())
        Assert.Equal("本部", obj.mudtSYOHN(0).mstrNM)
        Assert.True(obj.fnc商品_Get_選択(1))
        Assert.Equal(100D, obj.mudtSYOHN(0).mdecUKIN)
    End Sub

    <Fact>
    Public Sub 開始日と名前部門売価原価を読む()
        Dim obj As mclsSYOHN = fncProducts()
        obj.mudtSYOHN(0).mintTENPO = 1
        ' fnc商品_get_sub fills the start date, and the name, department and prices come from
        ' fnc商品_Get_選択(1).
        Assert.True(obj.fnc商品_get_sub())
        Assert.Equal(20240201, obj.mudtSYOHN(0).mintSSDATE)
        Assert.True(obj.fnc商品_Get_選択(1))
        With obj.mudtSYOHN(0)
            Assert.Equal("店1", .mstrNM)
            Assert.Equal(10, .mintBUMON)
            Assert.Equal(110D, .mdecUKIN)
            Assert.Equal(70D, .mdecDKIN)
        End With
        obj.mudtSYOHN(0).mlngCD = 999
        ' Code 999 exists in no store, so both narrow reads return False.
        Assert.False(obj.fnc商品_get_sub())
        Assert.False(obj.fnc商品_Get_選択(1))
    End Sub

End Class
