''' <summary>
''' Checks the report lists of mclsSYOHN against the three SYOHN rows fncData inserts: which codes
''' each range, flag or caller fragment keeps, that full ranges keep every row, the zero-cost
''' purchase lines joined from SITZM, and False on a closed connection. Each list fills the
''' DataTable passed in, read back with fncCol.
''' </summary>
Public Class J20_ReportListTests

    ''' <summary>
    ''' Order must match the values in fncData.
    ''' </summary>
    Private Const C_COLS As String = "BUMON, MAKER, SIIRE, TANABAN, TANTO, CLASS, NM, HINBAN, KDATE, SSDATE, SETDATE, KINKYU, DKIN, DKINS, UKIN, UKINS, ZKOSU, OPEN1"

    ' Code 100 at store 1 (no cost), codes 200 (no price, no stock) and 300 (one cost 0, department
    ' 99 without a BUMON row) at store 2.
    Private Function fncData() As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, C_COLS, "10, 5, 7, 11, 9, 1, 'A', 'H1', 0, 20240101, 20240105, 1, 0, 0, 100, 100, 3, '12'")
        subSyohn(obj, 1, 2, 200, C_COLS, "20, 6, 8, 22, 8, 2, 'B', 'H2', 20240201, 20240301, 20240110, 0, 50, 50, 0, 0, 0, 'X1'")
        subSyohn(obj, 1, 2, 300, C_COLS, "99, 5, 7, 33, 9, 1, 'C', 'H3', 20231201, 20240101, 20240301, 1, 0, 30, 200, 200, 5, '12'")
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, GRUP) VALUES (1, 10, 1), (1, 20, 2)")
        obj.mintKaisya = 1
        Return obj
    End Function

    <Fact>
    Public Sub 帳票の一覧を全条件で得る()
        Dim obj As mclsSYOHN = fncData()
        Dim dt As New DataTable

        ' Full ranges keep 300 though department 99 has no BUMON row; TANA carries TANABAN.
        Assert.True(obj.Fnc棚卸記入表(dt, 0, 99999, 0, 9999, 0, 9999, 0, 999999, 0, 999999999, 0, 99999999, 0, 9999999999999))
        Assert.Equal("100,200,300", fncCol(dt, "SYOHN"))
        Assert.Equal("11,22,33", fncCol(dt, "TANA"))

        ' Not settled: KDATE 0 or on/after the date.
        Assert.True(obj.Fnc未決済所得(dt, 20240101, 0, 99999, 0, 9999999999999, 0, 9999))
        Assert.Equal("100,200", fncCol(dt, "SYOHN"))
        Assert.True(obj.Fnc未決済所得_1(dt, 20240101, 0, 99999, 0, 9999999999999, 0, 9999))
        Assert.Equal("0,20240201", fncCol(dt, "KDATE"))
        ' KDATE 0 and SSDATE up to the date.
        Assert.True(obj.Fnc未決済所得_2(dt, 20240101, 0, 99999, 0, 9999999999999, 0, 9999))
        Assert.Equal("100", fncCol(dt, "SYOHN"))

        ' The date pair is SETDATE: 300's 20240301 falls outside January.
        Assert.True(obj.Fnc緊急登録_Get(dt, 0, 99999, 20240101, 20240131, 0, 9999, 0, 999999, ""))
        Assert.Equal("100,200", fncCol(dt, "CD", "CD"))

        ' 100 and 300 have DKIN 0, 200 has UKIN 0.
        Assert.True(obj.Fnc原価０売価０_Get(dt, True, True, 0, 99999, 0, 9999, 0, 999999, 0, 999999999))
        Assert.Equal("100,200,300", fncCol(dt, "CD"))

        Assert.True(obj.Fnc商品速報在庫取得(dt, False, True, "", 0, 99999, 0, 9999, 0, 9999, 0, 999999, 0, 999999999, 0, 9999999999999))
        Assert.Equal("100,200,300", fncCol(dt, "CD"))
        ' BUNRI is the department's group, 0 for 300 without a BUMON row.
        Assert.Equal("1,2,0", fncCol(dt, "BUNRI"))
        Assert.True(obj.Fnc商品速報在庫取得_CLASS(dt, False, True, "", 0, 99999, 0, 9999, 0, 9999, 0, 999999, 0, 999999999, 0, 9999999999999, 0, 9999))
        Assert.Equal("100,200,300", fncCol(dt, "CD"))

        ' Stock above 0 of one maker at one store, or in ranges.
        Assert.True(obj.FncFollow_Data_Get(dt, 2, 5))
        ' Store 2 and maker 5: 200 has maker 6 and no stock.
        Assert.Equal("H3", fncCol(dt, "HINBAN"))
        Assert.True(obj.FncFollow_Data_Get_H7662DK(dt, 1, 2, 5, 6))
        Assert.Equal("H1,H3", fncCol(dt, "HINBAN", "TENPO"))

        ' One row per store and numeric OPEN1.
        Assert.True(obj.Fnc店舗規格商品_DataTable_Get(dt))
        Assert.Equal("1,2", fncCol(dt, "TENPO"))
        Assert.Equal("12,12", fncCol(dt, "KIKAKU"))
        Assert.Equal("100,300", fncCol(dt, "CD"))
    End Sub

    <Fact>
    Public Sub 原価０の商品と期間内の仕入明細()
        Dim obj As mclsSYOHN = fncData()
        Dim dt As New DataTable
        ' Lines of code 100: two in January, one before it, one deleted; one of company 2 for 300.
        fncExec(obj, "INSERT INTO SITZM (KAISYA, S_DATE, SEQ, DENP, GYO, JAN, SIIRE, DKIN, DELDATE) VALUES " &
                     "(1, 20240110, 1, 500, 1, 100, 7, 10, 0), (1, 20240120, 2, 501, 2, 100, 7, 20, 0), " &
                     "(1, 20231231, 3, 502, 1, 100, 7, 30, 0), (1, 20240115, 4, 503, 1, 100, 7, 40, 20240116), " &
                     "(2, 20240110, 5, 504, 1, 300, 7, 50, 0)")

        ' Zero-cost 100 and 300 appear; 100 lists its live January lines newest first with each
        ' line's DKIN, while 300's only line is company 2's, so 300 comes once with zeros and its
        ' own name in SNM.
        Assert.True(obj.Fnc原価０仕入明細_Get(dt, 0, 99999, 0, 9999, 20240101, 20240131))
        Assert.Equal("100,100,300", fncCol(dt, "JAN"))
        Assert.Equal("20240120,20240110,0", fncCol(dt, "SDATE"))
        Assert.Equal("501,500,0", fncCol(dt, "DENP"))
        Assert.Equal("20,10,0", fncCol(dt, "DKIN"))
        Assert.Equal("C", CStr(dt.Rows(2)("SNM")))

        ' Store 1 in February: 100 has no line there yet still gets one row with SDATE 0.
        Assert.True(obj.Fnc原価０仕入明細_Get(dt, 1, 1, 0, 9999, 20240201, 20240229))
        Assert.Equal("100", fncCol(dt, "JAN"))
        Assert.Equal("0", fncCol(dt, "SDATE"))
    End Sub

    <Fact>
    Public Sub 範囲と全範囲_フラグの有無()
        Dim obj As mclsSYOHN = fncData()
        Dim dt As New DataTable

        ' A group range drops the department without a BUMON row; one value or BETWEEN.
        Assert.True(obj.Fnc棚卸記入表(dt, 0, 99999, 1, 1, 0, 9999, 0, 999999, 0, 999999999, 0, 99999999, 0, 9999999999999))
        Assert.Equal("100", fncCol(dt, "SYOHN"))
        Assert.True(obj.Fnc棚卸記入表(dt, 0, 99999, 1, 2, 0, 9999, 0, 999999, 0, 999999999, 0, 99999999, 0, 9999999999999))
        Assert.Equal("100,200", fncCol(dt, "SYOHN"))
        ' The TANTO pair 9 to 9 drops 200, whose TANTO is 8.
        Assert.True(obj.Fnc未決済所得(dt, 20240101, 0, 99999, 9, 9, 0, 9999))
        Assert.Equal("100", fncCol(dt, "SYOHN"))

        ' Cost 0, price 0, or either.
        Assert.True(obj.Fnc原価０売価０_Get(dt, True, False, 0, 99999, 0, 9999, 0, 999999, 0, 999999999))
        ' 300 counts as zero cost with DKIN 0 though DKINS is 30.
        Assert.Equal("100,300", fncCol(dt, "CD"))
        Assert.True(obj.Fnc原価０売価０_Get(dt, False, True, 0, 99999, 0, 9999, 0, 999999, 0, 999999999))
        Assert.Equal("200", fncCol(dt, "CD"))
        ' Store 2 and maker 5 leave 300.
        Assert.True(obj.Fnc原価０売価０_Get(dt, True, True, 2, 2, 0, 9999, 0, 999999, 5, 5))
        Assert.Equal("300", fncCol(dt, "CD"))

        ' Stock 0 left out; stores as a condition text; a class range.
        Assert.True(obj.Fnc商品速報在庫取得(dt, False, False, "", 0, 99999, 0, 9999, 0, 9999, 0, 999999, 0, 999999999, 0, 9999999999999))
        Assert.Equal("100,300", fncCol(dt, "CD"))
        ' With the first flag on, ' IN (2, 3)' picks the stores and the 1 to 1 pair does not
        ' exclude store 2.
        Assert.True(obj.Fnc商品速報在庫取得(dt, True, True, " IN (2, 3)", 1, 1, 0, 9999, 0, 9999, 0, 999999, 0, 999999999, 0, 9999999999999))
        Assert.Equal("200,300", fncCol(dt, "CD"))
        ' The last pair ranges CLASS; 200's is 2.
        Assert.True(obj.Fnc商品速報在庫取得_CLASS(dt, False, True, "", 0, 99999, 0, 9999, 0, 9999, 0, 999999, 0, 999999999, 0, 9999999999999, 1, 1))
        Assert.Equal("100,300", fncCol(dt, "CD"))

        ' The caller's extra condition.
        Assert.True(obj.Fnc緊急登録_Get(dt, 0, 99999, 20240101, 20240131, 0, 9999, 0, 999999, " AND KINKYU = 1"))
        Assert.Equal("100", fncCol(dt, "CD"))
    End Sub

    <Fact>
    Public Sub 接続が切れていればFalse()
        Dim obj As mclsSYOHN = fncData()
        obj.mcnnMate.Close()
        ' A closed connection gives False rather than an exception.
        Assert.False(obj.FncFollow_Data_Get(New DataTable, 2, 5))
    End Sub

End Class
