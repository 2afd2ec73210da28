''' <summary>
''' Tests of the mix members of mclsSYOHN. fnc商品複数MIX_get fills mudtSYOHN with its Effective tax
''' values under both tax settings of fncConnect. Fncミックス登録, subミックス検索 and Fncミックス削除 build SQL that
''' is run separately. The company-wide _PELSALIA deletions and Fnc商品チェック_NIS are also covered. Keys
''' come from mintKaisya, mintTenpo, mintMix and mlngCd.
''' </summary>
Public Class J13_MixTests

    <Fact>
    Public Sub 商品複数MIX_getは店舗のミックスの商品をメモ2メモ3まで読む()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 200, "MIX, NM, MEMO2, MEMO3", "5, 'B', 'b2', 'b3'")
        subSyohn(obj, 1, 1, 100, "MIX, NM, MEMO2, MEMO3", "5, 'A', 'a2', 'a3'")
        subSyohn(obj, 1, 1, 300, "MIX", "6")
        subSyohn(obj, 1, 2, 400, "MIX", "5")
        obj.mintKaisya = 1 : obj.mintTenpo = 1 : obj.mintMix = 5
        ' Only store 1's MIX 5 rows are read, in CD order although 200 was inserted first. The
        ' joined text has exactly two entries, so mudtSYOHN holds no other elements afterwards.
        Assert.True(obj.fnc商品複数MIX_get())
        Assert.Equal("100/A/a2/a3,200/B/b2/b3", String.Join(",", obj.mudtSYOHN.Select(Function(u) u.mlngCD & "/" & u.mstrNM & "/" & u.mstrMemo2 & "/" & u.mstrMemo3)))
    End Sub

    <Fact>
    Public Sub 商品複数MIX_getの税は9なら部門に従い複数税率では商品の税番号を先にとる()
        Dim strResult(1) As String
        For Each intMultipleTax As Integer In {0, 1}
            Dim obj As mclsSYOHN = fncConnect(intMultipleTax)
            ' Department 10 carries URITAX 2, SIRTAX 3, TAXNO 4 and TAXNO2 6. CD 100 belongs to it
            ' with URITAX 9, while CD 200 names department 99, which has no row.
            fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, URITAX, SIRTAX, TAXNO_D, TAXNO, TAXNO2) VALUES (1, 10, 2, 3, 0, 4, 6)")
            subSyohn(obj, 1, 1, 100, "MIX, BUMON, URITAX, SIRTAX", "5, 10, 9, 1")
            subSyohn(obj, 1, 1, 200, "MIX, BUMON, URITAX, TAXNO_D, TAXNO, TAXNO2", "5, 99, 9, 7, 8, 9")
            obj.mintKaisya = 1 : obj.mintTenpo = 1 : obj.mintMix = 5
            Assert.True(obj.fnc商品複数MIX_get())
            strResult(intMultipleTax) = String.Join(",", obj.mudtSYOHN.Select(Function(u) u.EffectiveUriTax & "/" & u.EffectiveSirTax & "/" &
                                                          u.EffectiveTaxNoD & "/" & u.EffectiveTaxNo1 & "/" & u.EffectiveTaxNo2))
        Next
        ' CD 100 gives 2/1/4/4 in both settings, and its TaxNo2 is 6 only with multiple tax on. CD
        ' 200 gives all zeros under single tax, and under multiple tax its own TAXNO_D, TAXNO and
        ' TAXNO2 7/8/9 come through while its URITAX 9 still gives 0.
        Assert.Equal("2/1/4/4/0,0/0/0/0/0", strResult(0))
        Assert.Equal("2/1/4/4/6,0/0/7/8/9", strResult(1))
    End Sub

    <Fact>
    Public Sub ミックス登録で入り検索で並び削除で店舗のミックスから外れる()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 200)
        subSyohn(obj, 1, 1, 100)
        subSyohn(obj, 1, 1, 300)
        subSyohn(obj, 1, 2, 100, "MIX", "5")
        obj.mintKaisya = 1 : obj.mintTenpo = 1 : obj.mintMix = 5
        Dim strSQL As String = ""
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Each registration builds SQL into strSQL for one code, and that SQL is then executed
        ' inside the open transaction.
        For Each lngCd As Long In {200, 100}
            obj.mlngCd = lngCd
            Assert.True(obj.Fncミックス登録(strSQL))
            Assert.True(obj.FncSQL_write_Exec_No(strSQL))
        Next
        obj.mtrnOracle.Commit()
        obj.subミックス検索(strSQL)
        ' The search SQL lists only store 1's mix-5 codes, sorted by CD despite 200 being
        ' registered first.
        Assert.Equal("100,200", fncRows(obj, strSQL))
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The delete SQL clears mix 5 for store mintTenpo only, so store 2's CD 100 keeps it.
        Assert.True(obj.Fncミックス削除(strSQL))
        Assert.True(obj.FncSQL_write_Exec_No(strSQL))
        obj.mtrnOracle.Commit()
        Assert.Equal("2:100", fncRows(obj, "SELECT TENPO||':'||CD FROM SYOHN WHERE MIX = 5"))
    End Sub

    <Fact>
    Public Sub ミックス_PELSALIAは会社のミックスの送信行を消し商品を外す()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "MIX", "5")
        subSyohn(obj, 1, 2, 200, "MIX", "5")
        subSyohn(obj, 1, 1, 300, "MIX", "6")
        subSyohn(obj, 1, 1, 400, "MIX", "5")
        fncExec(obj, "UPDATE SYOHN SET DELDATE = 20200101 WHERE CD = 400")
        subSyohn(obj, 2, 1, 100, "MIX", "5")
        fncExec(obj, "INSERT INTO SSYOHN (KAISYA, TENPO, CD) SELECT KAISYA, TENPO, CD FROM SYOHN")
        obj.mintKaisya = 1
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Send rows for company 1's live mix-5 products are removed, but the deleted CD 400 keeps
        ' its send row. The product step then clears MIX on 100, 200 and also the deleted 400,
        ' leaving mix 6 and company 2 alone.
        Assert.True(obj.Fncミックス送信商品削除_PELSALIA(5))
        Assert.True(obj.Fncミックス商品削除_PELSALIA(5))
        obj.mtrnOracle.Commit()
        Assert.Equal("1:1:300,1:1:400,2:1:100", fncRows(obj, "SELECT KAISYA||':'||TENPO||':'||CD FROM SSYOHN ORDER BY 1"))
        Assert.Equal("1:300:6,2:100:5", fncRows(obj, "SELECT KAISYA||':'||CD||':'||MIX FROM SYOHN WHERE MIX <> 0 ORDER BY 1"))
    End Sub

    <Fact>
    Public Sub 商品チェック_NISは店舗と商品の組をミックス終了日と部門の税で返し数でない項目はFalse()
        Dim obj As mclsSYOHN = fncConnect()
        fncExec(obj, "INSERT INTO BUMON (KAISYA, CD, URITAX) VALUES (1, 10, 2)")
        fncExec(obj, "INSERT INTO MIXMT (KAISYA, TENPO, CD, ENDDATE) VALUES (1, 1, 5, 20991231)")
        fncExec(obj, "INSERT INTO MIXMT (KAISYA, TENPO, CD, ENDDATE) VALUES (1, 2, 5, 20001231)")
        subSyohn(obj, 1, 1, 100, "MIX, BUMON, UKIN", "5, 10, 98")
        subSyohn(obj, 1, 2, 200, "BUMON", "99")
        subSyohn(obj, 1, 3, 100)
        subSyohn(obj, 1, 1, 300)
        subSyohn(obj, 2, 1, 100)
        obj.mintKaisya = 1
        Dim dtb As New DataTable
        ' Store and code lists are passed as SQL list text, and the quoted '200' still matches.
        ' Only the paired rows (1,100) and (2,200) come back, not store 3's CD 100 or store 1's CD
        ' 300. The code is returned in the JAN column.
        Assert.True(obj.Fnc商品チェック_NIS(dtb, "1, 2", "100,'200'"))
        ' Row 1 gets ENDDATE 20991231 from MIXMT for its mix 5 and URITAX_BMN 2 from department
        ' 10. Row 2 has no mix and an unknown department, so it shows zeros.
        Assert.Equal("1/100/98/5/20991231/2,2/200/0/0/0/0",
                     String.Join(",", dtb.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & "/" & r("JAN") & "/" & r("UKIN") & "/" & r("MIX") & "/" & r("ENDDATE") & "/" & r("URITAX_BMN"))))
        ' A non-numeric item such as 1x makes the call return False, and dtb keeps the two rows of
        ' the previous call.
        Assert.False(obj.Fnc商品チェック_NIS(dtb, "1", "100,1x"))
        Assert.Equal(2, dtb.Rows.Count)
    End Sub

End Class
