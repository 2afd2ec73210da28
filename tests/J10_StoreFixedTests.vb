''' <summary>
''' Tests of the store-fixed members of mclsSYOHN, run against a SYOHN table seeded with raw
''' INSERTs. Fnc店舗固定_処理 adds a row's three amounts into a store's product or creates it,
''' Fnc店舗固定_Insert adds the mdec*_Sa differences, and Fnc店舗固定_ZeroSyohn_Delete removes empty created
''' rows in a store range. Each test sets the object's key fields and opens mtrnOracle on mcnnMate
''' before calling. It commits before reading back, so every call runs between BeginTransaction and
''' Commit.
''' </summary>
Public Class J10_StoreFixedTests

    Private Sub subRow(obj As mclsSYOHN, intKaisya As Integer, intTenpo As Integer, lngCd As Long, strZ As String, intDelDate As Integer)
        ' strZ is spliced in unquoted as the values of ZKOSU, ZDKEI and ZUKEI, so it must be
        ' exactly three comma-separated numbers such as "3, 30, 45".
        fncExec(obj, "INSERT INTO SYOHN (KAISYA, TENPO, CD, ZKOSU, ZDKEI, ZUKEI, DELDATE) VALUES (" &
                     intKaisya & ", " & intTenpo & ", " & lngCd & ", " & strZ & ", " & intDelDate & ")")
    End Sub

    ' The row a caller hands to Fnc店舗固定_処理.
    Private Function fncRow(intTenpo As Integer, lngCd As Long, decZKOSU As Decimal, decZDKEI As Decimal, decZUKEI As Decimal) As DataRow
        Dim dtb As New DataTable
        ' Each column is typed Object, so Integer, Long, Boolean and Decimal values go in as
        ' given; FLAG is always True in these rows.
        For Each strCol As String In {"TENPO", "CD", "FLAG", "ZKOSU", "ZDKEI", "ZUKEI"}
            dtb.Columns.Add(strCol, GetType(Object))
        Next
        ' Rows.Add returns the new row, which stays attached to this throwaway table while the
        ' member reads it.
        Return dtb.Rows.Add(intTenpo, lngCd, True, decZKOSU, decZDKEI, decZUKEI)
    End Function

    <Fact>
    Public Sub 店舗固定は店の商品に足し込み無ければ印を付けて作る()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 1, 100, "3, 30, 45", 0)
        subRow(obj, 1, 2, 200, "1, 10, 15", 0)
        obj.mintKaisya = 1
        obj.mudtSYOHN(0).mstrPGMID = "F1234"
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Store 1 starts at 3/30/45 and the row adds 5/50/75, giving the 8/80/120 checked below
        ' with DELDATE still 0. Store 2 has no CD 100, so the second call creates it with the
        ' row's values, DELDATE 77777777 and PGMID from mudtSYOHN(0).mstrPGMID.
        Assert.True(obj.Fnc店舗固定_処理(fncRow(1, 100, 5, 50, 75)))
        Assert.True(obj.Fnc店舗固定_処理(fncRow(2, 100, 2.5D, 25, 40)))
        obj.mtrnOracle.Commit()

        Dim strT1 As String = " FROM SYOHN WHERE KAISYA = 1 AND TENPO = 1 AND CD = 100"
        Assert.Equal(8D, fncDec(obj, "SELECT ZKOSU" & strT1))
        Assert.Equal(80D, fncDec(obj, "SELECT ZDKEI" & strT1))
        Assert.Equal(120D, fncDec(obj, "SELECT ZUKEI" & strT1))
        Assert.Equal(0D, fncDec(obj, "SELECT DELDATE" & strT1))
        Dim strT2 As String = " FROM SYOHN WHERE KAISYA = 1 AND TENPO = 2 AND CD = 100"
        Assert.Equal(2.5D, fncDec(obj, "SELECT ZKOSU" & strT2))
        Assert.Equal(25D, fncDec(obj, "SELECT ZDKEI" & strT2))
        Assert.Equal(40D, fncDec(obj, "SELECT ZUKEI" & strT2))
        Assert.Equal(77777777D, fncDec(obj, "SELECT DELDATE" & strT2))
        Assert.Equal("F1234", fncValue(obj, "SELECT PGMID" & strT2))
        ' The seeded CD 200 row must be untouched, and the count of 3 is the two seeded rows plus
        ' the one created.
        Assert.Equal(1D, fncDec(obj, "SELECT ZKOSU FROM SYOHN WHERE CD = 200"))
        Assert.Equal(3D, fncDec(obj, "SELECT COUNT(*) FROM SYOHN"))
    End Sub

    <Fact>
    Public Sub 店舗固定_Insertは旗が無ければ作らず足し込むだけ()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 1, 100, "3, 30, 45", 0)
        ' These differences are what gets added; the key comes from mudtSYOHN(0), with the store
        ' switched between the two calls.
        obj.mdecZKOSU_Sa = 1
        obj.mdecZDKEI_Sa = 10
        obj.mdecZUKEI_sa = 15
        With obj.mudtSYOHN(0)
            .mintKAISYA = 1
            .mlngCD = 100
        End With
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        obj.mudtSYOHN(0).mintTENPO = 2
        ' With False, store 2 has no row and none is created, so the count stays 1. Store 1 goes
        ' from ZKOSU 3 and ZUKEI 45 to 4 and 60 by adding 1 and 15.
        Assert.True(obj.Fnc店舗固定_Insert(False))
        obj.mudtSYOHN(0).mintTENPO = 1
        Assert.True(obj.Fnc店舗固定_Insert(False))
        obj.mtrnOracle.Commit()

        Assert.Equal(1D, fncDec(obj, "SELECT COUNT(*) FROM SYOHN"))
        Assert.Equal(4D, fncDec(obj, "SELECT ZKOSU FROM SYOHN"))
        Assert.Equal(60D, fncDec(obj, "SELECT ZUKEI FROM SYOHN"))
    End Sub

    <Fact>
    Public Sub 店舗固定_ZeroSyohn_Deleteは範囲内の作った空の行だけを消す()
        Dim obj As mclsSYOHN = fncConnect()
        ' Only CD 1 of company 1 in stores 1 and 3 is inside the range 1..3, has all three amounts
        ' at zero and carries DELDATE 77777777. Store 4 is out of range, CD 2 to 4 each keep one
        ' nonzero amount, CD 5 has DELDATE 0 and company 2 is excluded, so 8 rows become 6.
        subRow(obj, 1, 1, 1, "0, 0, 0", 77777777)
        subRow(obj, 1, 3, 1, "0, 0, 0", 77777777)
        subRow(obj, 1, 4, 1, "0, 0, 0", 77777777)
        subRow(obj, 1, 2, 2, "1, 0, 0", 77777777)
        subRow(obj, 1, 2, 3, "0, 5, 0", 77777777)
        subRow(obj, 1, 2, 4, "0, 0, 5", 77777777)
        subRow(obj, 1, 2, 5, "0, 0, 0", 0)
        subRow(obj, 2, 1, 1, "0, 0, 0", 77777777)
        obj.mintKaisya = 1
        obj.mintTenpo_S = 1
        obj.mintTenpo_E = 3
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        Assert.True(obj.Fnc店舗固定_ZeroSyohn_Delete())
        obj.mtrnOracle.Commit()

        Assert.Equal(6D, fncDec(obj, "SELECT COUNT(*) FROM SYOHN"))
        Assert.Equal(0D, fncDec(obj, "SELECT COUNT(*) FROM SYOHN WHERE KAISYA = 1 AND CD = 1 AND TENPO IN (1, 3)"))
    End Sub

End Class
