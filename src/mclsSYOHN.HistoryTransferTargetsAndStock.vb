' Copies a loaded product record into a history object and inserts it, builds filtered product
' lists for stock transfers between stores, and reads or adjusts the stock quantity and total
' columns of SYOHN. All methods share the class's connection, command and reader fields (mcnnMate,
' mcmdMate, drdMate), so only one reader can be open at a time. The stock methods key on
' mintKaisya, mintTenpo and mlngCd or the product-number fields, which callers must set first. The
' DataTable methods clear the table, load it from a reader, log the SQL on failure and close the
' reader on both paths.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client

Partial Public Class mclsSYOHN

    ''' <summary>
    ''' Only element 0 of mudtSYOHN is read, so at least one record must be loaded. Every copied
    ''' field, the zeroed stock totals and the stamp fields are passed to Fnc商品履歴_新規, whose result
    ''' becomes this function's return value. intType is stored as the history mode.
    ''' </summary>
    Function Fnc商品変更履歴_Go(ByVal intType As Integer) As Boolean
        Fnc商品変更履歴_Go = True

        With mobjSYOHNPR
            ' The history object gets this object's connection, common DB helper and Oracle
            ' transaction objects, so its insert goes through the same ones.
            mobjSYOHNPR.mcnnMate = mcnnMate
            mobjSYOHNPR.mobjcommDB = mobjcommDB
            mobjSYOHNPR.mtrnOracle = mtrnOracle

            ' Clearing first means any history member not assigned below starts from its cleared
            ' state, not from the values of an earlier call.
            .sub商品履歴_Clear_All()
            .mintKAISYA = mudtSYOHN(0).mintKAISYA
            .mintTENPO = mudtSYOHN(0).mintTENPO
            .mlngCD = mudtSYOHN(0).mlngCD
            .mlngSCD = mudtSYOHN(0).mlngSCD
            .mstrNM = mudtSYOHN(0).mstrNM
            .mstrKANA = mudtSYOHN(0).mstrKANA
            .mstrKIKAKU = mudtSYOHN(0).mstrKIKAKU
            .mintBUMON = mudtSYOHN(0).mintBUMON
            .mintMAKER = mudtSYOHN(0).mintMAKER
            .mintCLASS = mudtSYOHN(0).mintCLASS
            .mintREPOT = mudtSYOHN(0).mintREPOT
            .mstrHINBAN = mudtSYOHN(0).mstrHINBAN
            .mstrCOLOR = mudtSYOHN(0).mstrCOLOR
            .mstrSSIZE = mudtSYOHN(0).mstrSSIZE
            .mintURITAX = mudtSYOHN(0).mintURITAX
            .mintSIRTAX = mudtSYOHN(0).mintSIRTAX
            .mintITAK = mudtSYOHN(0).mintITAK
            .mintSETKUB = mudtSYOHN(0).mintSETKUB
            .mintNKUBN1 = mudtSYOHN(0).mintNKUBN1
            .mintNKUBN2 = mudtSYOHN(0).mintNKUBN2
            .mintPBAISU = mudtSYOHN(0).mintPBAISU
            .mintMIX = mudtSYOHN(0).mintMIX
            .mintTANABAN = mudtSYOHN(0).mintTANABAN
            .mlngTANTO = mudtSYOHN(0).mlngTANTO
            .mintSYUKYU = mudtSYOHN(0).mintSYUKYU
            .mdecDOSUU = mudtSYOHN(0).mdecDOSUU
            .mdecYOURYOU = mudtSYOHN(0).mdecYOURYOU
            .mdecIRISUU = mudtSYOHN(0).mdecIRISUU
            .mintTANI = mudtSYOHN(0).mintTANI
            .mdecTEIKA = mudtSYOHN(0).mdecTEIKA
            .mdecIDKIN = mudtSYOHN(0).mdecIDKIN
            .mintSIIRE = mudtSYOHN(0).mintSIIRE
            .mdecUKINS = mudtSYOHN(0).mdecUKINS
            .mdecUKIN = mudtSYOHN(0).mdecUKIN
            .mdecDKINS = mudtSYOHN(0).mdecDKINS
            .mdecDKIN = mudtSYOHN(0).mdecDKIN
            .mdecTUKINS = mudtSYOHN(0).mdecTUKINS
            .mdecTUKIN = mudtSYOHN(0).mdecTUKIN
            .mdecTDKINS = mudtSYOHN(0).mdecTDKINS
            .mdecTDKIN = mudtSYOHN(0).mdecTDKIN
            .mintSIIRE1 = mudtSYOHN(0).mintSIIRE1
            .mdecUKINS1 = mudtSYOHN(0).mdecUKINS1
            .mdecUKIN1 = mudtSYOHN(0).mdecUKIN1
            .mdecDKINS1 = mudtSYOHN(0).mdecDKINS1
            .mdecDKIN1 = mudtSYOHN(0).mdecDKIN1
            .mintSIIRE2 = mudtSYOHN(0).mintSIIRE2
            .mdecUKINS2 = mudtSYOHN(0).mdecUKINS2
            .mdecUKIN2 = mudtSYOHN(0).mdecUKIN2
            .mdecDKINS2 = mudtSYOHN(0).mdecDKINS2
            .mdecDKIN2 = mudtSYOHN(0).mdecDKIN2
            .mdecKUKIN1 = mudtSYOHN(0).mdecKUKIN1
            .mdecKUKIN2 = mudtSYOHN(0).mdecKUKIN2
            .mdecKUKIN3 = mudtSYOHN(0).mdecKUKIN3
            .mintUDATE = mudtSYOHN(0).mintUDATE
            .mintSETDATE = mudtSYOHN(0).mintSETDATE
            .mintHENDATE = mudtSYOHN(0).mintHENDATE
            .mintDELDATE = mudtSYOHN(0).mintDELDATE
            .mintKOSDATE = mudtSYOHN(0).mintKOSDATE
            .mintKOSTIME = mudtSYOHN(0).mintKOSTIME
            .mintTNMTNO = mudtSYOHN(0).mintTNMTNO
            .mstrPGMID = mudtSYOHN(0).mstrPGMID
            .mintSSDATE = mudtSYOHN(0).mintSSDATE
            .mintesdate = mudtSYOHN(0).mintESDATE
            .mintCOLONO = mudtSYOHN(0).mintCOLONO
            .mintSIZENO = mudtSYOHN(0).mintSIZENO
            .mintKISETU = mudtSYOHN(0).mintKISETU
            .mintGENKA = mudtSYOHN(0).mintGENKA
            .mintPRES = mudtSYOHN(0).mintPRES

            .mintKIKAKCD1 = mudtSYOHN(0).mintKIKAKCD1
            .mintKIKAKCD2 = mudtSYOHN(0).mintKIKAKCD2
            .mintKIKAKCD3 = mudtSYOHN(0).mintKIKAKCD3
            .mintKIKAKCD4 = mudtSYOHN(0).mintKIKAKCD4
            .mintKIKAKCD5 = mudtSYOHN(0).mintKIKAKCD5
            .mintKIKAKCD6 = mudtSYOHN(0).mintKIKAKCD6

            .mintHINKUBN1 = mudtSYOHN(0).mintHINKUBN1
            .mintHINKUBN2 = mudtSYOHN(0).mintHINKUBN2
            ' The stock totals are written as zero rather than copied, so the history row never
            ' carries the record's stock figures.
            .mdecZKOSU = 0
            .mdecZDKEI = 0
            .mdecZUKEI = 0

            .mstrOPEN1 = mudtSYOHN(0).mstrOPEN1
            .mintKINKYU = mudtSYOHN(0).mintKINKYU
            .mintKDATE = mudtSYOHN(0).mintKDATE
            .mdecHUkin1 = mudtSYOHN(0).mdecHUkin1
            .mdecHUkin1S = mudtSYOHN(0).mdecHUkin1S
            .mdecHUkin2 = mudtSYOHN(0).mdecHUkin2
            .mdecHUkin2S = mudtSYOHN(0).mdecHUkin2S
            .mdecHUkin3 = mudtSYOHN(0).mdecHUkin3
            .mdecHUkin3S = mudtSYOHN(0).mdecHUkin3S
            .mdecHUkin4 = mudtSYOHN(0).mdecHUkin4
            .mdecHUkin4S = mudtSYOHN(0).mdecHUkin4S
            .mdecHUkin5 = mudtSYOHN(0).mdecHUkin5
            .mdecHUkin5S = mudtSYOHN(0).mdecHUkin5S
            .mdecHUkin6 = mudtSYOHN(0).mdecHUkin6
            .mdecHUkin6S = mudtSYOHN(0).mdecHUkin6S
            .mdecHUkin7 = mudtSYOHN(0).mdecHUkin7
            .mdecHUkin7S = mudtSYOHN(0).mdecHUkin7S
            .mdecHUkin8 = mudtSYOHN(0).mdecHUkin8
            .mdecHUkin8S = mudtSYOHN(0).mdecHUkin8S
            .mdecHUkin9 = mudtSYOHN(0).mdecHUkin9
            .mdecHUkin9S = mudtSYOHN(0).mdecHUkin9S
            .mdecHUkin10 = mudtSYOHN(0).mdecHUkin10
            .mdecHUkin10S = mudtSYOHN(0).mdecHUkin10S
            .mintHTDATE = mudtSYOHN(0).mintHTDATE
            .mintSMDATE = mudtSYOHN(0).mintSMDATE
            .mstrMEMO = mudtSYOHN(0).mstrMEMO
            .mintNBRITU = mudtSYOHN(0).mintNBRitu
            .mintHMINSUU = mudtSYOHN(0).mintHMINSUU
            .mintHMAXSUU = mudtSYOHN(0).mintHMAXSUU
            .mstrGAZOU = mudtSYOHN(0).mstrGAZOU
            .mintHINBAN_N = mudtSYOHN(0).mintHINBAN_N
            .mintCOLOR_N = mudtSYOHN(0).mintCOLOR_N
            .mintHKOSU = mudtSYOHN(0).mintHKOSU
            .mintHCDATE = mudtSYOHN(0).mintHCDATE
            .mintBHDATE = mudtSYOHN(0).mintBHDATE
            .mintMENKUBN = mudtSYOHN(0).mintMENKUBN
            .mintHIRYONO = mudtSYOHN(0).mintHIRYONO
            .mintGEKIBUTU = mudtSYOHN(0).mintGEKIBUTU

            .mdecYUKIN = mudtSYOHN(0).mdecYUKIN
            .mdecYUKINS = mudtSYOHN(0).mdecYUKINS
            .mdecKIUKIN = mudtSYOHN(0).mdecKIUKIN
            .mdecKIUKINS = mudtSYOHN(0).mdecKIUKINS

            .mintTANABAN2 = mudtSYOHN(0).mintTANABAN2
            .mintTANABAN3 = mudtSYOHN(0).mintTANABAN3
            .mlngOYACD = mudtSYOHN(0).mlngOYACD

            .mintMKUBN = mudtSYOHN(0).mintMKUBN
            .mintFPOINT = mudtSYOHN(0).mintFPOINT

            .mintTAXNO_D = mudtSYOHN(0).mintTAXNO_D
            .mintTAXNO = mudtSYOHN(0).mintTAXNO
            .mintTAXNO2 = mudtSYOHN(0).mintTAXNO2

            .mdecUKINS_K2 = mudtSYOHN(0).mdecUKINS_K2
            .mdecUKIN_K2 = mudtSYOHN(0).mdecUKIN_K2
            .mdecUKINS1_K2 = mudtSYOHN(0).mdecUKINS1_K2
            .mdecUKIN1_K2 = mudtSYOHN(0).mdecUKIN1_K2
            .mdecUKINS2_K2 = mudtSYOHN(0).mdecUKINS2_K2
            .mdecUKIN2_K2 = mudtSYOHN(0).mdecUKIN2_K2

            ' The stamp uses the current clock plus terminal, staff and program values held in
            ' this class, which the caller must set before calling.
            .mintPR_MODE = intType
            ' Format returns an 8-digit text such as yyyyMMdd; with Option Strict Off it converts
            ' implicitly into the integer field. The time on the next line comes from a second
            ' read of Now.
            .mintPR_DATE = Format(Now, "yyyyMMdd")
            .mintPR_TIME = Format(Now, "HHmmss")
            .mintPR_TNMTNO = mintSyohnPR_TNMTNO
            .mlngPR_TANTO = mlngSyohnPR_TANTO

            .mstrPR_PGMID = mstrSyohnPR_PGMID

            Fnc商品変更履歴_Go = .Fnc商品履歴_新規()
        End With
    End Function
    ''' <summary>
    ''' Fills DBTable with the codes of undeleted products (DELDATE = 0) in one company and store,
    ''' with their three supplier columns renamed SIIRE1 to SIIRE3, plus three EOS columns. Optional
    ''' department, supplier and maker ranges narrow the rows. Returns False after logging if the
    ''' query fails.
    ''' </summary>
    Public Function Fnc店間移動対象_Get(ByRef DBTable As System.Data.DataTable,
                                   ByVal intTenpo As Integer,
                                   ByVal intBumon_S As Integer, ByVal intBumon_E As Integer,
                                   ByVal intSiire_S As Integer, ByVal intSiire_E As Integer,
                                   ByVal intMaker_S As Integer, ByVal intMaker_E As Integer) As Boolean
        Fnc店間移動対象_Get = True

        Dim strSQL As String = ""

        strSQL = ""
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "        NVL(A.CD    ,0 ) AS CD "
        strSQL = strSQL & "       ,NVL(A.SIIRE ,0 ) AS SIIRE1 "
        strSQL = strSQL & "       ,NVL(A.SIIRE1,0 ) AS SIIRE2 "
        strSQL = strSQL & "       ,NVL(A.SIIRE2,0 ) AS SIIRE3 "
        ' The EOS columns are constant zero here; they only give the result table those three
        ' columns.
        strSQL = strSQL & "       ,0                AS EOSCD1 "
        strSQL = strSQL & "       ,0                AS EOSCD2 "
        strSQL = strSQL & "       ,0                AS EOSCD3 "
        strSQL = strSQL & "   FROM SYOHN A "
        strSQL = strSQL & "  WHERE A.KAISYA  = " & mintKaisya
        strSQL = strSQL & "    AND A.DELDATE = 0 "
        strSQL = strSQL & "    AND A.TENPO   = " & intTenpo

        ' A range that equals the full default (0 to 9999 for department) adds no condition. Equal
        ' ends add an equality, e.g. 10 and 10 gives BUMON = 10. Other pairs add BETWEEN, e.g. 10
        ' and 20 gives BUMON BETWEEN 10 AND 20.
        If intBumon_S = 0 And intBumon_E = 9999 Then
        ElseIf intBumon_S = intBumon_E Then
            strSQL = strSQL & "    AND A.BUMON = " & intBumon_S
        Else
            strSQL = strSQL & "    AND A.BUMON BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If

        ' The supplier range uses 999999 as its default upper end, not the department's 9999.
        If intSiire_S = 0 And intSiire_E = 999999 Then
        ElseIf intSiire_S = intSiire_E Then
            strSQL = strSQL & "    AND A.SIIRE = " & intSiire_S
        Else
            strSQL = strSQL & "    AND A.SIIRE BETWEEN " & intSiire_S & " AND " & intSiire_E
        End If

        ' The maker range uses 999999999 as its default upper end.
        If intMaker_S = 0 And intMaker_E = 999999999 Then
        ElseIf intMaker_S = intMaker_E Then
            strSQL = strSQL & "    AND A.MAKER = " & intMaker_S
        Else
            strSQL = strSQL & "    AND A.MAKER BETWEEN " & intMaker_S & " AND " & intMaker_E
        End If

        ' ORDER BY 1 sorts on the first selected column, the product code.
        strSQL = strSQL & " ORDER BY 1 "

        ' Clearing before the Try means a failed query leaves the caller with an empty table, not
        ' stale rows.
        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            ' OverwriteChanges loads the rows as Unchanged. Because the table was just cleared,
            ' every row from the reader is added.
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch exp As Exception
            ' The log gets the program id and the SQL text, not the exception. The caller sees
            ' only the False result.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Fnc店間移動対象_Get = False
        End Try
        ' The reader is closed after the Try so this runs on both success and failure. The
        ' IsClosed check skips a reader that is already closed.
        If drdMate IsNot Nothing AndAlso Not drdMate.IsClosed Then drdMate.Close()
    End Function
    ''' <summary>
    ''' Runs the same query as Fnc店間移動対象_Get and also returns, through strWhere, the same conditions
    ''' written against alias C. The caller can then apply the identical product filter to another
    ''' statement.
    ''' </summary>
    Public Function Fnc店間移動対象_Get2(ByRef DBTable As System.Data.DataTable,
                                   ByVal intTenpo As Integer,
                                   ByVal intBumon_S As Integer, ByVal intBumon_E As Integer,
                                   ByVal intSiire_S As Integer, ByVal intSiire_E As Integer,
                                   ByVal intMaker_S As Integer, ByVal intMaker_E As Integer,
                                   ByRef strWhere As String) As Boolean
        Fnc店間移動対象_Get2 = True

        Dim strSQL As String = ""

        strSQL = ""
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "        NVL(A.CD    ,0 ) AS CD "
        strSQL = strSQL & "       ,NVL(A.SIIRE ,0 ) AS SIIRE1 "
        strSQL = strSQL & "       ,NVL(A.SIIRE1,0 ) AS SIIRE2 "
        strSQL = strSQL & "       ,NVL(A.SIIRE2,0 ) AS SIIRE3 "
        strSQL = strSQL & "       ,0                AS EOSCD1 "
        strSQL = strSQL & "       ,0                AS EOSCD2 "
        strSQL = strSQL & "       ,0                AS EOSCD3 "
        strSQL = strSQL & "   FROM SYOHN A "
        strSQL = strSQL & "  WHERE A.KAISYA  = " & mintKaisya
        strSQL = strSQL & "    AND A.DELDATE = 0 "
        strSQL = strSQL & "    AND A.TENPO   = " & intTenpo

        If intBumon_S = 0 And intBumon_E = 9999 Then
        ElseIf intBumon_S = intBumon_E Then
            strSQL = strSQL & "    AND A.BUMON = " & intBumon_S
        Else
            strSQL = strSQL & "    AND A.BUMON BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If

        If intSiire_S = 0 And intSiire_E = 999999 Then
        ElseIf intSiire_S = intSiire_E Then
            strSQL = strSQL & "    AND A.SIIRE = " & intSiire_S
        Else
            strSQL = strSQL & "    AND A.SIIRE BETWEEN " & intSiire_S & " AND " & intSiire_E
        End If

        If intMaker_S = 0 And intMaker_E = 999999999 Then
        ElseIf intMaker_S = intMaker_E Then
            strSQL = strSQL & "    AND A.MAKER = " & intMaker_S
        Else
            strSQL = strSQL & "    AND A.MAKER BETWEEN " & intMaker_S & " AND " & intMaker_E
        End If

        strSQL = strSQL & " ORDER BY 1 "


        ' strWhere is replaced, not appended to, and begins with WHERE, so the caller must place
        ' it right after a FROM that defines alias C. It is built even when the query later fails.
        strWhere = "  WHERE C.KAISYA  = " & mintKaisya
        strWhere = strWhere & "    AND C.DELDATE = 0 "
        strWhere = strWhere & "    AND C.TENPO   = " & intTenpo

        If intBumon_S = 0 And intBumon_E = 9999 Then
        ElseIf intBumon_S = intBumon_E Then
            strWhere = strWhere & "    AND C.BUMON = " & intBumon_S
        Else
            strWhere = strWhere & "    AND C.BUMON BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If

        If intSiire_S = 0 And intSiire_E = 999999 Then
        ElseIf intSiire_S = intSiire_E Then
            strWhere = strWhere & "    AND C.SIIRE = " & intSiire_S
        Else
            strWhere = strWhere & "    AND C.SIIRE BETWEEN " & intSiire_S & " AND " & intSiire_E
        End If

        If intMaker_S = 0 And intMaker_E = 999999999 Then
        ElseIf intMaker_S = intMaker_E Then
            strWhere = strWhere & "    AND C.MAKER = " & intMaker_S
        Else
            strWhere = strWhere & "    AND C.MAKER BETWEEN " & intMaker_S & " AND " & intMaker_E
        End If

        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch exp As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Fnc店間移動対象_Get2 = False
        End Try
        If drdMate IsNot Nothing AndAlso Not drdMate.IsClosed Then drdMate.Close()

    End Function
    ''' <summary>
    ''' Reads the quantity and both totals for the one product keyed by company, store and code into
    ''' mdecZKOSU, mdecZDKEI and mdecZUKEI. The code reads drdMate after fncSQL_Read_Exec, which is
    ''' expected to leave the result there. If no row matches, the fields stay zero and the return
    ''' value is still that call's result.
    ''' </summary>
    Public Function Fnc在庫取得() As Boolean
        Fnc在庫取得 = True

        Dim strSQL As String = ""

        strSQL = " SELECT "
        strSQL = strSQL & "  NVL(ZKOSU, 0 ) AS ZKOSU "
        strSQL = strSQL & " ,NVL(ZDKEI, 0 ) AS ZDKEI "
        strSQL = strSQL & " ,NVL(ZUKEI, 0 ) AS ZUKEI "
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND CD     = " & mlngCd

        ' The fields are reset before the query, so a missing row or a failed read leaves zeros,
        ' not values from an earlier product.
        mdecZKOSU = 0
        mdecZDKEI = 0
        mdecZUKEI = 0
        Fnc在庫取得 = fncSQL_Read_Exec(strSQL)
        If Fnc在庫取得 = True Then
            '有ったので返す
            With drdMate
                ' Only the first row is read. NVL in the query turns NULL columns into 0 before
                ' they reach the decimal fields.
                If .Read() = True Then
                    mdecZKOSU = .Item("ZKOSU")
                    mdecZDKEI = .Item("ZDKEI")
                    mdecZUKEI = .Item("ZUKEI")
                End If
            End With
        End If
        ' The reader is closed whatever the outcome, without the IsClosed check the DataTable
        ' methods use.
        If drdMate IsNot Nothing Then drdMate.Close()

    End Function

    ''' <summary>
    ''' Sums the quantity and totals over all rows in the company that match optional filters. A
    ''' store applies only when above 0, a product number when not blank, and colour and size
    ''' numbers when above 0. For example, store 0, product number AB, colour 3 and size 0 gives the
    ''' totals for AB in colour 3 across every store and size.
    ''' </summary>
    Public Function Fnc在庫取得_選択() As Boolean
        Fnc在庫取得_選択 = True

        Dim strSQL As String = ""

        strSQL = " SELECT "
        ' An aggregate without GROUP BY always returns one row. SUM over no matching rows gives
        ' NULL, so the outer NVL makes that row read as zeros.
        strSQL = strSQL & "  NVL(SUM(NVL(ZKOSU, 0 )),0) AS ZKOSU "
        strSQL = strSQL & " ,NVL(SUM(NVL(ZDKEI, 0 )),0) AS ZDKEI "
        strSQL = strSQL & " ,NVL(SUM(NVL(ZUKEI, 0 )),0) AS ZUKEI "
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya

        If mintTenpo > 0 Then
            strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        End If

        If Trim(mstrHINBAN) = "" Then
        Else
            ' The trimmed product number is put inside quotes, and each apostrophe in it is
            ' doubled so it stays part of the text value.
            strSQL = strSQL & "   AND HINBAN = '" & Replace(Trim(mstrHINBAN), "'", "''") & "'"
        End If

        If mintCOLONO > 0 Then
            strSQL = strSQL & "   AND COLONO = " & mintCOLONO
        End If

        If mintSIZENO > 0 Then
            strSQL = strSQL & "   AND SIZENO = " & mintSIZENO
        End If

        mdecZKOSU = 0
        mdecZDKEI = 0
        mdecZUKEI = 0
        Fnc在庫取得_選択 = fncSQL_Read_Exec(strSQL)
        If Fnc在庫取得_選択 = True Then
            '有ったので返す
            With drdMate
                If .Read() = True Then
                    mdecZKOSU = .Item("ZKOSU")
                    mdecZDKEI = .Item("ZDKEI")
                    mdecZUKEI = .Item("ZUKEI")
                End If
            End With
        End If
        If drdMate IsNot Nothing Then drdMate.Close()

    End Function
    ''' <summary>
    ''' Adds the differences mdecZKOSU_Sa, mdecZDKEI_Sa and mdecZUKEI_sa to the stored columns in
    ''' one UPDATE. The new value is worked out by the database from its current value, not from a
    ''' value read earlier. A negative difference subtracts: a quantity of 10 with a difference of
    ''' -3 becomes 7. The change time is stamped, and the result comes from FncSQL_write_Exec_No.
    ''' </summary>
    Public Function Fnc在庫差分追加() As Boolean
        Fnc在庫差分追加 = True
        Dim strSQL As String = ""

        strSQL = ""
        strSQL = strSQL & " UPDATE SYOHN SET "
        strSQL = strSQL & "   ZKOSU  = ZKOSU + " & mdecZKOSU_Sa
        strSQL = strSQL & "  ,ZDKEI  = ZDKEI + " & mdecZDKEI_Sa
        strSQL = strSQL & "  ,ZUKEI  = ZUKEI + " & mdecZUKEI_sa
        ' KOSDATE and KOSTIME are written as 8-digit and 6-digit numbers from two separate reads
        ' of the clock.
        strSQL = strSQL & "  ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSTIME = " & Format(Now, "HHmmss")
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND CD     = " & mlngCd

        Fnc在庫差分追加 = FncSQL_write_Exec_No(strSQL)

    End Function

    ''' <summary>
    ''' Lists the quantity of product mlngCd in every store of the company, with the store name. It
    ''' starts as False and becomes True only after the table loads.
    ''' </summary>
    Public Function Fnc在庫取得_ALL(ByRef DBTable As System.Data.DataTable) As Boolean
        Fnc在庫取得_ALL = False

        Dim strSQL As String = ""

        strSQL = " SELECT "
        strSQL = strSQL & "   NVL(A.TENPO, 0)  AS TENPO, "
        strSQL = strSQL & "   NVL(B.NM, 0)     AS TENPONM, "
        strSQL = strSQL & "   NVL(A.ZKOSU, 0)  AS ZKOSU "
        strSQL = strSQL & " FROM  SYOHN A, "
        strSQL = strSQL & "       (SELECT NVL(CD,0)   AS CD,"
        strSQL = strSQL & "               NVL(NM,' ') AS NM"
        strSQL = strSQL & "          FROM TENPO"
        strSQL = strSQL & "         WHERE KAISYA = " & mintKaisya
        strSQL = strSQL & "       ) B"
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND A.CD     = " & mlngCd
        ' The Oracle (+) marks B as the optional side of an outer join. A SYOHN row whose store
        ' has no TENPO row still appears, and its TENPONM comes from the NVL default.
        strSQL = strSQL & "   AND A.TENPO  = B.CD(+)"

        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)
            Fnc在庫取得_ALL = True

        Catch exp As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Fnc在庫取得_ALL = False
        End Try
        If drdMate IsNot Nothing AndAlso Not drdMate.IsClosed Then drdMate.Close()

    End Function


    ''' <summary>
    ''' For each store and each OPEN1 value made only of digits, returns the smallest product code,
    ''' with OPEN1 converted to the number KIKAKU. Rows are sorted by store, then KIKAKU.
    ''' </summary>
    Public Function Fnc店舗規格商品_DataTable_Get(ByRef DBTable As System.Data.DataTable) As Boolean
        Fnc店舗規格商品_DataTable_Get = False

        Dim strSQL As String = ""

        strSQL = " SELECT  Coalesce(A.TENPO   , 0  )  AS TENPO "
        strSQL = strSQL & " ,To_Number(A.OPEN1) AS KIKAKU"
        ' MIN picks the lowest code in each group. If codes 120 and 95 share a store and OPEN1
        ' value, CD is 95.
        strSQL = strSQL & " ,MIN(Coalesce(A.CD  , 0  )) AS CD "
        strSQL = strSQL & "  FROM SYOHN A  "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        ' The pattern keeps only all-digit OPEN1 values, so To_Number never meets letters. Oracle
        ' stores an empty string as NULL, and NULL never matches, so blank OPEN1 rows are dropped.
        ' Grouping uses the raw text, so 007 and 7 form two groups that both show KIKAKU 7.
        strSQL = strSQL & "   AND REGEXP_LIKE(OPEN1, '^[0-9]*$') "
        strSQL = strSQL & " GROUP BY A.TENPO , A.OPEN1 "
        strSQL = strSQL & " ORDER BY 1,2 "

        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)
            Fnc店舗規格商品_DataTable_Get = True

        Catch exp As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Fnc店舗規格商品_DataTable_Get = False
        End Try
        If drdMate IsNot Nothing AndAlso Not drdMate.IsClosed Then drdMate.Close()
    End Function

End Class
