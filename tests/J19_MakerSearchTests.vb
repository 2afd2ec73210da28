Public Class J19_MakerSearchTests

    Private Const C_COLS As String = "MAKER, HINBAN, NM, COLOR, SSIZE, COLONO, SIZENO, ITAK, DKIN, UKIN, SSDATE, ESDATE"

    ' Maker 10, part AB-1: code 100 (red, M) at stores 1 and 2, code 200 (blue, L) at store 2.
    ' Code 300 is another part of the same maker.
    Private Function fncData() As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, C_COLS, "10, 'AB-1', 'シャツ', '赤', 'M', 1, 2, 0, 500, 1000, 20240101, 20240101")
        subSyohn(obj, 1, 2, 100, C_COLS, "10, 'AB-1', 'シャツ2', '赤', 'M', 1, 2, 0, 600, 1100, 20230101, 20240201")
        subSyohn(obj, 1, 2, 200, C_COLS, "10, 'AB-1', 'シャツ青', '青', 'L', 5, 0, 1, 700, 1500, 20240301, 20240301")
        subSyohn(obj, 1, 1, 300, C_COLS, "10, 'ZZ', '別品', '赤', 'M', 1, 2, 0, 800, 1600, 20240101, 20240401")
        fncExec(obj, "INSERT INTO SNAME (KAISYA, MAIN, SUB, NM) VALUES (1, 6, 2, 'Mサイズ'), (1, 8, 1, '赤色'), (1, 6, 1, 'サイズ1')")
        obj.mintKaisya = 1
        obj.mintMaker = 10
        obj.mstrHINBAN = "AB-1"
        Return obj
    End Function

    <Fact>
    Public Sub メーカー品番で商品を探し代表商品とカラーサイズを得る()
        Dim obj As mclsSYOHN = fncData()
        Dim dt As New DataTable

        obj.mintTenpo = 1
        Assert.True(obj.Fncメーカー品番検索())
        Assert.Equal(100L, obj.mudtSYOHN(0).mlngCD)
        Assert.Equal("シャツ", obj.mudtSYOHN(0).mstrNM)
        Assert.Equal(1000D, obj.mudtSYOHN(0).mdecUKIN)

        ' Store 0 is every store: one row per code, MAX over its stores.
        obj.mintTenpo = 0
        Assert.True(obj.Fncメーカー品番検索_DataTable_Get(dt))
        dt.DefaultView.Sort = "CD"
        dt = dt.DefaultView.ToTable()
        Assert.Equal("100,200", fncCol(dt, "CD"))
        Assert.Equal("シャツ2,シャツ青", fncCol(dt, "NM"))
        Assert.Equal("600,700", fncCol(dt, "DKIN"))

        ' One row per code at its lowest store; SSDATE the lowest of its stores; names from SNAME
        ' (size MAIN 6, colour MAIN 8), blank for SIZENO 0 and for a colour without a name.
        obj.mstrHINBAN = " AB-1 "
        Assert.True(obj.Fnc品番より代表商品(dt))
        Assert.Equal("100,200", fncCol(dt, "ACD"))
        Assert.Equal("Mサイズ,", fncCol(dt, "ASIZE"))
        Assert.Equal("赤色,", fncCol(dt, "ACOLO"))
        Assert.Equal("買取,その他", fncCol(dt, "AITAK"))
        Assert.Equal("500,700", fncCol(dt, "ADKIN"))
        Assert.Equal("20230101,20240301", fncCol(dt, "ASSDATE"))

        ' Three rows match, but the check answers 1.
        obj.mstrHINBAN = "AB-1"
        Assert.Equal(1, obj.Fnc品番カラーサイズ_Check(False, False))

        ' The newest by ESDATE.
        Assert.True(obj.Fncダケシタ_syohn_Disp(False, False))
        Assert.Equal(200L, obj.mudtSYOHN(0).mlngCD)
        Assert.Equal(1, obj.mudtSYOHN(0).mintITAK)
    End Sub

    <Fact>
    Public Sub 店の指定とロック_カラーとサイズの指定()
        Dim obj As mclsSYOHN = fncData()
        Dim dt As New DataTable

        ' One store.
        obj.mintTenpo = 2
        Assert.True(obj.FncMakerHinban_DataTable_Get1(dt))
        dt.DefaultView.Sort = "CD"
        dt = dt.DefaultView.ToTable()
        Assert.Equal("100,200", fncCol(dt, "CD"))
        Assert.Equal("シャツ2,シャツ青", fncCol(dt, "NM"))
        Assert.Equal("赤,青", fncCol(dt, "COLOR"))
        Assert.Equal("M,L", fncCol(dt, "SSIZE"))
        obj.mintTenpo = 1
        Assert.True(obj.FncMakerHinban_DataTable_Get1(dt))
        Assert.Equal("100", fncCol(dt, "CD"))

        ' The lock keeps store 0 only, whatever store is set.
        obj.mintSyohnTenpoLock = 1
        Assert.True(obj.FncMakerHinban_DataTable_Get1(dt))
        Assert.Equal(0, dt.Rows.Count)
        Assert.Equal(0, obj.Fnc品番カラーサイズ_Check(False, False))
        obj.mintSyohnTenpoLock = 0
        obj.mintTenpo = 99999

        ' Colour and size count only when their flag is on.
        obj.mstrCOLONm = "緑"
        obj.mstrSIZENm = "L"
        Assert.Equal(0, obj.Fnc品番カラーサイズ_Check(True, False))
        Assert.Equal(1, obj.Fnc品番カラーサイズ_Check(False, True))
        obj.mstrCOLONm = "赤"
        Assert.Equal(1, obj.Fnc品番カラーサイズ_Check(True, False))
        Assert.Equal(0, obj.Fnc品番カラーサイズ_Check(True, True))

        Assert.True(obj.Fncダケシタ_syohn_Disp(True, False))
        Assert.Equal("シャツ2", obj.mudtSYOHN(0).mstrNM)
        ' No row: False, and mudtSYOHN(0) keeps what it held.
        Assert.False(obj.Fncダケシタ_syohn_Disp(True, True))
        Assert.Equal("シャツ2", obj.mudtSYOHN(0).mstrNM)

        ' A row without ESDATE comes first, as Oracle sorts NULLs first in a descending order.
        subSyohn(obj, 1, 3, 400, "MAKER, HINBAN, NM", "10, 'AB-1', '日付なし'")
        Assert.True(obj.Fncダケシタ_syohn_Disp(False, False))
        Assert.Equal(400L, obj.mudtSYOHN(0).mlngCD)
    End Sub

End Class
