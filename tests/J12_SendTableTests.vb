''' <summary>
''' Tests of the members that write the SSYOHN send table from SYOHN: Fnc送信商品ファイル処理 in each mode,
''' its _F7036HT variant, and Fnc商品_TO_送信商品_NIS. Each test seeds both tables with raw SQL and runs
''' the member inside a transaction on mtrnOracle. It then reads SSYOHN back as joined text through
''' fncRows.
''' </summary>
Public Class J12_SendTableTests

    Private Sub subSSyohn(obj As mclsSYOHN, strValues As String)
        ' strValues must hold the five values in column order KAISYA, TENPO, CD, NM, DELFLAG, with
        ' text already quoted.
        fncExec(obj, "INSERT INTO SSYOHN (KAISYA, TENPO, CD, NM, DELFLAG) VALUES (" & strValues & ")")
    End Sub

    <Fact>
    Public Sub 送信商品ファイル処理_1は送信行を商品の写しに置き換える()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "NM", "'新'")
        subSyohn(obj, 1, 1, 200, "NM", "'他'")
        subSSyohn(obj, "1, 1, 100, '旧', 1")
        subSSyohn(obj, "1, 1, 200, '旧', 1")
        obj.mudtSYOHN(0).mintKAISYA = 1 : obj.mudtSYOHN(0).mintTENPO = 1 : obj.mudtSYOHN(0).mlngCD = 100
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Mode 1 replaces only the send row keyed by mudtSYOHN(0). CD 100 becomes a copy of the
        ' product with NM 新 and DELFLAG 0, while CD 200 stays 旧/1.
        Assert.True(obj.Fnc送信商品ファイル処理(1))
        obj.mtrnOracle.Commit()
        Assert.Equal("100:新:0,200:旧:1", fncRows(obj, "SELECT CD||':'||NM||':'||DELFLAG FROM SSYOHN ORDER BY CD"))
    End Sub

    <Fact>
    Public Sub 送信商品ファイル処理_3は削除対象にし_4は消し_他の区分はFalse()
        Dim obj As mclsSYOHN = fncConnect()
        subSSyohn(obj, "1, 1, 100, 'A', 0")
        subSSyohn(obj, "1, 1, 200, 'B', 0")
        subSSyohn(obj, "1, 2, 100, 'C', 0")
        ' Mode 3 takes the key from mudtSYOHN(0), mode 4 from mintKaisya, mintTenpo and mlngCd.
        obj.mudtSYOHN(0).mintKAISYA = 1 : obj.mudtSYOHN(0).mintTENPO = 1 : obj.mudtSYOHN(0).mlngCD = 100
        obj.mintKaisya = 1 : obj.mintTenpo = 2 : obj.mlngCd = 100
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Mode 3 sets DELFLAG 1 on store 1's CD 100, mode 4 removes store 2's CD 100, and mode 2
        ' returns False without changing anything. The commit still follows.
        Assert.True(obj.Fnc送信商品ファイル処理(3))
        Assert.True(obj.Fnc送信商品ファイル処理(4))
        Assert.False(obj.Fnc送信商品ファイル処理(2))
        obj.mtrnOracle.Commit()
        Assert.Equal("1:100:1,1:200:0", fncRows(obj, "SELECT TENPO||':'||CD||':'||DELFLAG FROM SSYOHN ORDER BY TENPO, CD"))
    End Sub

    <Fact>
    Public Sub 送信商品ファイル処理_F7036HTはメーカー品番の送信行を店舗範囲で入れ替える()
        Dim obj As mclsSYOHN = fncConnect()
        For Each intTenpo As Integer In {1, 2, 3}
            ' The doubled quote stores HINBAN as AB'1, and the call below passes it unescaped, so
            ' the match has to survive the quote.
            subSyohn(obj, 1, intTenpo, 100 + intTenpo, "MAKER, HINBAN, NM", "7, 'AB''1', '新'")
        Next
        subSyohn(obj, 1, 1, 200, "MAKER, HINBAN, NM", "8, 'AB''1', '他'")
        subSyohn(obj, 1, 1, 300, "MAKER, HINBAN, NM", "7, 'X', '他'")
        subSyohn(obj, 2, 1, 400, "MAKER, HINBAN, NM", "7, 'AB''1', '他'")
        fncExec(obj, "INSERT INTO SSYOHN (KAISYA, TENPO, CD, MAKER, HINBAN, NM, DELFLAG) VALUES (1, 2, 102, 7, 'AB''1', '旧', 1)")
        fncExec(obj, "INSERT INTO SSYOHN (KAISYA, TENPO, CD, MAKER, HINBAN, NM, DELFLAG) VALUES (1, 3, 103, 7, 'AB''1', '旧', 1)")
        obj.mintKaisya = 1
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Stores 1 and 2 get fresh 新/0 copies, store 3, outside 1..2, keeps its 旧/1 row, and MAKER
        ' 8, HINBAN X and company 2 are ignored.
        Assert.True(obj.Fnc送信商品ファイル処理_F7036HT(1, 2, 7, "AB'1"))
        obj.mtrnOracle.Commit()
        Assert.Equal("1:101:新:0,2:102:新:0,3:103:旧:1", fncRows(obj, "SELECT TENPO||':'||CD||':'||NM||':'||DELFLAG FROM SSYOHN ORDER BY TENPO"))
    End Sub

    <Fact>
    Public Sub 商品_TO_送信商品_NISはミックスの生きた商品を写しミックス無しなら0にする()
        Dim obj As mclsSYOHN = fncConnect()
        subSyohn(obj, 1, 1, 100, "MIX", "5")
        subSyohn(obj, 1, 2, 200, "MIX", "5")
        subSyohn(obj, 1, 1, 300, "MIX", "6")
        subSyohn(obj, 1, 1, 400, "MIX", "5")
        fncExec(obj, "UPDATE SYOHN SET DELDATE = 20200101 WHERE CD = 400")
        subSyohn(obj, 2, 1, 500, "MIX", "5")
        obj.mintKaisya = 1
        ' SSYOHN is emptied before each pass. True copies MIX 5 and False writes MIX 0, while the
        ' deleted 400, mix 6's CD 300 and company 2's CD 500 are left out either way.
        For Each blnMix As Boolean In {True, False}
            fncExec(obj, "DELETE FROM SSYOHN")
            obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
            Assert.True(obj.Fnc商品_TO_送信商品_NIS(5, blnMix))
            obj.mtrnOracle.Commit()
            Assert.Equal(If(blnMix, "1:100:5:0,2:200:5:0", "1:100:0:0,2:200:0:0"),
                         fncRows(obj, "SELECT TENPO||':'||CD||':'||MIX||':'||DELFLAG FROM SSYOHN ORDER BY CD"))
        Next
    End Sub

End Class
