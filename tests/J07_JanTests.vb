Public Class J07_JanTests

    <Fact>
    Public Sub 頭番号とラベル番号でJANを採番する()
        Dim obj As mclsSYOHN = fncConnect()
        obj.mintKaisya = 1
        ' Label numbers 1 and 2 give 20000000001 and 20000000002 with check digits 1 and 8.
        subSyohn(obj, 1, 1, 200000000011)
        Assert.Equal(200000000028L, obj.FncAuto_JAN_Get(2))
        Assert.Equal(2D, fncValue(obj, "SELECT NEXTVAL FROM LABELSEQ_999"))
    End Sub

    <Fact>
    Public Sub 頭番号の採番が一巡して埋まっていれば例外()
        Dim obj As mclsSYOHN = fncConnect()
        obj.mintKaisya = 1
        ' A sequence that cycles after 3, as one made with MAXVALUE 3 CYCLE does; its 3 codes are taken.
        fncExec(obj, "CREATE TRIGGER LABELSEQ_CYCLE AFTER UPDATE ON LABELSEQ_999 WHEN (SELECT NEXTVAL FROM LABELSEQ_999) > 3 " &
                     "BEGIN UPDATE LABELSEQ_999 SET NEXTVAL = 1; END")
        subSyohn(obj, 1, 1, 200000000011)
        subSyohn(obj, 1, 1, 200000000028)
        subSyohn(obj, 1, 1, 200000000035)
        Dim tsk As Task(Of Long) = Task.Run(Function() obj.FncAuto_JAN_Get(2))
        Dim ex As AggregateException = Assert.Throws(Of AggregateException)(Sub() tsk.Wait(10000))
        Assert.Equal("商品CDを自動採番することができません。", ex.InnerException.Message)
    End Sub

    <Fact>
    Public Sub 範囲の最大コードの次を採番する()
        Dim obj As mclsSYOHN = fncConnect()
        obj.mintKaisya = 1
        ' A second object of the caller's program, on the same database.
        Dim obj2 As New mclsSYOHN
        obj2.sub接続開始(obj.mobjcommDB.mstrPATH)
        Assert.Equal(4900000000016L, obj.FncAuto_JAN_Get(4900000000000L, 4900000000099L))
        subSyohn(obj, 1, 1, 4900000000016L)
        subSyohn(obj, 2, 1, 4900000000047L)
        subSyohn(obj, 1, 1, 4900000001000L)
        Assert.Equal(4900000000023L, obj.FncAuto_JAN_Get(4900000000000L, 4900000000099L))
        ' The call leaves no reader open that would block a write of obj2.
        subSyohn(obj2, 1, 1, 4900000000023L)
        Assert.Equal(4900000000030L, obj.FncAuto_JAN_Get(4900000000000L, 4900000000099L))
    End Sub

    <Fact>
    Public Sub 範囲が埋まると例外()
        Dim obj As mclsSYOHN = fncConnect()
        obj.mintKaisya = 1
        subSyohn(obj, 1, 1, 4900000000023L)
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() obj.FncAuto_JAN_Get(4900000000016L, 4900000000023L))
        Assert.Equal("商品CDを自動採番することができません。", ex.Message)
        ' With 4900000000030 taken too, the next code 4900000000047 lies above the range's end.
        subSyohn(obj, 1, 1, 4900000000030L)
        Assert.Throws(Of Exception)(Function() obj.FncAuto_JAN_Get(4900000000016L, 4900000000040L))
    End Sub

End Class
