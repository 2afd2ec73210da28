''' <summary>
''' Checks the report-code methods of mclsSYOHN: setting a code on the company's rows within maker,
''' part, colour and size ranges, clearing codes within store, department, maker and code ranges,
''' and listing the codes in use per store or company-wide. Each test builds a fresh database,
''' inserts SYOHN rows whose CD is 1, 2, 4, 8 or 16 and sets mintKaisya to 1, so a sum of CDs shows
''' which rows a call touched.
''' </summary>
Public Class J17_ReportCodeTests

    ' Sum of the codes (1, 2, 4, 8, 16: each set gives its own sum) of the rows with the report code.
    Private Function fncCds(obj As mclsSYOHN, intRepot As Integer) As Integer
        ' NVL gives 0 when no row has the code.
        Return CInt(fncValue(obj, "SELECT NVL(SUM(CD), 0) FROM SYOHN WHERE REPOT = " & intRepot))
    End Function

    ''' <summary>
    ''' Every call uses the same ranges: maker 10 to 15, part 'A' to 'AZ', number bounds 1 to 2,
    ''' colour RED and size S; only the report code changes.
    ''' </summary>
    Private Function fncSet(obj As mclsSYOHN, intReport As Integer) As Integer
        Return obj.FncReportCode_Set(10, 15, "A", "AZ", 1, 2, "RED", "RED", 1, 2, "S", "S", intReport)
    End Function

    <Fact>
    Public Sub レポートコードを範囲の全店の商品にセットして件数を返す()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "MAKER, HINBAN, COLONO, COLOR, SIZENO, SSIZE"
        subSyohn(obj, 1, 1, 1, strCols, "10, 'A1', 1, 'RED', 1, 'S'")
        subSyohn(obj, 1, 2, 1, strCols, "15, 'AZ', 1, 'RED', 1, 'S'")
        subSyohn(obj, 1, 1, 2, strCols, "20, 'A1', 1, 'RED', 1, 'S'")
        subSyohn(obj, 1, 1, 4, strCols, "10, 'B1', 1, 'RED', 1, 'S'")
        subSyohn(obj, 2, 1, 8, strCols, "10, 'A1', 1, 'RED', 1, 'S'")
        obj.mintKaisya = 1
        ' Only CD 1 at stores 1 and 2 matches: maker 20, part 'B1' (past 'AZ') and company 2 drop
        ' out.
        Assert.Equal(2, fncSet(obj, 7))
        Assert.Equal(2, CInt(fncValue(obj, "SELECT COUNT(*) FROM SYOHN WHERE REPOT = 7 AND CD = 1")))
    End Sub

    <Fact>
    Public Sub 色とサイズは番号か名前で絞り_他の値は絞らない()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "MAKER, HINBAN, COLONO, COLOR, SIZENO, SSIZE"
        subSyohn(obj, 1, 1, 1, strCols, "10, 'A1', 1, 'RED', 1, 'S'")
        subSyohn(obj, 1, 1, 2, strCols, "10, 'A1', 5, 'RED', 1, 'S'")
        subSyohn(obj, 1, 1, 4, strCols, "10, 'A1', 1, 'BLUE', 1, 'S'")
        subSyohn(obj, 1, 1, 8, strCols, "10, 'A1', 1, 'RED', 9, 'S'")
        subSyohn(obj, 1, 1, 16, strCols, "10, 'A1', 1, 'RED', 1, 'L'")
        obj.mintKaisya = 1
        ' By default colour and size match by number, dropping COLONO 5 and SIZENO 9 but keeping
        ' BLUE and L.
        Assert.Equal(3, fncSet(obj, 1))
        Assert.Equal(1 + 4 + 16, fncCds(obj, 1))
        obj.mintColorSelect = 1
        obj.mintSizeSelect = 1
        ' Mode 1 matches by name instead; a fresh code per call keeps fncCds from counting the
        ' earlier call's rows.
        Assert.Equal(3, fncSet(obj, 2))
        Assert.Equal(1 + 2 + 8, fncCds(obj, 2))
        obj.mintColorSelect = 2
        obj.mintSizeSelect = 2
        Assert.Equal(5, fncSet(obj, 3))
    End Sub

    <Fact>
    Public Sub レポートクリアは範囲の商品だけ0にして件数をログに書く()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "BUMON, MAKER, REPOT"
        subSyohn(obj, 1, 1, 1, strCols, "1, 10, 5")
        subSyohn(obj, 1, 2, 1, strCols, "1, 10, 6")
        subSyohn(obj, 1, 3, 1, strCols, "1, 10, 5")
        subSyohn(obj, 1, 1, 2, strCols, "2, 10, 5")
        subSyohn(obj, 1, 1, 4, strCols, "1, 11, 5")
        subSyohn(obj, 1, 1, 8, strCols, "1, 10, 7")
        subSyohn(obj, 2, 1, 16, strCols, "1, 10, 5")
        obj.mintKaisya = 1
        ' Stores 1 to 2, department 1, maker 10 and codes 5 to 6 clear only CD 1 at stores 1 and
        ' 2.
        Assert.True(obj.FncReport_Clear(1, 2, 1, 1, 10, 10, 5, 6))
        Assert.Equal(2, CInt(fncValue(obj, "SELECT COUNT(*) FROM SYOHN WHERE REPOT = 0 AND CD = 1")))
        ' Store 3, department 2, maker 11 and company 2 keep code 5, while code 7 is outside 5 to
        ' 6: 1 + 2 + 4 + 16 = 23.
        Assert.Equal(1 + 2 + 4 + 16, fncCds(obj, 5))
        Assert.Contains("2 件クリアー", IO.File.ReadAllText(IO.Path.ChangeExtension(obj.mobjcommDB.mstrPATH, ".log")))
    End Sub

    <Fact>
    Public Sub 使用中のレポートコードを店舗別と全社で一覧する()
        Dim obj As mclsSYOHN = fncConnect()
        fncExec(obj, "INSERT INTO TENPO (KAISYA, CD) VALUES (1, 1)")
        fncExec(obj, "INSERT INTO TENPO (KAISYA, CD) VALUES (1, 2)")
        fncExec(obj, "INSERT INTO TENPO (KAISYA, CD) VALUES (1, 3)")
        fncExec(obj, "INSERT INTO TENPO (KAISYA, CD) VALUES (2, 1)")
        subSyohn(obj, 1, 1, 1, "REPOT", "5")
        subSyohn(obj, 1, 1, 2, "REPOT", "5")
        subSyohn(obj, 1, 1, 4, "REPOT", "7")
        subSyohn(obj, 1, 2, 1, "REPOT", "5")
        subSyohn(obj, 1, 3, 1, "REPOT", "6")
        subSyohn(obj, 1, 1, 8, "REPOT", "9")
        subSyohn(obj, 2, 1, 1, "REPOT", "8")
        obj.mintKaisya = 1
        Dim dt As New DataTable
        Dim fncRows = Function() String.Join(" ", dt.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & r("REPORT")))
        ' Per store within stores 1 to 2 and codes 1 to 8; store 1's two code-5 rows give one
        ' entry and code 9 is out of range.
        Assert.True(obj.FncReport_DataTable_Get(dt, True, False, 1, 2, 1, 8))
        Assert.Equal("1:5 1:7 2:5", fncRows())
        Assert.True(obj.FncReport_DataTable_Get(dt, False, True, 1, 2, 1, 8))
        ' Company-wide rows carry store 99999 and ignore the store range: code 6 comes from store
        ' 3, while company 2's code 8 stays out.
        Assert.Equal("99999:5 99999:6 99999:7", fncRows())
        Assert.True(obj.FncReport_DataTable_Get(dt, True, True, 1, 3, 6, 9))
        ' Per-store rows come before the company-wide ones, and each call replaces the rows dt
        ' held.
        Assert.Equal("1:7 1:9 3:6 99999:6 99999:7 99999:9", fncRows())
        Assert.False(obj.FncReport_DataTable_Get(dt, False, False, 1, 2, 1, 8))
    End Sub

End Class
