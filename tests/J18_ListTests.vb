''' <summary>
''' Checks the product lists and counts of mclsSYOHN: department-group and range filters, the
''' 100-row cap, the store lock that reads store 0, the F7023HT, F7022HT, F7021HT and F7017HT lists,
''' the index and code lists, caller-supplied SQL fragments, and False on failed SQL or a closed
''' connection. Each test inserts its own SYOHN rows and sets mintKaisya to 1, so company 2 rows
''' show what the company filter drops.
''' </summary>
Public Class J18_ListTests

    <Fact>
    Public Sub 部門分類の範囲で商品一覧と件数を得る()
        Dim obj As mclsSYOHN = fncConnect()
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, GRUP) VALUES (1, 10, 1)")
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, GRUP) VALUES (1, 20, 2)")
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, GRUP) VALUES (2, 30, 1)")
        subSyohn(obj, 1, 1, 1002, "BUMON", "20")
        subSyohn(obj, 1, 1, 1001, "BUMON, NM", "10, 'A'")
        subSyohn(obj, 1, 1, 1003, "BUMON", "30")              ' 部門 30 は会社 2 にしかない: 数えない
        subSyohn(obj, 1, 2, 1004, "BUMON", "10")
        subSyohn(obj, 2, 1, 2001, "BUMON", "10")
        obj.mintKaisya = 1
        Dim tbl As New DataTable

        ' Store 1, group 0 to 9: department 30 of 1003 has a BUMON row only for company 2, 1004 is
        ' at store 2, and 1001 sorts before 1002.
        Assert.True(obj.FncSQL_DataTable_Get_条件(tbl, 1, 0, 9, 0, 9999))
        Assert.Equal("1001,1002", fncCol(tbl, "CD"))
        ' 1002 has no name set, which trims to empty.
        Assert.Equal("A,", fncCol(tbl, "NM"))
        Assert.True(obj.FncSQL_DataTable_Get_条件_100(tbl, 1, 2, 2, 0, 9999))
        Assert.Equal("1002", fncCol(tbl, "CD"))
        ' The last pair is the department: 10 to 10 counts 1001 alone.
        Assert.Equal(1, obj.FncSyohn_Kosu_Check(1, 0, 9, 10, 10))
        Assert.Equal(0, obj.FncSyohn_Kosu_Check(1, 3, 9, 0, 9999))

        ' 店舗ロック: 渡した店舗でなく店舗 0 を読む。_100 は 100 件まで
        Dim trn = obj.mcnnMate.BeginTransaction()
        For lngCd As Long = 5001 To 5101
            subSyohn(obj, 1, 0, lngCd, "BUMON", "10")
        Next
        trn.Commit()
        obj.mintSyohnTenpoLock = 1
        ' 101 rows, one past the _100 cap; store 2's own 1004 counts only once the lock is off.
        Assert.Equal(101, obj.FncSyohn_Kosu_Check(2, 0, 9, 0, 9999))
        Assert.True(obj.FncSQL_DataTable_Get_条件_100(tbl, 2, 0, 9, 0, 9999))
        Assert.Equal(100, tbl.Rows.Count)
        obj.mintSyohnTenpoLock = 0
        Assert.Equal(1, obj.FncSyohn_Kosu_Check(2, 0, 9, 0, 9999))
    End Sub

    <Fact>
    Public Sub 催事の商品一覧は範囲で絞り全範囲なら絞らない()
        Dim obj As mclsSYOHN = fncConnect()
        Const C_COLS As String = "BUMON, MAKER, SIIRE, KISETU, ITAK, ESDATE, HINBAN, UKIN"
        subSyohn(obj, 1, 1, 3001, C_COLS, "10, 5, 7, 1, 1, 20240110, 'H1', 100.5")
        subSyohn(obj, 1, 3, 3002, C_COLS, "10, 5, 7, 1, 1, 20240110, 'H2', 1")       ' 店舗が外れる
        subSyohn(obj, 1, 1, 3003, C_COLS, "10, 6, 7, 1, 1, 20240110, 'H3', 1")       ' メーカー
        subSyohn(obj, 1, 1, 3004, C_COLS, "20, 5, 7, 1, 1, 20240110, 'H4', 1")       ' 部門
        subSyohn(obj, 1, 1, 3005, C_COLS, "10, 5, 7, 2, 1, 20240110, 'H5', 1")       ' 季節
        subSyohn(obj, 1, 1, 3006, C_COLS, "10, 5, 7, 1, 2, 20240110, 'H6', 1")       ' 委託
        subSyohn(obj, 1, 2, 3007, C_COLS, "10, 5, 7, 1, 1, 20240210, 'H7', 1")       ' 変更日付
        subSyohn(obj, 1, 2, 3008, "KISETU", "1")                                      ' 他は未設定
        subSyohn(obj, 2, 1, 3009, C_COLS, "10, 5, 7, 1, 1, 20240110, 'H9', 1")       ' 別会社
        obj.mintKaisya = 1
        Dim tbl As New DataTable

        ' Stores 1 to 2, maker 5, department 10, season and ITAK 1 and a January ESDATE leave
        ' 3001; every other company 1 row misses one range, and BRAND carries MAKER.
        Assert.True(obj.FncSQL_DataTable_Get_条件_F7023HT(tbl, 1, 2, 5, 5, 10, 10, 1, 1, 1, 1, 20240101, 20240131))
        Assert.Equal("3001", fncCol(tbl, "JAN"))
        Assert.Equal(100.5D, tbl.Rows(0)("UKIN"))
        Assert.Equal("1,5,20240110,1", String.Join(",", tbl.Rows(0)("TENPO"), tbl.Rows(0)("BRAND"), tbl.Rows(0)("ESDATE"), tbl.Rows(0)("ITAK")))
        Assert.True(obj.FncSQL_DataTable_Get_条件_F7023HT(tbl, 0, 99999, 0, 999999, 0, 9999, 0, 9999, 0, 9, 0, 99999999))
        ' Full ranges keep all company 1 rows, even 3008 with only KISETU set; it reads back BRAND
        ' 0, HINBAN a single space and ESDATE 0.
        Assert.Equal(8, tbl.Rows.Count)
        Dim rowN As DataRow = tbl.Select("JAN = 3008")(0)
        Assert.Equal("0, ,0", String.Join(",", rowN("BRAND"), rowN("HINBAN"), rowN("ESDATE")))

        ' 季節 1 つは =、複数は IN
        Assert.True(obj.FncSQL_DataTable_Get_条件_F7022HT(tbl, 1, 2, 10, 10, 5, 5, {1}))
        ' Without ITAK or date ranges, 3006 and 3007 stay.
        Assert.Equal("3001,3006,3007", fncCol(tbl, "JAN", "JAN"))
        Assert.True(obj.FncSQL_DataTable_Get_条件_F7022HT(tbl, 0, 99999, 0, 9999, 0, 999999999, {1, 2}))
        Assert.Equal(8, tbl.Rows.Count)

        ' The one pair ranges SIIRE: seven rows have 7, and 3008, without SIIRE set, joins only
        ' with the full range.
        Assert.True(obj.FncSQL_DataTable_Get_条件_F7021HT(tbl, 7, 7))
        Assert.Equal(7, tbl.Rows.Count)
        Assert.True(obj.FncSQL_DataTable_Get_条件_F7021HT(tbl, 0, 999999))
        Assert.Equal(8, tbl.Rows.Count)

        Assert.True(obj.FncSQL_DataTable_Get_条件_F7017HT(tbl, 5, 5))
        ' Maker 5 at any store, ordered by store, so the last row is 3002 at store 3.
        Assert.Equal("1,1,1,1,2,3", fncCol(tbl, "TENPO"))
        Assert.Equal("H2", tbl.Rows(5)("HINBAN"))
    End Sub

    <Fact>
    Public Sub 商品コードの一覧と呼び手のSQLで表を得る()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 2, 1001, "BUMON, KISETU, ESDATE", "10, 1, 20240110")
        subSyohn(obj, 1, 1, 1001, "BUMON, KISETU, ESDATE, NM", "20, 1, 20240110, 'A'")
        subSyohn(obj, 1, 1, 1002, "BUMON, KISETU, ESDATE", "10, 2, 20240110")
        subSyohn(obj, 1, 1, 1003, "BUMON, KISETU, ESDATE", "10, 1, 20231231")
        fncExec(obj, "UPDATE SYOHN SET DELDATE = 20240301 WHERE CD = 1003")
        subSyohn(obj, 2, 1, 9001)
        obj.mintKaisya = 1
        Dim tbl As New DataTable

        ' 削除済みも含めて店舗、コード順
        Assert.True(obj.fncSQL_DataTable_Index_Get(tbl))
        ' Company 1 only; an unset NM reads back as a single space.
        Assert.Equal("1,1,1,2", fncCol(tbl, "TENPO"))
        Assert.Equal("1001,1002,1003,1001", fncCol(tbl, "CD"))
        Assert.Equal("A", tbl.Rows(0)("NM"))
        Assert.Equal(" ", tbl.Rows(3)("NM"))

        ' 削除されていないコードを一つずつ
        Assert.True(obj.fnc商品_Get_Group_CD(tbl))
        ' 1001 comes once though held at two stores; deleted 1003 and company 2's 9001 stay out.
        Assert.Equal("1001,1002", fncCol(tbl, "CD"))

        ' 呼び手の条件を付ける
        Assert.True(obj.FncSQL_DataTable_Get_条件_2(tbl, "", "", ""))
        ' Empty fragments keep deleted 1003; rows are ordered by store, department, then code.
        Assert.Equal("1:10:1002,1:10:1003,1:20:1001,2:10:1001", String.Join(",", tbl.Rows.Cast(Of DataRow)().Select(Function(r) r("TENPO") & ":" & r("BUMON") & ":" & r("CD"))))
        ' Each fragment starts with ' AND'; 1002 fails KISETU and 1003 fails ESDATE.
        Assert.True(obj.FncSQL_DataTable_Get_条件_2(tbl, " AND TENPO = 1", " AND KISETU = 1", " AND ESDATE >= 20240101"))
        Assert.Equal("1001", fncCol(tbl, "CD"))

        ' mDBTable に読む。誤った SQL なら False で前の行が残り、ログに SQL が出る
        Assert.True(obj.fncSQL_DataTable_EXEC("SELECT CD FROM SYOHN WHERE KAISYA = 2"))
        Assert.Equal("9001", fncCol(obj.mDBTable, "CD"))
        Assert.False(obj.fncSQL_DataTable_EXEC("SELECT NOCOL FROM SYOHN"))
        Assert.Equal("9001", fncCol(obj.mDBTable, "CD"))
        Assert.Contains("SELECT NOCOL FROM SYOHN", IO.File.ReadAllText(IO.Path.ChangeExtension(obj.mobjcommDB.mstrPATH, ".log")))
    End Sub

    <Fact>
    Public Sub 最初の検索が失敗してもFalseを返す()
        Dim obj As mclsSYOHN = fncConnect()
        obj.mintKaisya = 1
        Dim tbl As New DataTable
        Assert.False(obj.FncSQL_DataTable_Get_条件_2(tbl, " AND NOCOL = 1", "", ""))
        ' The connection is lost.
        obj.mcnnMate.Close()
        ' A closed connection gives False from both list methods too.
        Assert.False(obj.FncSQL_DataTable_Get_条件(tbl, 1, 0, 9, 0, 9999))
        Assert.False(obj.FncSQL_DataTable_Get_条件_100(tbl, 1, 0, 9, 0, 9999))
    End Sub

End Class
