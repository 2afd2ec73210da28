' Builds Oracle SQL against the SYOHN product table and runs most of it: an INSERT…SELECT that
' copies one product row from SYOHN into SYOHNPR over a database link, a sequence read that
' numbers those copies, an in-place cost adjustment, and lookups by code or by maker, HINBAN,
' color and size. The methods share the class's command mcmdMate, connection mcnnMate, reader
' drdMate and transaction mtrnOracle, so each read method closes drdMate at its end before another
' command reuses it. FncSQL_write_Exec_No writes inside an mtrnOracle the caller has already
' begun, while FncSQL_write_Exec_Co opens and commits its own. Filter values come from fields such
' as mintKaisya, mintTenpo, mlngCd, mintMaker and mstrHINBAN, and single-row lookups write their
' results into mudtSYOHN(0).
Option Strict Off
Option Explicit On
Imports Oracle.DataAccess.Client

Partial Public Class mclsSYOHN

    ''' <summary>
    ''' Only builds the statement and hands it back through strSQL; the caller runs it and decides
    ''' on commit or rollback. It draws one SYOHNSEQ_888 value on every call, even if the statement
    ''' is never run.
    ''' </summary>
    Private Sub subSyohn_To_SYOHNpr_Link_SQL(ByRef strSQL As String, _
                                        ByVal intPR_Mode As Integer)

        '**********************************************************
        ' 処  理： ＳＹＯＨＮ－＞ＳＹＯＨＮＰＲ
        ' 処理概要：更新処理前の商品自動登録レコードを退避
        '
        ' 注  意： ルーチン内でのcommit、ロールバックは、やめました。 2008.04.07
        '           上位で、落とします。
        '**********************************************************

        Dim strLinkFROM As String
        Dim strLinkTO As String
        Dim intSYOHNPRSEQ As Integer

        ' Both tables are addressed through the link named in mstrLink, so source and target sit
        ' in the same remote schema, and the copy runs there as a single statement.
        strLinkFROM = "SYOHN@" & mstrLink
        strLinkTO = "SYOHNPR@" & mstrLink

        ' A sequence value of 123 gives PR_SEQ 90000123. When the sequence read fails,
        ' FncGetSYOHNSEQ_888 returns 0 and PR_SEQ is 90000000. The sum is Integer arithmetic, so a
        ' sequence value above 2057483647 raises an overflow.
        intSYOHNPRSEQ = 90000000 + FncGetSYOHNSEQ_888()  'SYOHNPR_SEQ

        strSQL = ""
        ' The INSERT column list and the SELECT list below are matched by position only, so
        ' adding, removing or reordering a column must be done in both lists at the same index.
        strSQL = strSQL & "INSERT INTO " & strLinkTO & "("
        strSQL = strSQL & "  KAISYA  "
        strSQL = strSQL & " ,TENPO   "
        strSQL = strSQL & " ,CD      "
        strSQL = strSQL & " ,SCD     "
        strSQL = strSQL & " ,NM      "
        strSQL = strSQL & " ,KANA    "
        strSQL = strSQL & " ,KIKAKU  "
        strSQL = strSQL & " ,BUMON   "
        strSQL = strSQL & " ,MAKER   "
        strSQL = strSQL & " ,CLASS   "
        strSQL = strSQL & " ,REPOT   "
        strSQL = strSQL & " ,HINBAN  "
        strSQL = strSQL & " ,COLOR   "
        strSQL = strSQL & " ,SSIZE   "
        strSQL = strSQL & " ,URITAX  "
        strSQL = strSQL & " ,SIRTAX  "
        strSQL = strSQL & " ,ITAK    "
        strSQL = strSQL & " ,SETKUB  "
        strSQL = strSQL & " ,NKUBN1  "
        strSQL = strSQL & " ,NKUBN2  "
        strSQL = strSQL & " ,PBAISU  "
        strSQL = strSQL & " ,MIX     "
        strSQL = strSQL & " ,TANABAN "
        strSQL = strSQL & " ,TANTO   "
        strSQL = strSQL & " ,SYUKYU  "
        strSQL = strSQL & " ,DOSUU   "
        strSQL = strSQL & " ,YOURYOU "
        strSQL = strSQL & " ,IRISUU  "
        strSQL = strSQL & " ,TANI    "
        strSQL = strSQL & " ,TEIKA   "
        strSQL = strSQL & " ,IDKIN   "
        strSQL = strSQL & " ,SIIRE   "
        strSQL = strSQL & " ,UKINS   "
        strSQL = strSQL & " ,UKIN    "
        strSQL = strSQL & " ,DKINS   "
        strSQL = strSQL & " ,DKIN    "
        strSQL = strSQL & " ,TUKINS  "
        strSQL = strSQL & " ,TUKIN   "
        strSQL = strSQL & " ,TDKINS  "
        strSQL = strSQL & " ,TDKIN   "
        strSQL = strSQL & " ,SIIRE1  "
        strSQL = strSQL & " ,UKINS1  "
        strSQL = strSQL & " ,UKIN1   "
        strSQL = strSQL & " ,DKINS1  "
        strSQL = strSQL & " ,DKIN1   "
        strSQL = strSQL & " ,SIIRE2  "
        strSQL = strSQL & " ,UKINS2  "
        strSQL = strSQL & " ,UKIN2   "
        strSQL = strSQL & " ,DKINS2  "
        strSQL = strSQL & " ,DKIN2   "
        strSQL = strSQL & " ,KUKIN1  "
        strSQL = strSQL & " ,KUKIN2  "
        strSQL = strSQL & " ,KUKIN3  "
        strSQL = strSQL & " ,UDATE   "
        strSQL = strSQL & " ,SETDATE "
        strSQL = strSQL & " ,HENDATE "
        strSQL = strSQL & " ,DELDATE "
        strSQL = strSQL & " ,KOSDATE "
        strSQL = strSQL & " ,KOSTIME "
        strSQL = strSQL & " ,TNMTNO  "
        strSQL = strSQL & " ,PGMID   "
        strSQL = strSQL & " ,SSDATE  "
        strSQL = strSQL & " ,ESDATE  "
        strSQL = strSQL & " ,COLONO  "
        strSQL = strSQL & " ,SIZENO  "
        strSQL = strSQL & " ,KISETU  "
        strSQL = strSQL & " ,GENKA   "
        strSQL = strSQL & " ,PRES    "
        strSQL = strSQL & " ,KIKAKCD1"
        strSQL = strSQL & " ,KIKAKCD2"
        strSQL = strSQL & " ,KIKAKCD3"
        strSQL = strSQL & " ,KIKAKCD4"
        strSQL = strSQL & " ,KIKAKCD5"
        strSQL = strSQL & " ,KIKAKCD6"
        strSQL = strSQL & " ,HINKUBN1"
        strSQL = strSQL & " ,HINKUBN2"
        strSQL = strSQL & " ,ZKOSU   "
        strSQL = strSQL & " ,ZDKEI   "
        strSQL = strSQL & " ,ZUKEI   "
        strSQL = strSQL & " ,OPEN1   "
        strSQL = strSQL & " ,KINKYU "
        strSQL = strSQL & " ,KDATE "
        strSQL = strSQL & " ,HUkin1    "
        strSQL = strSQL & " ,HUkin1S   "
        strSQL = strSQL & " ,HUkin2    "
        strSQL = strSQL & " ,HUkin2S   "
        strSQL = strSQL & " ,HUkin3    "
        strSQL = strSQL & " ,HUkin3S   "
        strSQL = strSQL & " ,HUkin4    "
        strSQL = strSQL & " ,HUkin4S   "
        strSQL = strSQL & " ,HUkin5    "
        strSQL = strSQL & " ,HUkin5S   "
        strSQL = strSQL & " ,HUkin6    "
        strSQL = strSQL & " ,HUkin6S   "
        strSQL = strSQL & " ,HUkin7    "
        strSQL = strSQL & " ,HUkin7S   "
        strSQL = strSQL & " ,HUkin8    "
        strSQL = strSQL & " ,HUkin8S   "
        strSQL = strSQL & " ,HUkin9    "
        strSQL = strSQL & " ,HUkin9S   "
        strSQL = strSQL & " ,HUkin10   "
        strSQL = strSQL & " ,HUkin10S  "
        strSQL = strSQL & " ,HTDATE "
        strSQL = strSQL & " ,SMDATE "
        strSQL = strSQL & " ,MEMO "
        strSQL = strSQL & " ,NBRITU "
        strSQL = strSQL & " ,HMINSUU "
        strSQL = strSQL & " ,HMAXSUU "
        strSQL = strSQL & " ,GAZOU "
        strSQL = strSQL & " ,HINBAN_N"
        strSQL = strSQL & " ,COLOR_N "
        strSQL = strSQL & " ,HKOSU   "
        strSQL = strSQL & " ,HCDATE "
        strSQL = strSQL & " ,BHDATE "
        strSQL = strSQL & " ,MENKUBN "
        strSQL = strSQL & " ,HIRYONO "
        strSQL = strSQL & " ,GEKIBUTU "

        strSQL = strSQL & " ,YUKIN "
        strSQL = strSQL & " ,YUKINS "
        strSQL = strSQL & " ,KIUKIN "
        strSQL = strSQL & " ,KIUKINS "
        strSQL = strSQL & " ,TANABAN2 "
        strSQL = strSQL & " ,TANABAN3 "
        strSQL = strSQL & " ,OYACD "
        strSQL = strSQL & " ,MKUBN "
        strSQL = strSQL & " ,TAXNO_D "
        strSQL = strSQL & " ,TAXNO "
        strSQL = strSQL & " ,TAXNO2 "
        strSQL = strSQL & " ,UKINS_K2 "
        strSQL = strSQL & " ,UKIN_K2 "
        strSQL = strSQL & " ,UKINS1_K2 "
        strSQL = strSQL & " ,UKIN1_K2 "
        strSQL = strSQL & " ,UKINS2_K2 "
        strSQL = strSQL & " ,UKIN2_K2 "
        ' The last seven target columns take no values from SYOHN; the SELECT fills them with
        ' literals built from this method's own values and fields.
        strSQL = strSQL & " ,PR_SEQ "
        strSQL = strSQL & " ,PR_MODE "
        strSQL = strSQL & " ,PR_DATE "
        strSQL = strSQL & " ,PR_TIME "
        strSQL = strSQL & " ,PR_TNMTNO "
        strSQL = strSQL & " ,PR_TANTO "
        strSQL = strSQL & " ,PR_PGMID  "

        strSQL = strSQL & " ) "
        strSQL = strSQL & " SELECT  "

        strSQL = strSQL & "  KAISYA  "
        strSQL = strSQL & " ,TENPO   "
        strSQL = strSQL & " ,CD      "
        strSQL = strSQL & " ,SCD     "
        strSQL = strSQL & " ,NM      "
        strSQL = strSQL & " ,KANA    "
        strSQL = strSQL & " ,KIKAKU  "
        strSQL = strSQL & " ,BUMON   "
        strSQL = strSQL & " ,MAKER   "
        strSQL = strSQL & " ,CLASS   "
        strSQL = strSQL & " ,REPOT   "
        strSQL = strSQL & " ,HINBAN  "
        strSQL = strSQL & " ,COLOR   "
        strSQL = strSQL & " ,SSIZE   "
        strSQL = strSQL & " ,URITAX  "
        strSQL = strSQL & " ,SIRTAX  "
        strSQL = strSQL & " ,ITAK    "
        strSQL = strSQL & " ,SETKUB  "
        strSQL = strSQL & " ,NKUBN1  "
        strSQL = strSQL & " ,NKUBN2  "
        strSQL = strSQL & " ,PBAISU  "
        strSQL = strSQL & " ,MIX     "
        strSQL = strSQL & " ,TANABAN "
        strSQL = strSQL & " ,TANTO   "
        strSQL = strSQL & " ,SYUKYU  "
        strSQL = strSQL & " ,DOSUU   "
        strSQL = strSQL & " ,YOURYOU "
        strSQL = strSQL & " ,IRISUU  "
        strSQL = strSQL & " ,TANI    "
        strSQL = strSQL & " ,TEIKA   "
        strSQL = strSQL & " ,IDKIN   "
        strSQL = strSQL & " ,SIIRE   "
        strSQL = strSQL & " ,UKINS   "
        strSQL = strSQL & " ,UKIN    "
        strSQL = strSQL & " ,DKINS   "
        strSQL = strSQL & " ,DKIN    "
        strSQL = strSQL & " ,TUKINS  "
        strSQL = strSQL & " ,TUKIN   "
        strSQL = strSQL & " ,TDKINS  "
        strSQL = strSQL & " ,TDKIN   "
        strSQL = strSQL & " ,SIIRE1  "
        strSQL = strSQL & " ,UKINS1  "
        strSQL = strSQL & " ,UKIN1   "
        strSQL = strSQL & " ,DKINS1  "
        strSQL = strSQL & " ,DKIN1   "
        strSQL = strSQL & " ,SIIRE2  "
        strSQL = strSQL & " ,UKINS2  "
        strSQL = strSQL & " ,UKIN2   "
        strSQL = strSQL & " ,DKINS2  "
        strSQL = strSQL & " ,DKIN2   "
        strSQL = strSQL & " ,KUKIN1  "
        strSQL = strSQL & " ,KUKIN2  "
        strSQL = strSQL & " ,KUKIN3  "
        strSQL = strSQL & " ,UDATE   "
        strSQL = strSQL & " ,SETDATE "
        strSQL = strSQL & " ,HENDATE "
        strSQL = strSQL & " ,DELDATE "
        strSQL = strSQL & " ,KOSDATE "
        strSQL = strSQL & " ,KOSTIME "
        strSQL = strSQL & " ,TNMTNO  "
        strSQL = strSQL & " ,PGMID   "
        strSQL = strSQL & " ,SSDATE  "
        strSQL = strSQL & " ,ESDATE  "
        strSQL = strSQL & " ,COLONO  "
        strSQL = strSQL & " ,SIZENO  "
        strSQL = strSQL & " ,KISETU  "
        strSQL = strSQL & " ,GENKA   "
        strSQL = strSQL & " ,PRES    "
        strSQL = strSQL & " ,KIKAKCD1"
        strSQL = strSQL & " ,KIKAKCD2"
        strSQL = strSQL & " ,KIKAKCD3"
        strSQL = strSQL & " ,KIKAKCD4"
        strSQL = strSQL & " ,KIKAKCD5"
        strSQL = strSQL & " ,KIKAKCD6"
        strSQL = strSQL & " ,HINKUBN1"
        strSQL = strSQL & " ,HINKUBN2"
        strSQL = strSQL & " ,ZKOSU   "
        strSQL = strSQL & " ,ZDKEI   "
        strSQL = strSQL & " ,ZUKEI   "
        strSQL = strSQL & " ,OPEN1   "
        strSQL = strSQL & " ,KINKYU "
        strSQL = strSQL & " ,KDATE "
        strSQL = strSQL & " ,HUkin1    "
        strSQL = strSQL & " ,HUkin1S   "
        strSQL = strSQL & " ,HUkin2    "
        strSQL = strSQL & " ,HUkin2S   "
        strSQL = strSQL & " ,HUkin3    "
        strSQL = strSQL & " ,HUkin3S   "
        strSQL = strSQL & " ,HUkin4    "
        strSQL = strSQL & " ,HUkin4S   "
        strSQL = strSQL & " ,HUkin5    "
        strSQL = strSQL & " ,HUkin5S   "
        strSQL = strSQL & " ,HUkin6    "
        strSQL = strSQL & " ,HUkin6S   "
        strSQL = strSQL & " ,HUkin7    "
        strSQL = strSQL & " ,HUkin7S   "
        strSQL = strSQL & " ,HUkin8    "
        strSQL = strSQL & " ,HUkin8S   "
        strSQL = strSQL & " ,HUkin9    "
        strSQL = strSQL & " ,HUkin9S   "
        strSQL = strSQL & " ,HUkin10   "
        strSQL = strSQL & " ,HUkin10S  "
        strSQL = strSQL & " ,HTDATE "
        strSQL = strSQL & " ,SMDATE "
        strSQL = strSQL & ",MEMO "
        strSQL = strSQL & " ,NBRITU "
        strSQL = strSQL & " ,HMINSUU "
        strSQL = strSQL & " ,HMAXSUU "
        strSQL = strSQL & ",GAZOU "
        strSQL = strSQL & " ,HINBAN_N"
        strSQL = strSQL & " ,COLOR_N "
        strSQL = strSQL & " ,HKOSU   "
        strSQL = strSQL & " ,HCDATE "
        strSQL = strSQL & " ,BHDATE "
        strSQL = strSQL & " ,MENKUBN "
        strSQL = strSQL & " ,HIRYONO "
        strSQL = strSQL & " ,GEKIBUTU "
        strSQL = strSQL & " ,YUKIN "
        strSQL = strSQL & " ,YUKINS "
        strSQL = strSQL & " ,KIUKIN "
        strSQL = strSQL & " ,KIUKINS "
        strSQL = strSQL & " ,TANABAN2 "
        strSQL = strSQL & " ,TANABAN3 "
        strSQL = strSQL & " ,OYACD "
        strSQL = strSQL & " ,MKUBN "
        strSQL = strSQL & " ,TAXNO_D "
        strSQL = strSQL & " ,TAXNO "
        strSQL = strSQL & " ,TAXNO2 "
        strSQL = strSQL & " ,UKINS_K2 "
        strSQL = strSQL & " ,UKIN_K2 "
        strSQL = strSQL & " ,UKINS1_K2 "
        strSQL = strSQL & " ,UKIN1_K2 "
        strSQL = strSQL & " ,UKINS2_K2 "
        strSQL = strSQL & " ,UKIN2_K2 "
        ' These literals line up with PR_SEQ through PR_PGMID; the numeric fields are concatenated
        ' unquoted, so they must hold numbers.
        strSQL = strSQL & " ," & intSYOHNPRSEQ  'PR_SEQ 
        strSQL = strSQL & " ," & intPR_Mode     'PR_MODE
        ' Format yields zero-padded text and CInt turns it into a number, so a time of 09:05:07 is
        ' stored in PR_TIME as 90507, with the leading zero gone.
        strSQL = strSQL & " ," & CInt(Format(Now, "yyyyMMdd"))   'PR_DATE
        strSQL = strSQL & " ," & CInt(Format(Now, "HHmmss"))     'PR_TIME 
        strSQL = strSQL & " ," & mintSyohnPR_TNMTNO        'PR_TNMTNO
        strSQL = strSQL & " ," & mlngSyohnPR_TANTO       'PR_TANTO
        ' Each single quote in the program id is doubled, so a value such as ab'c becomes 'ab''c'
        ' and stays one SQL string literal.
        strSQL = strSQL & " , '" & Replace(mstrSyohnPR_PGMID, "'", "''") & "'" '処理ブラウザコピーの呼びだし元PGMIDセット
        strSQL = strSQL & " FROM " & strLinkFROM
        strSQL = strSQL & "  WHERE "
        ' The company key here is mintKaisya_Link rather than mintKaisya, so the row copied is the
        ' one the linked database knows under that key, together with mintTenpo and mlngCd.
        strSQL = strSQL & "        KAISYA = " & mintKaisya_Link
        strSQL = strSQL & "    AND TENPO  = " & mintTenpo
        strSQL = strSQL & "    AND CD     = " & mlngCd

    End Sub

    ''' <summary>
    ''' Returns the next SYOHNSEQ_888 value, or 0 when the read fails or returns no row. Each call
    ''' advances the sequence, so values skipped by failed callers are not reused.
    ''' </summary>
    Function FncGetSYOHNSEQ_888() As Integer

        Dim flg As Boolean
        FncGetSYOHNSEQ_888 = 0

        Dim strSQL As String = "SELECT SYOHNSEQ_888.NEXTVAL FROM DUAL "

        ' fncSQL_Read_Exec is expected to leave its result in the shared reader drdMate, and the
        ' code below reads from that reader.
        flg = fncSQL_Read_Exec(strSQL)

        If flg Then
            With drdMate
                If .Read Then
                    ' Only the first column of the first row is used; it is converted to Integer
                    ' implicitly under Option Strict Off.
                    FncGetSYOHNSEQ_888 = .Item(0)
                End If
            End With
        End If
        ' The reader is closed even when the read failed, so the next command on mcmdMate does not
        ' run into an open reader.
        If drdMate IsNot Nothing Then drdMate.Close()


    End Function

    ''' <summary>
    ''' Runs one write inside the transaction the caller already holds in mtrnOracle and never
    ''' commits. A True result therefore means only that the statement ran; the caller must still
    ''' commit.
    ''' </summary>
    Function FncSQL_write_Exec_No(ByVal strSQL As String) As Boolean


        Try
            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            ' Binding the shared transaction makes this write part of the caller's unit of work
            ' together with any earlier statements in it.
            mcmdMate.Transaction = mtrnOracle

            mcmdMate.ExecuteNonQuery()

            FncSQL_write_Exec_No = True

        Catch ex As Exception
            ' A failure rolls back the whole caller transaction, not just this statement, so
            ' earlier writes in the same unit are also undone and the caller must not commit
            ' afterwards.
            mtrnOracle.Rollback()
            ' Interactive runs and automatic runs (gblnAutoRun) log the failing SQL through
            ' different routines, so the error reaches whichever output suits that mode.
            If gblnAutoRun = False Then
                mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Else
                mobjcommDB.psbログ出力ERR_LOG(mstrPGMID, strSQL, Nothing)
            End If
            FncSQL_write_Exec_No = False
        End Try

    End Function

    ''' <summary>
    ''' Runs one write in its own transaction and returns the affected row count, or -1 on failure.
    ''' A count of 0 means the statement ran but matched no rows.
    ''' </summary>
    Function FncSQL_write_Exec_Co(ByVal strSQL As String) As Integer
        ' The new transaction replaces whatever mtrnOracle held, so this method should not be
        ' called while a caller's transaction opened for FncSQL_write_Exec_No is still pending.
        mtrnOracle = mcnnMate.BeginTransaction()
        Try
            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            mcmdMate.Transaction = mtrnOracle

            FncSQL_write_Exec_Co = mcmdMate.ExecuteNonQuery()

            ' The commit happens only after ExecuteNonQuery succeeds; any exception skips it and
            ' goes to the rollback below.
            mtrnOracle.Commit()

        Catch ex As Exception
            mtrnOracle.Rollback()
            If gblnAutoRun = False Then
                mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Else
                mobjcommDB.psbログ出力ERR_LOG(mstrPGMID, strSQL, Nothing)
            End If
            FncSQL_write_Exec_Co = -1
        End Try

    End Function


    ''' <summary>
    ''' Adds the given amounts to DKIN and DKINS of the product selected by mintKaisya, mintTenpo
    ''' and mlngCd, and stamps HENDATE, KOSDATE and KOSTIME with the current date and time. Negative
    ''' amounts lower the values.
    ''' </summary>
    Public Function Fnc親原価_Update(ByVal decDkin As Decimal, _
                                     ByVal decDkins As Decimal) As Boolean
        '**********************************************************
        ' 機  能： 更新処理
        '**********************************************************
        Dim strSQL As String
        Dim blnFlag As Boolean = True

        strSQL = ""
        strSQL = strSQL & " UPDATE  SYOHN  SET "
        ' The date and time go into the SQL as unquoted digits, so KOSTIME 090507 is read by
        ' Oracle as the number 90507.
        strSQL = strSQL & "  HENDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " ,KOSTIME = " & Format(Now, "HHmmss")
        ' The increment is applied in SQL as DKIN + value, so concurrent updates add up instead of
        ' overwriting each other. A value of -5 becomes DKIN + -5, which Oracle accepts.
        strSQL = strSQL & " ,DKIN    = DKIN + " & decDkin
        strSQL = strSQL & " ,DKINS   = DKINS +" & decDkins
        strSQL = strSQL & "  WHERE "
        ' This updates the local SYOHN with mintKaisya, not the linked table that the copy routine
        ' above reads.
        strSQL = strSQL & "        KAISYA = " & mintKaisya
        strSQL = strSQL & "    AND TENPO  = " & mintTenpo
        strSQL = strSQL & "    AND CD     = " & mlngCd

        ' The write joins the caller's open transaction, so the caller commits it or rolls it back
        ' together with its other statements.
        blnFlag = FncSQL_write_Exec_No(strSQL)


        Return blnFlag

    End Function

    ''' <summary>
    ''' Fills DBTable with each distinct product code of company mintKaisya that has DELDATE 0, in
    ''' ascending order. It returns False only when the query or the load throws.
    ''' </summary>
    Public Function fnc商品_Get_Group_CD(ByRef DBTable As DataTable) As Boolean
        '**********************************************************
        ' 処  理： SYOHN_Get_行
        '   戻り値：true
        '**********************************************************
        Dim strSQL As String = ""
        Dim blnFLG As Boolean = True

        ' NVL turns a NULL code into 0, and GROUP BY CD gives each code one row, so a code shared
        ' by several stores appears once.
        strSQL = " SELECT NVL(CD   , 0) AS CD "
        strSQL = strSQL & "  FROM SYOHN "
        strSQL = strSQL & " WHERE KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND DELDATE = 0 "
        strSQL = strSQL & " GROUP BY CD  "
        strSQL = strSQL & " ORDER BY 1"

        ' The table is emptied before the query, so on failure the caller gets an empty table
        ' rather than stale rows.
        DBTable.Clear()

        Try
            ' CommandType is not set here, so the command keeps the type left by the previous use
            ' of mcmdMate; the other methods in this class set it to Text.
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader

            DBTable.Clear()

            ' OverwriteChanges replaces the values of rows whose primary key matches a loaded row,
            ' and rows without a match are added.
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch ex As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            blnFLG = False
        End Try

        ' The IsClosed check is needed because Load may already have closed the reader after
        ' consuming it.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnFLG

    End Function

    ''' <summary>
    ''' Reads a product identified by mudtSYOHN(0) and copies its fields into mudtSYOHN(0). It
    ''' returns True only when a row was found. Type 1 is the only type that has a column list and a
    ''' field mapping.
    ''' </summary>
    Public Function fnc商品_Get_選択(ByVal intType As Integer) As Boolean
        '**********************************************************
        ' 処  理： SYOHN_Get_行
        '   戻り値：true/false
        '**********************************************************
        Dim strSQL As String = ""
        fnc商品_Get_選択 = False

        '---------------------------------------------------------------
        'PHASEⅡ Change 2008.03.23───↓↓↓
        '---------------------------------------------------------------
        strSQL = " SELECT "
        Select Case intType
            Case 1
                strSQL = strSQL & "  NVL(NM         ,' ' ) AS NM "
                strSQL = strSQL & " ,NVL(BUMON      ,0   ) AS BUMON "
                strSQL = strSQL & " ,NVL(UKIN       ,0   ) AS UKIN "
                strSQL = strSQL & " ,NVL(DKIN       ,0   ) AS DKIN "

        End Select

        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA  = " & mudtSYOHN(0).mintKAISYA
        ' With the store lock off, a TENPO of 0 or 99999 (or any value outside 1 to 99998) adds no
        ' store filter, so the lookup matches any store. With the lock on, only the shared store 0
        ' row is read.
        If mintSyohnTenpoLock = 0 Then
            If mudtSYOHN(0).mintTENPO > 0 And mudtSYOHN(0).mintTENPO < 99999 Then
                strSQL = strSQL & "   AND TENPO  = " & mudtSYOHN(0).mintTENPO
            End If
        Else
            strSQL = strSQL & "   AND TENPO  = 0 "
        End If

        strSQL = strSQL & "   AND CD      = " & mudtSYOHN(0).mlngCD
        ' ROWNUM = 1 keeps at most one row. Without an ORDER BY, which row is kept when several
        ' stores match is up to Oracle.
        strSQL = strSQL & "   AND ROWNUM = 1 "

        fnc商品_Get_選択 = fncSQL_Read_Exec(strSQL)
        If fnc商品_Get_選択 = True Then
            With drdMate
                ' A successful query that finds no row still ends with False, so callers can treat
                ' False as not found.
                If .Read = True Then
                    Select Case intType
                        Case 1
                            mudtSYOHN(0).mstrNM = .Item("NM")
                            mudtSYOHN(0).mintBUMON = .Item("BUMON")
                            mudtSYOHN(0).mdecUKIN = .Item("UKIN")
                            ' The values convert to the field types implicitly; NVL in the SELECT
                            ' keeps NULLs from reaching these conversions.
                            mudtSYOHN(0).mdecDKIN = .Item("DKIN")

                    End Select
                    fnc商品_Get_選択 = True
                Else
                    fnc商品_Get_選択 = False
                End If
            End With
        End If
        ' The reader is closed on every path, including when the query fails or finds no row.
        If drdMate IsNot Nothing Then drdMate.Close()
        '---------------------------------------------------------------
        'PHASEⅡ Change 2008.03.23───↑↑↑
        '---------------------------------------------------------------
    End Function

  
    ''' <summary>
    ''' Returns 1 when a live product with the current maker and HINBAN exists, optionally narrowed
    ''' by color and size, and 0 when none exists or the query fails.
    ''' </summary>
    Public Function Fnc品番カラーサイズ_Check(ByVal blnColor As Boolean, _
                                               ByVal blnSize As Boolean) As Integer

        Dim strSQL As String
        Dim intCount As Integer = 0

        Fnc品番カラーサイズ_Check = 0

        '==========================================================================================
        '==========================================================================================
        strSQL = ""
        strSQL = "SELECT" & vbNewLine
        ' ROWNUM = 1 is applied before COUNT, so the result is 0 or 1 rather than the number of
        ' matches. This makes the method an existence check.
        strSQL = strSQL & "  COUNT(0) AS COUNT "

        strSQL = strSQL & " FROM SYOHN" & vbNewLine

        strSQL = strSQL & "      WHERE KAISYA  =  " & mintKaisya

        ' Store lock 1 limits the search to store 0. Otherwise a mintTenpo of 0 or 99999 leaves
        ' out the store filter, and any other value filters on that store.
        If mintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "        AND TENPO   =  0 "
        Else
            If mintTenpo = 99999 Or mintTenpo = 0 Then
            Else
                strSQL = strSQL & "        AND TENPO   =  " & mintTenpo
            End If
        End If
        strSQL = strSQL & "        AND MAKER   =  " & mintMaker
        ' The text values are quoted with inner single quotes doubled, so a HINBAN such as A'1 is
        ' matched literally.
        strSQL = strSQL & "        AND HINBAN  = '" & Replace(mstrHINBAN, "'", "''") & "'"

        ' blnColor and blnSize decide whether color and size take part in the match. With both
        ' False, any color or size of the HINBAN counts.
        If blnColor = True Then
            strSQL = strSQL & "        AND COLOR  = '" & Replace(mstrCOLONm, "'", "''") & "'"
        End If

        If blnSize = True Then
            strSQL = strSQL & "        AND SSIZE  = '" & Replace(mstrSIZENm, "'", "''") & "'"
        End If

        ' Only rows with DELDATE 0 count, so logically deleted products do not block a new entry.
        strSQL = strSQL & "        AND DELDATE = 0 "
        strSQL = strSQL & "        AND ROWNUM  = 1 " & vbNewLine

        If fncSQL_Read_Exec(strSQL) = True Then

            With drdMate
                If .Read = True Then
                    intCount = .Item("COUNT")
                End If
            End With

            Fnc品番カラーサイズ_Check = intCount
        Else
            ' A failed query gives 0, the same result as no match, so callers cannot tell the two
            ' cases apart.
            Fnc品番カラーサイズ_Check = 0
        End If

        If drdMate IsNot Nothing Then drdMate.Close()

        '==========================================================================================
        ' END
        '==========================================================================================

    End Function

    ''' <summary>
    ''' Uses the same filters as Fnc品番カラーサイズ_Check but loads the matching product with the latest
    ''' ESDATE into mudtSYOHN(0). It returns the query result, not whether a row was found.
    ''' </summary>
    Public Function Fncダケシタ_syohn_Disp(ByVal blnColor As Boolean, _
                                       ByVal blnSize As Boolean) As Boolean
        Dim strSQL As String

        Fncダケシタ_syohn_Disp = True
        '==========================================================================================
        'データ取得
        '==========================================================================================
        '==========================================================================================
        strSQL = "SELECT" & vbNewLine

        ' NVL gives NULL columns 0 or a space, so the implicit conversions into mudtSYOHN(0) below
        ' do not meet DBNull.
        strSQL = strSQL & "  NVL(CD   ,0   ) AS CD "
        strSQL = strSQL & " ,NVL(NM   ,' ' ) AS NM "
        strSQL = strSQL & " ,NVL(BUMON,0   ) AS BUMON "
        strSQL = strSQL & " ,NVL(ITAK ,0   ) AS ITAK "
        strSQL = strSQL & " ,NVL(DKIN ,0   ) AS DKIN "
        strSQL = strSQL & " ,NVL(DKINS,0   ) AS DKINS " & vbNewLine

        strSQL = strSQL & " ,NVL(UKIN ,0   ) AS UKIN "
        strSQL = strSQL & " ,NVL(UKINS,0   ) AS UKINS "
        strSQL = strSQL & " ,NVL(KISETU,0  ) AS KISETU "

        strSQL = strSQL & " FROM SYOHN" & vbNewLine

        strSQL = strSQL & "      WHERE KAISYA  =  " & mintKaisya

        ' This store filter must stay the same as in Fnc品番カラーサイズ_Check, so that a product found by
        ' the check is also the one displayed here.
        If mintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "        AND TENPO   =  0 "
        Else
            If mintTenpo = 99999 Or mintTenpo = 0 Then
            Else
                strSQL = strSQL & "        AND TENPO   =  " & mintTenpo
            End If
        End If
        strSQL = strSQL & "        AND MAKER   =  " & mintMaker
        strSQL = strSQL & "        AND HINBAN  = '" & Replace(mstrHINBAN, "'", "''") & "'"

        If blnColor = True Then
            strSQL = strSQL & "        AND COLOR  = '" & Replace(mstrCOLONm, "'", "''") & "'"
        End If

        If blnSize = True Then
            strSQL = strSQL & "        AND SSIZE  = '" & Replace(mstrSIZENm, "'", "''") & "'"
        End If
        strSQL = strSQL & "        AND DELDATE = 0 "
        ' Sorting by ESDATE descending puts the product with the latest ESDATE first, and only
        ' that first row is read.
        strSQL = strSQL & "ORDER BY ESDATE desc "

        Fncダケシタ_syohn_Disp = fncSQL_Read_Exec(strSQL)

        If Fncダケシタ_syohn_Disp = True Then

            With drdMate
                ' When no row matches, mudtSYOHN(0) keeps its earlier values while the method
                ' still returns True, so callers should check for a match first, for example with
                ' Fnc品番カラーサイズ_Check.
                If .Read = True Then
                    mudtSYOHN(0).mlngCD = .Item("CD")
                    mudtSYOHN(0).mstrNM = .Item("NM")
                    mudtSYOHN(0).mintITAK = .Item("ITAK")
                    mudtSYOHN(0).mintBUMON = .Item("BUMON")
                    mudtSYOHN(0).mdecDKIN = .Item("DKIN")
                    mudtSYOHN(0).mdecDKINS = .Item("DKINS")
                    mudtSYOHN(0).mdecUKIN = .Item("UKIN")
                    mudtSYOHN(0).mdecUKINS = .Item("UKINS")
                    mudtSYOHN(0).mintKISETU = .Item("KISETU")
                End If
            End With

        End If

        If drdMate IsNot Nothing Then drdMate.Close()

    End Function



    '==========================================================================================
    ' END
    '==========================================================================================

End Class
