''' <summary>
''' Tests of the link members of mclsSYOHN, which work on tables of the database attached as
''' mstrLink for company mintKaisya_Link rather than mintKaisya. fncLink seeds the same SYOHN keys
''' in LINK and in main, with names that tell the two apart. fncMain snapshots every main table, so
''' each writing test can assert that main did not change. fncWrite runs a member in a transaction
''' committed only when it returns True. The last test shows that a failed write undoes the whole
''' transaction and writes the statement to a log.
''' </summary>
Public Class J14_LinkTests

    ' Company 2 of the link holds CD 100 in stores 1 and 2; the main database holds the same keys
    ' under other names, so a statement that reaches the main tables shows in fncMain.
    Private Function fncLink() As mclsSYOHN
        ' blnLink True gives a connection on which the LINK schema is reachable alongside main.
        Dim obj As mclsSYOHN = fncConnect(blnLink:=True)
        For Each strDb As String In {"LINK.", ""}
            For intTenpo As Integer = 1 To 2
                ' NM is the prefix plus the store, so link rows read "LINK.1" and "LINK.2" and
                ' main rows "1" and "2", each with HUKIN1 5 and HUKIN6 6.
                fncExec(obj, "INSERT INTO " & strDb & "SYOHN (KAISYA, TENPO, CD, DELDATE, NM, HUKIN1, HUKIN6) VALUES (2, " &
                             intTenpo & ", 100, 0, '" & strDb & intTenpo & "', 5, 6)")
            Next
        Next
        ' Defaults of link LINK, company 2, store 1, code 100, which single tests then change.
        obj.mstrLink = "LINK"
        obj.mintKaisya_Link = 2
        obj.mintTenpo = 1
        obj.mlngCd = 100
        Return obj
    End Function

    ' Every row of every main table but the sequence SYOHNSEQ_888, as text.
    Private Function fncMain(obj As mclsSYOHN) As String
        Dim sb As New Text.StringBuilder()
        Dim dtTables As New DataTable()
        ' SYOHNSEQ_888 is left out because the history test expects its local value to advance to
        ' 4 while every other main table stays the same.
        dtTables.Load(fncReader(obj, "SELECT name FROM main.sqlite_master WHERE type = 'table' AND name <> 'SYOHNSEQ_888' ORDER BY name"))
        For Each drTable As DataRow In dtTables.Rows
            Dim drd As Oracle.DataAccess.Client.OracleDataReader = fncReader(obj, "SELECT * FROM main." & drTable(0).ToString())
            While drd.Read()
                For intI As Integer = 0 To drd.FieldCount - 1
                    ' Every column value followed by a bar, one text line per row, so any change
                    ' to main shows up as a string difference.
                    sb.Append(drd.Item(intI)).Append("|")
                Next
                sb.AppendLine()
            End While
            ' Each reader is closed before the next table's reader opens on the same connection.
            drd.Close()
        Next
        Return sb.ToString()
    End Function

    Private Function fncReader(obj As mclsSYOHN, strSQL As String) As Oracle.DataAccess.Client.OracleDataReader
        Dim cmd As New Oracle.DataAccess.Client.OracleCommand()
        cmd.Connection = obj.mcnnMate
        cmd.CommandText = strSQL
        ' The caller owns the returned reader and must close it, as fncMain does.
        Return cmd.ExecuteReader()
    End Function

    ' Runs one writing member in a transaction of the caller's own.
    Private Function fncWrite(obj As mclsSYOHN, fnc As Func(Of Boolean)) As Boolean
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' Assigning the function name sets the result. On False the transaction is left
        ' uncommitted, and the last test shows a failed member has already rolled it back.
        fncWrite = fnc()
        If fncWrite Then obj.mtrnOracle.Commit()
    End Function

    <Fact>
    Public Sub リンク先の商品を確認する()
        Dim obj As mclsSYOHN = fncLink()
        ' The name comes from the link row, "LINK.1", not main's "1".
        Assert.True(obj.FncSyohn_Check_Link())
        Assert.Equal("LINK.1", obj.mstrSyohn_Name)

        obj.mintTenpo = 3                       ' a store with no row: not found
        Assert.False(obj.FncSyohn_Check_Link())
        Assert.Equal("", obj.mstrSyohn_Name)
        obj.mintKaisya_Link = 1                 ' the company of the link, not mintKaisya
        obj.mintKaisya = 2
        obj.mintTenpo = 0
        Assert.False(obj.FncSyohn_Check_Link())

        obj.mintKaisya_Link = 2
        For Each intTenpo As Integer In {0, 99999}  ' any store
            obj.mintTenpo = intTenpo
            Assert.True(obj.FncSyohn_Check_Link())
            Assert.StartsWith("LINK.", obj.mstrSyohn_Name)
        Next

        obj.mintSyohnTenpoLock = 1              ' the lock looks at store 0 only
        obj.mintTenpo = 1
        Assert.False(obj.FncSyohn_Check_Link())
        ' A store-0 row with no NM satisfies the lock check for store 1.
        fncExec(obj, "INSERT INTO LINK.SYOHN (KAISYA, TENPO, CD) VALUES (2, 0, 100)")
        Assert.True(obj.FncSyohn_Check_Link())
        Assert.Equal(" ", obj.mstrSyohn_Name)   ' NVL of a null name
    End Sub

    <Fact>
    Public Sub リンク先へ商品を新規登録する()
        Dim obj As mclsSYOHN = fncLink()
        Dim strMain As String = fncMain(obj)
        ' Store 3 is new. The row is expected under KAISYA 2 from mintKaisya_Link despite
        ' mintKAISYA 9, with NM trimmed to O'Neil and the quote kept.
        obj.mintTenpo = 3
        With obj.mudtSYOHN(0)
            .mintKAISYA = 9
            .mstrNM = " O'Neil "
            .mintBUMON = 12
            .mdecTEIKA = 123.45D
        End With
        ' AddressOf passes the member as the Func(Of Boolean) that fncWrite runs.
        Assert.True(fncWrite(obj, AddressOf obj.FncSyohn_Insert_Link_Main))
        Assert.Equal("O'Neil|12|123.45", fncValue(obj, "SELECT NM || '|' || BUMON || '|' || TEIKA FROM LINK.SYOHN WHERE KAISYA = 2 AND TENPO = 3 AND CD = 100"))
        Assert.Equal(3D, fncValue(obj, "SELECT COUNT(*) FROM LINK.SYOHN"))
        Assert.Equal(strMain, fncMain(obj))
    End Sub

    <Fact>
    Public Sub リンク先の商品を印の項目だけ変更する()
        Dim obj As mclsSYOHN = fncLink()
        Dim strMain As String = fncMain(obj)
        With obj.mudtSYOHN(0)
            .mstrNM = "新"
            .mdecHUkin1 = 11
            .mdecHUkin6 = 66
            .mintDELDATE = 20240101
        End With
        ' With only these two flags set, NM, HUKIN6 and DELDATE change, while HUKIN1 stays 5
        ' although 11 was assigned. Store 2's row is untouched.
        obj.mbln有効(5) = True
        obj.mbln有効(86) = True
        Assert.True(fncWrite(obj, AddressOf obj.FncSyohn_Update_Link_Main))
        Assert.Equal("新|5|66|20240101", fncValue(obj, "SELECT NM || '|' || HUKIN1 || '|' || HUKIN6 || '|' || DELDATE FROM LINK.SYOHN WHERE TENPO = 1"))
        Assert.Equal("LINK.2|6|0", fncValue(obj, "SELECT NM || '|' || HUKIN6 || '|' || DELDATE FROM LINK.SYOHN WHERE TENPO = 2"))
        Assert.Equal(strMain, fncMain(obj))
    End Sub

    <Fact>
    Public Sub リンク先の送信商品を置き換える()
        Dim obj As mclsSYOHN = fncLink()
        fncExec(obj, "INSERT INTO LINK.SSYOHN (KAISYA, TENPO, CD, DELFLAG) VALUES (2, 1, 100, 9)")
        fncExec(obj, "INSERT INTO LINK.SSYOHN (KAISYA, TENPO, CD, DELFLAG) VALUES (2, 2, 100, 9)")
        Dim strMain As String = fncMain(obj)
        ' mode, the product's DELDATE, and the DELFLAG of the send row
        For Each intCase As Integer() In {({1, 20240101, 0}), ({2, 0, 0}), ({2, 20240101, 1}), ({3, 0, 1})}
            obj.mudtSYOHN(0).mintDELDATE = intCase(1)
            Assert.True(fncWrite(obj, Function() obj.FncSSyohn_Link_Main(intCase(0))))
            Assert.Equal("1|LINK.1|" & intCase(2), fncValue(obj, "SELECT COUNT(*) || '|' || MAX(NM) || '|' || MAX(DELFLAG) FROM LINK.SSYOHN WHERE TENPO = 1"))
        Next
        ' Called outside any transaction, mode 4 still returns True, and store 2's send row keeps
        ' DELFLAG 9 throughout because only store mintTenpo is replaced.
        Assert.True(obj.FncSSyohn_Link_Main(4))  ' no such mode: nothing is written
        Assert.Equal(1D, fncValue(obj, "SELECT COUNT(*) FROM LINK.SSYOHN WHERE TENPO = 1"))
        Assert.Equal(9D, fncValue(obj, "SELECT DELFLAG FROM LINK.SSYOHN WHERE TENPO = 2"))
        Assert.Equal(strMain, fncMain(obj))
    End Sub

    <Fact>
    Public Sub リンク先へ商品履歴を書く()
        Dim obj As mclsSYOHN = fncLink()
        Dim strMain As String = fncMain(obj)
        ' The quote in the program ID must reach PR_PGMID intact.
        obj.mstrSyohnPR_PGMID = "P'1"
        ' the history mode, the product's DELDATE, and PR_MODE
        For Each intCase As Integer() In {({clsSSYOHN.e_SS.Main, 1, 1}), ({clsSSYOHN.e_SS.UpdateOrDelete, 0, 2}),
                                          ({clsSSYOHN.e_SS.UpdateOrDelete, 1, 4}), ({clsSSYOHN.e_SS.Delete, 0, 3})}
            obj.mudtSYOHN(0).mintDELDATE = intCase(1)
            Assert.True(fncWrite(obj, Function() obj.FncSyohnPR_Link_Main(intCase(0))))
        Next
        ' The four rows carry consecutive PR_SEQ values in call order, each with the link NM.
        Assert.Equal("90000001|1|LINK.1|P'1,90000002|2|LINK.1|P'1,90000003|4|LINK.1|P'1,90000004|3|LINK.1|P'1",
                     fncValue(obj, "SELECT GROUP_CONCAT(PR_SEQ || '|' || PR_MODE || '|' || NM || '|' || PR_PGMID) FROM (SELECT * FROM LINK.SYOHNPR ORDER BY PR_SEQ)"))
        Assert.Equal(4D, fncValue(obj, "SELECT NEXTVAL FROM SYOHNSEQ_888"))     ' the local sequence
        Assert.Equal(0D, fncValue(obj, "SELECT NEXTVAL FROM LINK.SYOHNSEQ_888"))
        Assert.Equal(strMain, fncMain(obj))
    End Sub

    <Fact>
    Public Sub 書込みの誤りは取引を取り消す()
        Dim obj As mclsSYOHN = fncLink()
        obj.mintTenpo = 3
        obj.mtrnOracle = obj.mcnnMate.BeginTransaction()
        ' No commit happens here. The duplicate insert for store 1 fails, and the count of 2 shows
        ' the store-3 insert was undone with it.
        Assert.True(obj.FncSyohn_Insert_Link_Main())
        obj.mintTenpo = 1                       ' already there
        Assert.False(obj.FncSyohn_Insert_Link_Main())
        Assert.Equal(2D, fncValue(obj, "SELECT COUNT(*) FROM LINK.SYOHN"))  ' store 3 is rolled back too

        fncExec(obj, "INSERT INTO LINK.SSYOHN (KAISYA, TENPO, CD, DELFLAG) VALUES (2, 1, 100, 9)")
        obj.mstrLink = "NOLINK"                 ' the delete fails, so nothing is written
        Assert.False(fncWrite(obj, Function() obj.FncSSyohn_Link_Main(1)))
        Assert.Equal(9D, fncValue(obj, "SELECT DELFLAG FROM LINK.SSYOHN"))
        ' The log sits beside mstrPATH with a .log extension and holds the failed statement, which
        ' names the table as SSYOHN@NOLINK.
        Assert.Contains("SSYOHN@NOLINK", IO.File.ReadAllText(IO.Path.ChangeExtension(obj.mobjcommDB.mstrPATH, ".log")))
    End Sub

End Class
