''' <summary>
''' Deletion tests. fnc商品_削除 removes a single row by company, store and code. Sub商品_削除_UpDate only
''' builds a logical-delete statement, which the caller runs inside its own transaction on
''' mtrnOracle.
''' </summary>
Public Class J05_DeleteTests

    ' Code 100 in stores 1 and 2, code 200 in store 1; the key is store 1, code 100.
    Private Function fncProducts() As mclsSYOHN
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100)
        subSyohn(obj, 1, 2, 100)
        subSyohn(obj, 1, 1, 200)
        obj.mintKaisya = 1 : obj.mintTenpo = 1 : obj.mlngCd = 100
        Return obj
    End Function

    <Fact>
    Public Sub 商品を削除する()
        Dim obj As mclsSYOHN = fncProducts()
        Assert.True(obj.fnc商品_削除())
        Assert.Equal(0D, fncValue(obj, "SELECT COUNT(*) FROM SYOHN WHERE TENPO = 1 AND CD = 100"))
        ' Store 2's code 100 and store 1's code 200 remain, so the delete used all three key
        ' fields.
        Assert.Equal(2D, fncValue(obj, "SELECT COUNT(*) FROM SYOHN"))
    End Sub

    <Fact>
    Public Sub 論理削除で削除日を入れる()
        Dim obj As mclsSYOHN = fncProducts()
        obj.mudtSYOHN(0).mintTNMTNO = 4
        obj.mudtSYOHN(0).mstrPGMID = "F3003"
        Dim strSQL As String = ""
        obj.Sub商品_削除_UpDate(strSQL)
        ' FncSQL_write_Exec_No runs under mtrnOracle, so the transaction is opened before the call
        ' and committed after it.
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        Assert.True(obj.FncSQL_write_Exec_No(strSQL))
        obj.mtrnOracle.Commit()
        Dim strKey As String = " FROM SYOHN WHERE TENPO = 1 AND CD = 100"
        ' DELDATE is set to today's date as yyyyMMdd, with TNMTNO and PGMID taken from
        ' mudtSYOHN(0), and on the keyed row only.
        Assert.Equal(CDec(Format(Now, "yyyyMMdd")), fncValue(obj, "SELECT DELDATE" & strKey))
        Assert.Equal(4D, fncValue(obj, "SELECT TNMTNO" & strKey))
        Assert.Equal("F3003", fncValue(obj, "SELECT PGMID" & strKey))
        Assert.Equal(1D, fncValue(obj, "SELECT COUNT(*) FROM SYOHN WHERE DELDATE > 0"))
    End Sub

End Class
