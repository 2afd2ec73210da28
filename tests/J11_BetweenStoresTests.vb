''' <summary>
''' Tests of the between-store members of mclsSYOHN. The SQL builders sub店間コピー_SQL, sub店間コピー_SQL_1
''' and sub店間マージ_SQL fill a ByRef string, and subRun executes it through FncSQL_write_Exec_No in its
''' own transaction. The selectors Fnc店間移動対象_Get and _Get2 fill a DataTable. For the merge, _Get2
''' returns the WHERE text that is passed on to sub店間マージ_SQL, which runs after PrepareColumNameSyohn
''' has returned 0. Dates the copies should stamp are compared with mstrToday.
''' </summary>
Public Class J11_BetweenStoresTests

    ''' <summary>
    ''' Taken as yyyyMMdd when the test class instance is built, to match the SETDATE the built
    ''' statements are expected to write.
    ''' </summary>
    Private ReadOnly mstrToday As String = Format(Now, "yyyyMMdd")

    ' Runs built SQL as a caller does: in its own transaction, through FncSQL_write_Exec_No.
    Private Sub subRun(obj As mclsSYOHN, strSQL As String)
        ' mtrnOracle must be set before FncSQL_write_Exec_No runs, and the commit happens only
        ' after its True is asserted.
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        Assert.True(obj.FncSQL_write_Exec_No(strSQL))
        obj.mtrnOracle.Commit()
    End Sub

    <Fact>
    Public Sub 店間コピーは元店舗の商品を日付と在庫を改めて写す()
        Dim obj As mclsSYOHN = fncConnect()
        ' Source store 1 holds CD 100 with dates, stock 5, KINKYU 1 and KDATE. CD 200 and store
        ' 3's CD 100 must not be copied.
        subSyohn(obj, 1, 1, 100, "NM, UDATE, SETDATE, ZKOSU, KINKYU, KDATE", "'A', 20200101, 20200101, 5, 1, 20200102")
        subSyohn(obj, 1, 1, 200, "NM", "'B'")
        subSyohn(obj, 1, 3, 100, "NM", "'C'")
        obj.mintKaisya = 1 : obj.mintTenpo_S = 1 : obj.mintTenpo = 2 : obj.mlngCd = 100
        Dim strSQL As String = ""
        obj.sub店間コピー_SQL(strSQL)
        subRun(obj, strSQL)
        ' Only CD 100 lands in store 2. NM, KINKYU and KDATE are kept, UDATE and DELDATE become 0,
        ' SETDATE becomes today and ZKOSU is reset to 0.
        Assert.Equal(1, CInt(fncValue(obj, "SELECT COUNT(*) FROM SYOHN WHERE TENPO = 2")))
        Assert.Equal("100/A/0/" & mstrToday & "/0/0/1/20200102",
                     fncValue(obj, "SELECT CD||'/'||NM||'/'||UDATE||'/'||SETDATE||'/'||DELDATE||'/'||ZKOSU||'/'||KINKYU||'/'||KDATE FROM SYOHN WHERE TENPO = 2"))
    End Sub

    <Fact>
    Public Sub 店間コピー_1は緊急区分を与え元店舗0ならどれか一店から写す()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM, ZKOSU, KINKYU, KDATE", "'A', 5, 1, 20200102")
        subSyohn(obj, 1, 3, 100, "NM", "'C'")
        ' Source store 0 lets the copy come from any store holding the code, and both stores 1 and
        ' 3 do, so NM is not asserted here.
        obj.mintKaisya = 1 : obj.mintTenpo_S = 0 : obj.mintTenpo = 2 : obj.mlngCd = 100 : obj.mintKinkyu = 7
        Dim strSQL As String = ""
        obj.sub店間コピー_SQL_1(strSQL)
        subRun(obj, strSQL)
        ' Whichever source is used, KINKYU takes mintKinkyu 7, while ZKOSU and KDATE become 0 and
        ' SETDATE today.
        Assert.Equal("1/" & mstrToday & "/0/7/0", fncValue(obj, "SELECT COUNT(*)||'/'||MAX(SETDATE)||'/'||MAX(ZKOSU)||'/'||MAX(KINKYU)||'/'||MAX(KDATE) FROM SYOHN WHERE TENPO = 2"))
        obj.mintTenpo_S = 3 : obj.mintTenpo = 4
        ' The builder overwrites the strSQL it is handed, and with source store 3 the copy's NM is
        ' "C".
        obj.sub店間コピー_SQL_1(strSQL)
        subRun(obj, strSQL)
        Assert.Equal("C", fncValue(obj, "SELECT NM FROM SYOHN WHERE TENPO = 4"))
    End Sub

    <Fact>
    Public Sub 店間移動対象は店舗の生きた商品を部門仕入先メーカーの範囲で並べる()
        Dim obj As mclsSYOHN = fncConnect()
        ' The rows are inserted as 300, 100, 200, so the expected "100,200,300" shows ordering by
        ' CD. CD 400 (given a DELDATE), store 2's CD 500 and company 2's CD 600 are all excluded.
        subSyohn(obj, 1, 1, 300, "BUMON, SIIRE, MAKER", "30, 3000, 9")
        subSyohn(obj, 1, 1, 100, "BUMON, SIIRE, MAKER, SIIRE1, SIIRE2", "10, 1000, 7, 2, 3")
        subSyohn(obj, 1, 1, 200, "BUMON, SIIRE, MAKER", "20, 2000, 8")
        subSyohn(obj, 1, 1, 400, "BUMON, SIIRE, MAKER", "10, 1000, 7")
        fncExec(obj, "UPDATE SYOHN SET DELDATE = 20200101 WHERE CD = 400")
        subSyohn(obj, 1, 2, 500, "BUMON, SIIRE, MAKER", "10, 1000, 7")
        subSyohn(obj, 2, 1, 600, "BUMON, SIIRE, MAKER", "10, 1000, 7")
        obj.mintKaisya = 1
        Dim dtb As New DataTable
        Dim fncCodes = Function(intB1 As Integer, intB2 As Integer, intS1 As Integer, intS2 As Integer, intM1 As Integer, intM2 As Integer) As String
                           Assert.True(obj.Fnc店間移動対象_Get(dtb, 1, intB1, intB2, intS1, intS2, intM1, intM2))
                           Return String.Join(",", dtb.Rows.Cast(Of DataRow).Select(Function(r) r("CD").ToString()))
                       End Function
        Assert.Equal("100,200,300", fncCodes(0, 9999, 0, 999999, 0, 999999999))
        ' SIIRE1 of the result carries the product's SIIRE 1000, while SIIRE2 and SIIRE3 carry its
        ' SIIRE1 and SIIRE2 columns.
        Assert.Equal("1000/2/3", dtb.Rows(0)("SIIRE1") & "/" & dtb.Rows(0)("SIIRE2") & "/" & dtb.Rows(0)("SIIRE3"))
        ' All bounds are inclusive: BUMON 20..30 keeps 200 and 300, SIIRE 2000..2000 keeps 200,
        ' and MAKER 7..8 keeps 100 and 200.
        Assert.Equal("200,300", fncCodes(20, 30, 0, 999999, 0, 999999999))
        Assert.Equal("200", fncCodes(0, 9999, 2000, 2000, 0, 999999999))
        Assert.Equal("100,200", fncCodes(0, 9999, 0, 999999, 7, 8))
    End Sub

    <Fact>
    Public Sub 店間マージは対象商品を店舗ごとに加え既にある商品は更新する()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM, BUMON, SETDATE, UDATE, ZKOSU", "'新A', 10, 20200101, 20200101, 5")
        subSyohn(obj, 1, 1, 200, "NM, BUMON, SETDATE, ZKOSU", "'新B', 10, 20200101, 0")
        subSyohn(obj, 1, 1, 300, "NM, BUMON", "'外', 20")
        subSyohn(obj, 1, 2, 100, "NM, BUMON, SETDATE, UDATE", "'旧A', 10, 20190101, 20190101")
        obj.mintKaisya = 1
        Dim dtb As New DataTable, strWhere As String = ""
        ' BUMON 10..10 selects CD 100 and 200 of store 1, excluding 300 in department 20, and
        ' strWhere comes back filled for the merge.
        Assert.True(obj.Fnc店間移動対象_Get2(dtb, 1, 10, 10, 0, 999999, 0, 999999999, strWhere))
        Assert.Equal(2, dtb.Rows.Count)
        Assert.Equal(0, obj.PrepareColumNameSyohn())
        ' Store 2 already holds CD 100, so it is updated there; store 3 holds nothing, so both
        ' codes are inserted.
        For Each intTenpo As Integer In {2, 3}
            obj.mintTenpo = intTenpo
            Dim strSQL As String = ""
            obj.sub店間マージ_SQL(strSQL, strWhere)
            subRun(obj, strSQL)
        Next
        Const C_ROW As String = "SELECT NM||'/'||SETDATE||'/'||UDATE||'/'||DELDATE||'/'||ZKOSU FROM SYOHN WHERE "
        ' The updated row keeps its own SETDATE 20190101 but takes the new NM and ZKOSU with UDATE
        ' 0, while inserted rows get today's SETDATE.
        Assert.Equal("新A/20190101/0/0/5", fncValue(obj, C_ROW & "TENPO = 2 AND CD = 100"))
        Assert.Equal("新B/" & mstrToday & "/0/0/0", fncValue(obj, C_ROW & "TENPO = 2 AND CD = 200"))
        Assert.Equal("新A/" & mstrToday & "/0/0/5", fncValue(obj, C_ROW & "TENPO = 3 AND CD = 100"))
        ' Codes 100 and 200 in each of the two stores, and no others.
        Assert.Equal("4/600", fncValue(obj, "SELECT COUNT(*)||'/'||SUM(CD) FROM SYOHN WHERE TENPO IN (2, 3)"))
    End Sub

End Class
