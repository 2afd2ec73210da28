''' <summary>
''' Tests of the members that move SSDATE, ESDATE, UDATE and HENDATE on company 1's SYOHN rows:
''' Fnc取引日付_Syori per trade kind, Fnc店頭投入日_Syori, and the transfer members Fnc店頭投入日_Syori_IDO,
''' FncDATE_Syori_IDO_Out and FncDATE_Syori_IDO_IN. subRow seeds rows with HENDATE 0, and fncD reads
''' a single column back. The calls in each test share one transaction that is committed before the
''' reads.
''' </summary>
Public Class J16_DatesTests

    ' One column of the row of store intTenpo, code lngCd (company 1), as an Integer (-1 for NULL).
    Private Function fncD(obj As mclsSYOHN, strCol As String, intTenpo As Integer, lngCd As Long) As Integer
        ' NVL turns NULL into -1, so CInt never receives DBNull.
        Dim objV As Object = fncValue(obj, "SELECT NVL(" & strCol & ", -1) FROM SYOHN WHERE KAISYA = 1 AND TENPO = " & intTenpo & " AND CD = " & lngCd)
        Return CInt(objV)
    End Function

    Private Sub subRow(obj As mclsSYOHN, intTenpo As Integer, lngCd As Long, intSS As Integer, intES As Integer, Optional intU As Integer = 0)
        ' HENDATE always starts at 0, and UDATE defaults to 0 unless given.
        subSyohn(obj, 1, intTenpo, lngCd, "SSDATE, ESDATE, UDATE, HENDATE", intSS & ", " & intES & ", " & intU & ", 0")
    End Sub

    <Fact>
    Public Sub 取引日付_売上は売上日を進めるだけ()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 100, 0, 0, 20240201)
        subRow(obj, 2, 100, 0, 0, 20240201)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' For kind 34, store 1's UDATE moves from 20240201 to the later 20240301 and HENDATE takes
        ' 20240310. Store 2's older date 20240101 leaves both UDATE and HENDATE as they were.
        Assert.True(obj.Fnc取引日付_Syori(34, 20240301, 1, 1, 100, 20240310, 120000))
        Assert.True(obj.Fnc取引日付_Syori(34, 20240101, 1, 2, 100, 20240310, 120000))
        obj.mtrnOracle.Commit()
        Assert.Equal(20240301, fncD(obj, "UDATE", 1, 100))
        Assert.Equal(20240310, fncD(obj, "HENDATE", 1, 100))
        Assert.Equal(20240201, fncD(obj, "UDATE", 2, 100))
        Assert.Equal(0, fncD(obj, "HENDATE", 2, 100))
    End Sub

    <Fact>
    Public Sub 取引日付_仕入は開始日を早め終了日を延ばし_他の取引は何もしない()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 100, 0, 20240201)
        subRow(obj, 2, 100, 20240101, 20240601)
        subRow(obj, 3, 100, 20240301, 20240101)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        For intTenpo As Integer = 1 To 3
            ' With 20240215, store 1's SSDATE 0 is filled and its ESDATE 20240201 is extended.
            ' Store 2's range already covers the date and is kept. Store 3's SSDATE 20240301 is
            ' pulled back and its ESDATE 20240101 pushed forward.
            Assert.True(obj.Fnc取引日付_Syori(36, 20240215, 1, intTenpo, 100, 20240310, 0))
        Next
        ' Kind 35 changes nothing, so HENDATE stays at the kind-36 value 20240310 rather than
        ' 20240311.
        Assert.True(obj.Fnc取引日付_Syori(35, 20231231, 1, 1, 100, 20240311, 0))
        obj.mtrnOracle.Commit()
        Assert.Equal({20240215, 20240215}, {fncD(obj, "SSDATE", 1, 100), fncD(obj, "ESDATE", 1, 100)})
        Assert.Equal({20240101, 20240601}, {fncD(obj, "SSDATE", 2, 100), fncD(obj, "ESDATE", 2, 100)})
        Assert.Equal({20240215, 20240215}, {fncD(obj, "SSDATE", 3, 100), fncD(obj, "ESDATE", 3, 100)})
        Assert.Equal(20240310, fncD(obj, "HENDATE", 1, 100))
    End Sub

    <Fact>
    Public Sub 店頭投入日_開始日は全店_終了日は一店で後へだけ()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 100, 20240101, 20240101)
        subRow(obj, 2, 100, 20240101, 20240101)
        subRow(obj, 1, 200, 20240101, 20240101)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' The first call sets SSDATE 20240501 on every store of CD 100 and ESDATE 20240401 on
        ' store 1 only. The second call sets SSDATE 20240502 everywhere, but its earlier end date
        ' 20231201 is not applied. CD 200 is untouched.
        Assert.True(obj.Fnc店頭投入日_Syori(20240501, 20240401, 1, 1, 100))
        Assert.True(obj.Fnc店頭投入日_Syori(20240502, 20231201, 2, 1, 100))
        obj.mtrnOracle.Commit()
        Assert.Equal({20240502, 20240401}, {fncD(obj, "SSDATE", 1, 100), fncD(obj, "ESDATE", 1, 100)})
        Assert.Equal({20240502, 20240101}, {fncD(obj, "SSDATE", 2, 100), fncD(obj, "ESDATE", 2, 100)})
        Assert.Equal({20240101, 20240101}, {fncD(obj, "SSDATE", 1, 200), fncD(obj, "ESDATE", 1, 200)})
    End Sub

    <Fact>
    Public Sub 移動_店頭投入日は他店の開始日を写す()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 100, 20240101, 20240301)
        subRow(obj, 2, 100, 0, 20240201)
        subRow(obj, 2, 200, 0, 0)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Store 2's empty SSDATE takes store 1's 20240101 and its ESDATE takes 20240401. Store 1
        ' is unchanged, and CD 200, with no other store, keeps SSDATE 0.
        Assert.True(obj.Fnc店頭投入日_Syori_IDO(20240401, 2, 1, 100))
        obj.mtrnOracle.Commit()
        Assert.Equal({20240101, 20240401}, {fncD(obj, "SSDATE", 2, 100), fncD(obj, "ESDATE", 2, 100)})
        Assert.Equal({20240101, 20240301}, {fncD(obj, "SSDATE", 1, 100), fncD(obj, "ESDATE", 1, 100)})
        Assert.Equal(0, fncD(obj, "SSDATE", 2, 200))

        ' No other store keeps its own date; of several, the earliest.
        subRow(obj, 2, 300, 20240105, 0)
        subRow(obj, 1, 400, 20240301, 0)
        subRow(obj, 3, 400, 20240101, 0)
        subRow(obj, 4, 400, 0, 0)
        subRow(obj, 2, 400, 0, 0)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' CD 300 exists only in store 2, so it keeps 20240105. CD 400 takes 20240101, the earlier
        ' of stores 1 and 3, with store 4's 0 ignored.
        Assert.True(obj.Fnc店頭投入日_Syori_IDO(20240401, 2, 1, 300))
        Assert.True(obj.Fnc店頭投入日_Syori_IDO(20240401, 2, 1, 400))
        obj.mtrnOracle.Commit()
        Assert.Equal(20240105, fncD(obj, "SSDATE", 2, 300))
        Assert.Equal(20240101, fncD(obj, "SSDATE", 2, 400))
    End Sub

    <Fact>
    Public Sub 移動出_出庫店の日付を全店の最早開始日と最遅終了日にする()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 100, 20240301, 20240601)
        subRow(obj, 2, 100, 20240201, 20240501)
        subRow(obj, 3, 100, 0, 0)
        subRow(obj, 4, 100, 20240401, 0)
        subRow(obj, 1, 200, 20230101, 20250101)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Store 3, at 0/0, gets the earliest SSDATE 20240201 and the latest ESDATE 20240601 of CD
        ' 100. Store 4 keeps its own SSDATE 20240401 and gets only ESDATE 20240601. Store 2 and CD
        ' 200 stay as they were.
        Assert.True(obj.FncDATE_Syori_IDO_Out(1, 3, 100))
        Assert.True(obj.FncDATE_Syori_IDO_Out(1, 4, 100))
        obj.mtrnOracle.Commit()
        Assert.Equal({20240201, 20240601}, {fncD(obj, "SSDATE", 3, 100), fncD(obj, "ESDATE", 3, 100)})
        Assert.Equal({20240401, 20240601}, {fncD(obj, "SSDATE", 4, 100), fncD(obj, "ESDATE", 4, 100)})
        Assert.Equal(20240501, fncD(obj, "ESDATE", 2, 100))
    End Sub

    <Fact>
    Public Sub 移動入_入庫店へ出庫店の日付を写し_無ければ指定の開始日()
        Dim obj As mclsSYOHN = fncConnect()
        subRow(obj, 1, 100, 20240201, 20240501)
        subRow(obj, 2, 100, 0, 20240601)
        subRow(obj, 3, 100, 20230101, 20250101)
        subRow(obj, 1, 200, 0, 0)
        subRow(obj, 2, 200, 0, 0)
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Store 2's empty SSDATE takes store 1's 20240201, while its ESDATE 20240601, later than
        ' store 1's 20240501, is kept, and store 3 plays no part. For CD 200 the source has 0, so
        ' nothing is written until intDATE_Syori_IDO_IN_SDATE is set to 20240701. That value then
        ' becomes both dates, and source store 1 stays 0/0.
        Assert.True(obj.FncDATE_Syori_IDO_IN(1, 1, 2, 100))
        Assert.True(obj.FncDATE_Syori_IDO_IN(1, 1, 2, 200))
        Assert.Equal(0, fncD(obj, "SSDATE", 2, 200))
        obj.intDATE_Syori_IDO_IN_SDATE = 20240701
        Assert.True(obj.FncDATE_Syori_IDO_IN(1, 1, 2, 200))
        obj.mtrnOracle.Commit()
        Assert.Equal({20240201, 20240601}, {fncD(obj, "SSDATE", 2, 100), fncD(obj, "ESDATE", 2, 100)})
        Assert.Equal({20240701, 20240701}, {fncD(obj, "SSDATE", 2, 200), fncD(obj, "ESDATE", 2, 200)})
        Assert.Equal({0, 0}, {fncD(obj, "SSDATE", 1, 200), fncD(obj, "ESDATE", 1, 200)})
    End Sub

End Class
