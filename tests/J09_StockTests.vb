''' <summary>
''' Stock tests. Each test seeds SYOHN rows with ZKOSU, ZDKEI and ZUKEI, sets the object's key
''' fields and calls one stock function. It then checks the object's mdec fields, a filled DataTable
''' or the rows written. Read functions zero the stock fields when no row is found. Write functions
''' run under an mtrnOracle that the test opens. A mintTenpo of 0 or a store lock changes which
''' store rows are read.
''' </summary>
Public Class J09_StockTests

    ' The row a caller hands to Fnc商品在庫_設定.
    Private Function fncRow(intTenpo As Integer, lngCd As Long, blnFlag As Boolean, decZKOSU As Decimal, decZDKEI As Decimal, decZUKEI As Decimal) As DataRow
        ' The columns are untyped Object, so the values reach the function as boxed values of the
        ' parameter types.
        Dim dtb As New DataTable
        For Each strCol As String In {"TENPO", "CD", "FLAG", "ZKOSU", "ZDKEI", "ZUKEI"}
            dtb.Columns.Add(strCol, GetType(Object))
        Next
        Return dtb.Rows.Add(intTenpo, lngCd, blnFlag, decZKOSU, decZDKEI, decZUKEI)
    End Function

    <Fact>
    Public Sub 在庫取得は一行の在庫を読み無い行なら０にする()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "ZKOSU, ZDKEI, ZUKEI", "3, 30, 45")
        subSyohn(obj, 1, 2, 100, "ZKOSU, ZDKEI, ZUKEI", "2.5, 250, 375")
        obj.mintKaisya = 1
        obj.mintTenpo = 2
        obj.mlngCd = 100
        ' Only the store 2 row is read, giving 2.5, 250 and 375 rather than store 1's stock.
        Assert.True(obj.Fnc在庫取得())
        Assert.Equal({2.5D, 250D, 375D}, {obj.mdecZKOSU, obj.mdecZDKEI, obj.mdecZUKEI})

        obj.mintTenpo = 3
        ' Store 3 has no row, so the function returns False and zeroes all three fields.
        Assert.False(obj.Fnc在庫取得())
        Assert.Equal({0D, 0D, 0D}, {obj.mdecZKOSU, obj.mdecZDKEI, obj.mdecZUKEI})
    End Sub

    <Fact>
    Public Sub 在庫取得_選択は条件ごとに合計し０と空白は全部()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "HINBAN, COLONO, SIZENO, ZKOSU, ZDKEI, ZUKEI"
        subSyohn(obj, 1, 1, 1, strCols, "'A''B', 1, 1, 1, 10, 100")
        subSyohn(obj, 1, 1, 2, strCols, "'A''B', 2, 1, 2, 20, 200")
        subSyohn(obj, 1, 2, 3, strCols, "'A''B', 1, 2, 4, 40, 400")
        subSyohn(obj, 1, 2, 4, strCols, "'C', 1, 1, 8, 80, 800")
        subSyohn(obj, 2, 1, 5, strCols, "'A''B', 1, 1, 16, 160, 1600")
        obj.mintKaisya = 1
        ' A blank HINBAN matches every product, and with no store set all of company 1 is summed:
        ' 1 + 2 + 4 + 8 = 15, 10 + 20 + 40 + 80 = 150, and 1500. Company 2's 16 is left out.
        obj.mstrHINBAN = " "
        Assert.True(obj.Fnc在庫取得_選択())
        Assert.Equal({15D, 150D, 1500D}, {obj.mdecZKOSU, obj.mdecZDKEI, obj.mdecZUKEI})

        obj.mintTenpo = 2
        Assert.True(obj.Fnc在庫取得_選択())
        ' Store 2 alone sums to 4 + 8 = 12.
        Assert.Equal(12D, obj.mdecZKOSU)
        obj.mintTenpo = 0
        obj.mstrHINBAN = "A'B "
        Assert.True(obj.Fnc在庫取得_選択())
        ' The trailing space does not prevent a match, and the quote is matched literally, so the
        ' three A'B rows give 1 + 2 + 4 = 7.
        Assert.Equal(7D, obj.mdecZKOSU)
        obj.mintCOLONO = 1
        Assert.True(obj.Fnc在庫取得_選択())
        ' Colour 1 keeps codes 1 and 3, giving 1 + 4 = 5. Adding size 1 then leaves only code 1.
        Assert.Equal(5D, obj.mdecZKOSU)
        obj.mintSIZENO = 1
        Assert.True(obj.Fnc在庫取得_選択())
        Assert.Equal(1D, obj.mdecZKOSU)

        obj.mstrHINBAN = "X"
        ' No product matches X, yet the call still returns True with all three sums at zero.
        Assert.True(obj.Fnc在庫取得_選択())
        Assert.Equal({0D, 0D, 0D}, {obj.mdecZKOSU, obj.mdecZDKEI, obj.mdecZUKEI})
    End Sub

    <Fact>
    Public Sub 在庫差分追加は一行の在庫に差分を足す()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "ZKOSU, ZDKEI, ZUKEI", "10, 1000, 1500")
        subSyohn(obj, 1, 2, 100, "ZKOSU, ZDKEI, ZUKEI", "10, 1000, 1500")
        obj.mintKaisya = 1
        obj.mintTenpo = 1
        obj.mlngCd = 100
        obj.mdecZKOSU_Sa = 2.5D
        obj.mdecZDKEI_Sa = 250D
        obj.mdecZUKEI_sa = -300D
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The _Sa fields are added to the stored values: 10 + 2.5 = 12.5, 1000 + 250 = 1250 and
        ' 1500 − 300 = 1200. Only store 1 changes.
        Assert.True(obj.Fnc在庫差分追加())
        obj.mtrnOracle.Commit()

        Assert.Equal(12.5D, fncDec(obj, "SELECT ZKOSU FROM SYOHN WHERE TENPO = 1"))
        Assert.Equal(1250D, fncDec(obj, "SELECT ZDKEI FROM SYOHN WHERE TENPO = 1"))
        Assert.Equal(1200D, fncDec(obj, "SELECT ZUKEI FROM SYOHN WHERE TENPO = 1"))
        Assert.Equal(10D, fncDec(obj, "SELECT ZKOSU FROM SYOHN WHERE TENPO = 2"))
    End Sub

    <Fact>
    Public Sub 在庫取得_ALLは商品の全店を店名付きで並べる()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 0, 100, "ZKOSU", "2")
        subSyohn(obj, 1, 1, 100, "ZKOSU", "3")
        subSyohn(obj, 1, 9, 100, "ZKOSU", "4.5")
        subSyohn(obj, 1, 1, 200, "ZKOSU", "5")
        fncExec(obj, "INSERT INTO TENPO (KAISYA, CD, NM) VALUES (1, 1, 'HONTEN')")
        fncExec(obj, "INSERT INTO TENPO (KAISYA, CD, NM) VALUES (2, 9, 'OTHER')")
        obj.mintKaisya = 1
        obj.mlngCd = 100
        Dim dtb As New DataTable
        ' One row is returned for each store holding code 100 in company 1, and code 200 is left
        ' out.
        Assert.True(obj.Fnc在庫取得_ALL(dtb))

        ' Stores 0, 1 and 9 all appear, so stores without a matching TENPO name are kept. Store
        ' 9's name belongs to company 2 and is not used.
        Dim rows = dtb.Select("", "TENPO")
        Assert.Equal(3, rows.Length)
        Assert.Equal({0D, 1D, 9D}, {rows(0)("TENPO"), rows(1)("TENPO"), rows(2)("TENPO")})
        ' NVL(B.NM, 0) is text, as B.NM is, though the first row's name is missing.
        Assert.Equal({"0", "HONTEN", "0"}, {rows(0)("TENPONM"), rows(1)("TENPONM"), rows(2)("TENPONM")})
        Assert.Equal({2D, 3D, 4.5D}, {rows(0)("ZKOSU"), rows(1)("ZKOSU"), rows(2)("ZKOSU")})
    End Sub

    <Fact>
    Public Sub 商品在庫_設定は旗で在庫を書くか生きた行を新しい店に複写して送る()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM, UKIN, ZKOSU", "'ITEM', 198.5, 7")
        subSyohn(obj, 1, 2, 100, "NM, UKIN, ZKOSU", "'ITEM', 198.5, 7")
        obj.mintKaisya = 1
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' FLAG True overwrites the three stock values of the existing store 2 row and queues
        ' nothing in SSYOHN.
        Assert.True(obj.Fnc商品在庫_設定(fncRow(2, 100, True, 4.5D, 450D, 893.25D)))
        obj.mtrnOracle.Commit()
        Assert.Equal(4.5D, fncDec(obj, "SELECT ZKOSU FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(450D, fncDec(obj, "SELECT ZDKEI FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(893.25D, fncDec(obj, "SELECT ZUKEI FROM SYOHN WHERE TENPO = 2"))
        Assert.Equal(7D, fncDec(obj, "SELECT ZKOSU FROM SYOHN WHERE TENPO = 1"))
        Assert.Equal(0D, fncDec(obj, "SELECT COUNT(*) FROM SSYOHN"))

        ' Store 1 is now deleted and renamed, so a copy must come from the live store 2 row, as
        ' the name ITEM below shows.
        fncExec(obj, "UPDATE SYOHN SET DELDATE = 20200101, NM = 'OLD' WHERE TENPO = 1")
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' FLAG False for store 5, which has no row, copies the product into store 5 with the row's
        ' stock.
        Assert.True(obj.Fnc商品在庫_設定(fncRow(5, 100, False, 6, 600, 1191)))
        obj.mtrnOracle.Commit()
        Dim strT5 As String = " FROM SYOHN WHERE KAISYA = 1 AND TENPO = 5 AND CD = 100"
        Assert.Equal("ITEM", fncValue(obj, "SELECT NM" & strT5))
        Assert.Equal(198.5D, fncDec(obj, "SELECT UKIN" & strT5))
        Assert.Equal(6D, fncDec(obj, "SELECT ZKOSU" & strT5))
        ' The copy starts with DELDATE 0, KINKYU is expected to be 5, and one SSYOHN row carries
        ' the new stock.
        Assert.Equal(0D, fncDec(obj, "SELECT DELDATE" & strT5))
        Assert.Equal(5D, fncDec(obj, "SELECT KINKYU" & strT5))
        Assert.Equal(6D, fncDec(obj, "SELECT ZKOSU FROM SSYOHN WHERE KAISYA = 1 AND TENPO = 5 AND CD = 100"))
        Assert.Equal(1D, fncDec(obj, "SELECT COUNT(*) FROM SSYOHN"))
    End Sub

    <Fact>
    Public Sub 品番在庫取得はメーカー品番の在庫を店サイズ色ごとに合計する()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "MAKER, HINBAN, SIZENO, COLONO, ZKOSU, ZDKEI, ZUKEI"
        subSyohn(obj, 1, 1, 1, strCols, "7, 'H1', 1, 1, 4, 40, 80")
        subSyohn(obj, 1, 1, 2, strCols, "7, 'H1', 1, 1, 6, 60, 120")
        subSyohn(obj, 1, 1, 3, strCols, "7, 'H1', 2, 1, 1, 10, 20")
        subSyohn(obj, 1, 2, 1, strCols, "7, 'H1', 1, 1, 2, 20, 40")
        subSyohn(obj, 1, 1, 4, strCols, "8, 'H1', 1, 1, 100, 0, 0")
        subSyohn(obj, 1, 1, 5, strCols, "7, 'H2', 1, 1, 100, 0, 0")
        subSyohn(obj, 2, 1, 1, strCols, "7, 'H1', 1, 1, 100, 0, 0")
        obj.mintKaisya = 1
        Dim dtb As New DataTable
        ' The arguments are the maker and the item number, and the company comes from mintKaisya.
        Assert.True(obj.Fnc品番在庫取得(dtb, 7, "H1"))

        Dim rows = dtb.Select("", "TENPO, SIZENO")
        ' Rows for maker 8, item H2 and company 2 are excluded, leaving three groups.
        Assert.Equal(3, rows.Length)
        ' The columns are TENPO, SIZENO, COLONO and the three sums. Codes 1 and 2 share store 1,
        ' size 1 and colour 1, giving 4 + 6 = 10, 40 + 60 = 100 and 80 + 120 = 200.
        Assert.Equal(New Object() {1D, 1D, 1D, 10D, 100D, 200D}, rows(0).ItemArray)
        Assert.Equal(New Object() {1D, 2D, 1D, 1D, 10D, 20D}, rows(1).ItemArray)
        Assert.Equal(New Object() {2D, 1D, 1D, 2D, 20D, 40D}, rows(2).ItemArray)
    End Sub

    <Fact>
    Public Sub 在庫売価原価取得は店の売価原価と仕入先の項目を読む()
        Dim obj As mclsSYOHN = fncConnect()
        Dim strCols As String = "ZKOSU, UKIN, UKINS, DKIN, DKINS, SIIRE, HINBAN, COLONO, HINBAN_N, COLOR_N"
        subSyohn(obj, 1, 0, 100, strCols, "1, 100, 90, 50, 45, 30, 'H0', 1, 11, 12")
        subSyohn(obj, 1, 1, 100, strCols, "3, 198.5, 180, 99.25, 90, 30, 'H1', 2, 21, 22")
        subSyohn(obj, 1, 2, 100, strCols, "5, 300, 270, 150, 135, 31, 'H2', 3, 31, 32")
        fncExec(obj, "INSERT INTO SIIRE (KAISYA, CD, SOUGAKU, TAXKUBN, CYOUAI) VALUES (1, 30, 1, 2, 3)")
        obj.mintKaisya = 1
        obj.mintTenpo = 1
        obj.mlngCd = 100
        ' Store 1's prices, item number and colour are read. KIKAKCD1 to 3 take supplier 30's
        ' SOUGAKU, TAXKUBN and CYOUAI, which are 1, 2 and 3.
        Assert.True(obj.Fnc在庫売価原価取得())
        Assert.Equal({3D, 1D}, {obj.mdecZKOSU, CDec(obj.mintTenpo)})
        With obj.mudtSYOHN(0)
            Assert.Equal({198.5D, 180D, 99.25D, 90D}, {.mdecUKIN, .mdecUKINS, .mdecDKIN, .mdecDKINS})
            Assert.Equal("H1", .mstrHINBAN)
            Assert.Equal({30, 2, 1, 2, 3}, {.mintSIIRE, .mintCOLONO, .mintKIKAKCD1, .mintKIKAKCD2, .mintKIKAKCD3})
        End With

        obj.mintTenpo = 2
        ' This variant also reads HINBAN_N and COLOR_N. Supplier 31 is not registered, so KIKAKCD1
        ' becomes 0.
        Assert.True(obj.Fnc在庫売価原価取得_F8043SN())
        Assert.Equal({5D, 2D}, {obj.mdecZKOSU, CDec(obj.mintTenpo)})
        With obj.mudtSYOHN(0)
            Assert.Equal({300D, 150D}, {.mdecUKIN, .mdecDKIN})
            Assert.Equal({31, 0, 31, 32}, {.mintSIIRE, .mintKIKAKCD1, .mintHINBAN_N, .mintCOLOR_N})
        End With

        obj.mintTenpo = 2
        obj.mintSyohnTenpoLock = 1
        Assert.True(obj.Fnc在庫売価原価取得_F8043SN())
        ' Store lock 1 reads store 0 and writes 0 back to mintTenpo, giving stock 1 and item H0.
        Assert.Equal({1D, 0D}, {obj.mdecZKOSU, CDec(obj.mintTenpo)})
        Assert.Equal({"H0", "11"}, {obj.mudtSYOHN(0).mstrHINBAN, obj.mudtSYOHN(0).mintHINBAN_N.ToString()})
    End Sub

    <Fact>
    Public Sub 在庫売価原価取得は店の指定がなければ先頭の店を読む()
        Dim obj As mclsSYOHN = fncConnect()
        ' Stored out of store order: store 3 first.
        subSyohn(obj, 1, 3, 100, "ZKOSU, UKIN", "7, 300")
        subSyohn(obj, 1, 1, 100, "ZKOSU, UKIN", "0, 100")
        subSyohn(obj, 1, 2, 100, "ZKOSU, UKIN", "5, 200")
        obj.mintKaisya = 1
        obj.mlngCd = 100
        ' The first store with stock.
        obj.mintTenpo = 0
        Assert.True(obj.Fnc在庫売価原価取得())
        ' Store 1 comes first by number but holds zero stock, so store 2 is read and mintTenpo
        ' becomes 2.
        Assert.Equal({5D, 2D, 200D}, {obj.mdecZKOSU, CDec(obj.mintTenpo), obj.mudtSYOHN(0).mdecUKIN})
        ' The first store, stock or not.
        obj.mintTenpo = 0
        Assert.True(obj.Fnc在庫売価原価取得_F8043SN())
        ' Store 1 is read although its stock is 0, and store 3 is not, even though it was stored
        ' first.
        Assert.Equal({0D, 1D, 100D}, {obj.mdecZKOSU, CDec(obj.mintTenpo), obj.mudtSYOHN(0).mdecUKIN})
    End Sub

End Class
