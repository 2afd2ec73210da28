''' <summary>
''' Cost and price update tests. Each one seeds SYOHN rows, sets the key fields on the object, opens
''' mtrnOracle, calls one update function and commits, then reads columns back as decimals. The
''' functions differ in which rows they touch, from every store holding a company's code down to one
''' store row. They also differ in which stock amounts they recompute from ZKOSU.
''' </summary>
Public Class J08_CostPriceTests

    <Fact>
    Public Sub 原価変更は会社の全店の同じ商品に小数のまま入りZDKEIを計算し直す()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "ZKOSU", "20")
        subSyohn(obj, 1, 2, 100, "ZKOSU", "40")
        subSyohn(obj, 1, 1, 200, "DKIN, ZKOSU", "50, 20")
        subSyohn(obj, 2, 1, 100, "DKIN, ZKOSU", "50, 20")
        obj.mintKaisya = 1
        obj.mlngCd = 100
        With obj.mudtSYOHN(0)
            ' Fractional costs must be stored as given, without rounding.
            .mdecDKIN = 123.45D
            .mdecDKINS = 120.5D
            .mintGENKA = 3
            .mintPRES = 4
        End With
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The two arguments become HENDATE and KOSTIME on every updated row.
        Assert.True(obj.Fnc商品_原価変更処理(20240102, 93000))
        obj.mtrnOracle.Commit()

        For Each intTenpo As Integer In {1, 2}
            Dim strKey As String = " FROM SYOHN WHERE KAISYA = 1 AND CD = 100 AND TENPO = " & intTenpo
            Assert.Equal(123.45D, fncDec(obj, "SELECT DKIN" & strKey))
            Assert.Equal(120.5D, fncDec(obj, "SELECT DKINS" & strKey))
            Assert.Equal(3D, fncDec(obj, "SELECT GENKA" & strKey))
            Assert.Equal(4D, fncDec(obj, "SELECT PRES" & strKey))
            Assert.Equal(20240102D, fncDec(obj, "SELECT HENDATE" & strKey))
            Assert.Equal(93000D, fncDec(obj, "SELECT KOSTIME" & strKey))
        Next
        ' ZDKEI is recomputed from the new DKIN and each row's own stock: 123.45 × 20 = 2469 in
        ' store 1 and 123.45 × 40 = 4938 in store 2.
        Assert.Equal(2469D, fncDec(obj, "SELECT ZDKEI FROM SYOHN WHERE KAISYA = 1 AND CD = 100 AND TENPO = 1"))
        Assert.Equal(4938D, fncDec(obj, "SELECT ZDKEI FROM SYOHN WHERE KAISYA = 1 AND CD = 100 AND TENPO = 2"))
        ' Code 200 and company 2 keep DKIN 50 each, so the sum outside the key stays at 100.
        Assert.Equal(100D, fncDec(obj, "SELECT SUM(DKIN) FROM SYOHN WHERE NOT (KAISYA = 1 AND CD = 100)"))
    End Sub

    <Fact>
    Public Sub 親原価は一行の原価に足し込む()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "DKIN, DKINS", "1200, 1100")
        subSyohn(obj, 1, 2, 100, "DKIN, DKINS", "1200, 1100")
        obj.mintKaisya = 1
        obj.mintTenpo = 1
        obj.mlngCd = 100
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Both arguments are added, not assigned: DKIN 1200 + 150.25 = 1350.25 and DKINS 1100 −
        ' 100 = 1000. Only store 1 changes.
        Assert.True(obj.Fnc親原価_Update(150.25D, -100D))
        obj.mtrnOracle.Commit()

        Assert.Equal(1350.25D, fncDec(obj, "SELECT DKIN FROM SYOHN WHERE TENPO = 1"))
        Assert.Equal(1000D, fncDec(obj, "SELECT DKINS FROM SYOHN WHERE TENPO = 1"))
        Assert.Equal(1200D, fncDec(obj, "SELECT DKIN FROM SYOHN WHERE TENPO = 2"))
    End Sub

    <Fact>
    Public Sub 予約売価適用は一行の売価１と原価１を書く()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100)
        subSyohn(obj, 1, 2, 100)
        obj.mintKaisya = 1
        obj.mintTenpo = 2
        obj.mlngCd = 100
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The four arguments go to UKINS1, UKIN1, DKINS1 and DKIN1 in that order, on the store 2
        ' row only.
        Assert.True(obj.Fnc予約売価適用_UpDate(198.5D, 218.35D, 90.1D, 99.11D))
        obj.mtrnOracle.Commit()

        Assert.Equal(198.5D, fncDec(obj, "SELECT UKINS1 FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(218.35D, fncDec(obj, "SELECT UKIN1 FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(90.1D, fncDec(obj, "SELECT DKINS1 FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(99.11D, fncDec(obj, "SELECT DKIN1 FROM SYOHN WHERE TENPO = 2"))
        ' Store 1's UKIN1 must stay NULL, so this query finds no row.
        Assert.Null(fncValue(obj, "SELECT UKIN1 FROM SYOHN WHERE TENPO = 1 AND UKIN1 IS NOT NULL"))
    End Sub

    <Fact>
    Public Sub 格下格上は旗の立った組だけを書き在庫金額を計算し直す()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "UKINS, UKIN, DKINS, DKIN, ZKOSU, ZUKEI, ZDKEI"
        subSyohn(obj, 1, 1, 100, strCols, "100, 110, 60, 66, 12, 1320, 792")
        subSyohn(obj, 1, 2, 100, strCols, "100, 110, 60, 66, 12, 1320, 792")
        obj.mintKaisya = 1
        obj.mlngCd = 100
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        obj.mintTenpo = 1
        ' The fifth and sixth arguments choose whether the sale pair or the cost pair is written.
        ' The zeros in the pair not chosen are ignored.
        Assert.True(obj.Fnc格下格上適用_UpDate(180D, 198D, 0D, 0D, True, False, 0D, 0D))
        obj.mintTenpo = 2
        Assert.True(obj.Fnc格下格上適用_UpDate(0D, 0D, 109.09D, 120D, False, True))
        obj.mtrnOracle.Commit()

        Dim strT1 As String = " FROM SYOHN WHERE TENPO = 1"
        Assert.Equal(180D, fncDec(obj, "SELECT UKINS" & strT1))
        Assert.Equal(198D, fncDec(obj, "SELECT UKIN" & strT1))
        ' ZUKEI is recomputed from the new UKIN: 198 × 12 = 2376. The cost side keeps 66 and 792.
        Assert.Equal(2376D, fncDec(obj, "SELECT ZUKEI" & strT1))
        Assert.Equal(66D, fncDec(obj, "SELECT DKIN" & strT1))
        Assert.Equal(792D, fncDec(obj, "SELECT ZDKEI" & strT1))
        Dim strT2 As String = " FROM SYOHN WHERE TENPO = 2"
        Assert.Equal(109.09D, fncDec(obj, "SELECT DKINS" & strT2))
        Assert.Equal(120D, fncDec(obj, "SELECT DKIN" & strT2))
        ' In store 2 only the cost side changes: 120 × 12 = 1440. UKIN and ZUKEI keep 110 and
        ' 1320.
        Assert.Equal(1440D, fncDec(obj, "SELECT ZDKEI" & strT2))
        Assert.Equal(110D, fncDec(obj, "SELECT UKIN" & strT2))
        Assert.Equal(1320D, fncDec(obj, "SELECT ZUKEI" & strT2))
    End Sub

    <Fact>
    Public Sub 移動平均原価は一行に書いて送信商品に載せる()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM", "'ITEM'")
        subSyohn(obj, 1, 2, 100, "NM", "'ITEM'")
        obj.mintKaisya = 1
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The arguments are store, code and the moving average cost, and the company comes from
        ' mintKaisya.
        Assert.True(obj.Fnc移動平均原価_設定(2, 100, 87.65D))
        obj.mtrnOracle.Commit()

        Assert.Equal(87.65D, fncDec(obj, "SELECT IDKIN FROM SYOHN WHERE TENPO = 2"))
        Assert.Null(fncValue(obj, "SELECT IDKIN FROM SYOHN WHERE TENPO = 1 AND IDKIN IS NOT NULL"))
        ' The same value is also queued in SSYOHN, as exactly one row for store 2.
        Assert.Equal(87.65D, fncDec(obj, "SELECT IDKIN FROM SSYOHN WHERE KAISYA = 1 AND TENPO = 2 AND CD = 100"))
        Assert.Equal(1D, fncDec(obj, "SELECT COUNT(*) FROM SSYOHN"))
    End Sub

End Class
