Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Imports clsCommDB
Imports clsSSYOHN
Imports clsSNAME
Imports clsSYOHNPR

Partial Public Class mclsSYOHN

    '-------------------------------------------------------------------------------
    '   機能:   在庫売価原価取得_F8043SN
    '   戻値:   True    : 非True
    '           
    '   引数:   
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc在庫売価原価取得_F8043SN() As Boolean
        Dim strSQL As String
        Dim blnRET As Boolean

        blnRET = True

        strSQL = ""
        ' Reads one product row with its supplier row, and copies stock quantity, prices,
        ' classification and supplier tax fields into mdecZKOSU, mintTenpo and mudtSYOHN(0). The
        ' return value only tells whether the query ran, not whether a row was found.
        strSQL = " SELECT * FROM ( SELECT "
        ' The inner query sorts by store and the outer ROWNUM = 1 keeps only the first row. When
        ' several stores hold the same product code, the lowest store number wins. ROWNUM must
        ' stay outside the ORDER BY, because Oracle assigns ROWNUM before sorting.
        strSQL = strSQL & "  NVL(A.ZKOSU, 0 ) AS ZKOSU "
        strSQL = strSQL & " ,NVL(A.UKIN , 0 ) AS UKIN  "
        strSQL = strSQL & " ,NVL(A.UKINS, 0 ) AS UKINS "
        strSQL = strSQL & " ,NVL(A.DKIN , 0 ) AS DKIN  "
        strSQL = strSQL & " ,NVL(A.DKINS, 0 ) AS DKINS "
        strSQL = strSQL & " ,NVL(A.TENPO, 0 ) AS TENPO "
        strSQL = strSQL & " ,NVL(A.BUMON, 0 ) AS BUMON "

        strSQL = strSQL & " ,NVL(A.SIIRE, 0 ) AS SIIRE "
        strSQL = strSQL & " ,NVL(A.MAKER, 0 ) AS MAKER "

        ' NVL turns null columns into 0 or a single space, so a missing value never reaches the
        ' typed assignments below as DBNull.
        strSQL = strSQL & " ,NVL(A.HINBAN ,' ') AS HINBAN "
        strSQL = strSQL & " ,NVL(A.COLOR  ,' ') AS COLOR "
        strSQL = strSQL & " ,NVL(A.SSIZE  ,' ') AS SSIZE "
        strSQL = strSQL & " ,NVL(A.COLONO, 0 ) AS COLONO "
        strSQL = strSQL & " ,NVL(A.SIZENO, 0 ) AS SIZENO "
        strSQL = strSQL & " ,NVL(A.KISETU, 0 ) AS KISETU "

        strSQL = strSQL & " ,NVL(A.ITAK   ,0  ) AS ITAK "
        strSQL = strSQL & " ,NVL(A.SIRTAX ,0  ) AS SIRTAX "

        ' SIIRE is outer-joined, so a product with no matching supplier row still comes back, with
        ' these three columns as 0.
        strSQL = strSQL & " ,NVL(B.SOUGAKU,0  ) AS SOUGAKU "
        strSQL = strSQL & " ,NVL(B.TAXKUBN,0  ) AS TAXKUBN "
        strSQL = strSQL & " ,NVL(B.CYOUAI ,0  ) AS CYOUAI "

        strSQL = strSQL & " ,NVL(A.HINBAN_N ,0  ) AS HINBANN "
        strSQL = strSQL & " ,NVL(A.COLOR_N  ,0  ) AS COLORN "

        strSQL = strSQL & " FROM SYOHN A , SIIRE B "

        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       A.KAISYA = " & mintKaisya
        ' With the lock flag at 0, mintTenpo narrows the search only when it is 1 to 99998. A
        ' value of 0 or 99999 leaves every store eligible. Example: mintTenpo = 0 with rows in
        ' stores 3 and 7 returns the store 3 row. Any other flag value restricts the search to
        ' store 0.
        If mintSyohnTenpoLock = 0 Then
            If mintTenpo > 0 And mintTenpo < 99999 Then
                strSQL = strSQL & "   AND TENPO  = " & mintTenpo
            End If
        Else
            strSQL = strSQL & "   AND TENPO  = 0 "
        End If
        strSQL = strSQL & "   AND A.CD     = " & mlngCd

        strSQL = strSQL & "   AND A.KAISYA  = B.KAISYA(+) "
        strSQL = strSQL & "   AND A.SIIRE   = B.CD(+) "

        strSQL = strSQL & "   ORDER BY A.TENPO ) WHERE ROWNUM = 1 "

        ' The buffer and both outputs are reset only after the SQL text is built, because
        ' mintTenpo feeds the store filter above. If no row is read, they stay cleared and
        ' mintTenpo is left at 0.
        sub商品_Clear_All()

        mdecZKOSU = 0
        mintTenpo = 0

        blnRET = fncSQL_Read_Exec(strSQL)

        If blnRET = True Then
            With drdMate
                ' ROWNUM = 1 allows at most one row, so a single Read is enough.
                If .Read = True Then
                    mdecZKOSU = .Item("ZKOSU")
                    ' mintTenpo takes the store of the row found, which can differ from the store
                    ' asked for when no store filter was added.
                    mintTenpo = .Item("TENPO")

                    mudtSYOHN(0).mdecUKIN = .Item("UKIN")
                    mudtSYOHN(0).mdecUKINS = .Item("UKINS")
                    mudtSYOHN(0).mdecDKIN = .Item("DKIN")
                    mudtSYOHN(0).mdecDKINS = .Item("DKINS")
                    mudtSYOHN(0).mintBUMON = .Item("BUMON")

                    mudtSYOHN(0).mintSIIRE = .Item("SIIRE")
                    mudtSYOHN(0).mintMAKER = .Item("MAKER")

                    mudtSYOHN(0).mstrHINBAN = .Item("HINBAN")

                    mudtSYOHN(0).mstrCOLOR = .Item("COLOR")
                    mudtSYOHN(0).mstrSSIZE = .Item("SSIZE")
                    mudtSYOHN(0).mintCOLONO = .Item("COLONO")
                    mudtSYOHN(0).mintSIZENO = .Item("SIZENO")
                    mudtSYOHN(0).mintKISETU = .Item("KISETU")

                    mudtSYOHN(0).mintITAK = .Item("ITAK")
                    mudtSYOHN(0).mintSIRTAX = .Item("SIRTAX")

                    ' The supplier columns SOUGAKU, TAXKUBN and CYOUAI land in mintKIKAKCD1 to
                    ' mintKIKAKCD3, in that order.
                    mudtSYOHN(0).mintKIKAKCD1 = .Item("SOUGAKU")
                    mudtSYOHN(0).mintKIKAKCD2 = .Item("TAXKUBN")
                    mudtSYOHN(0).mintKIKAKCD3 = .Item("CYOUAI")

                    mudtSYOHN(0).mintHINBAN_N = .Item("HINBANN")
                    mudtSYOHN(0).mintCOLOR_N = .Item("COLORN")
                End If
            End With
        End If

        ' The reader is closed whether or not a row was read, so drdMate, which every method here
        ' reuses, is not left open.
        If drdMate IsNot Nothing Then drdMate.Close()

        Return blnRET
    End Function

    '-------------------------------------------------------------------------------
    '   機能:   棚卸記入表出力
    '   戻値:   True    : 非True
    '           
    '   引数:   
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc棚卸記入表(ByRef dtbTable As DataTable, ByVal intTENPO_S As Integer, ByVal intTENPO_E As Integer, ByVal intBUNRI_S As Integer, ByVal intBUNRI_E As Integer, ByVal intBUMON_S As Integer, ByVal intBUMON_E As Integer, ByVal intSIIRE_S As Integer, ByVal intSIIRE_E As Integer, ByVal intMAKER_S As Integer, ByVal intMAKER_E As Integer, ByVal intTANA_S As Integer, ByVal intTANA_E As Integer, ByVal lngSYOHN_S As Long, ByVal lngSYOHN_E As Long) As Boolean

        ' Loads into dtbTable the live products (DELDATE = 0) that fall inside every given range,
        ' sorted by store then product code. Each start/end pair follows the same three-way rule
        ' shown below.
        Dim strSQL As String

        Dim errmsg As Exception
        Dim blnRET As Boolean

        blnRET = True

        strSQL = ""

        strSQL = strSQL & " SELECT "

        strSQL = strSQL & "   NVL(A.TENPO  ,0 )  AS TENPO "
        strSQL = strSQL & "  ,NVL(A.CD     ,0 )  AS SYOHN "
        strSQL = strSQL & "  ,NVL(A.NM     ,' ') AS NAME "
        strSQL = strSQL & "  ,NVL(A.BUMON  ,0 )  AS BUMON "

        strSQL = strSQL & "  ,NVL(A.MAKER  ,0 )  AS MAKER "
        strSQL = strSQL & "  ,NVL(A.TANABAN,0 )  AS TANA "

        ' BUMON is outer-joined only to reach its GRUP column. When a BUNRI range is applied,
        ' products with no BUMON row have a null GRUP and drop out.
        strSQL = strSQL & " FROM SYOHN A , BUMON B  "

        strSQL = strSQL & "  WHERE A.KAISYA  = " & mintKaisya
        strSQL = strSQL & "    AND A.DELDATE = 0 "
        strSQL = strSQL & "    AND A.KAISYA  = B.KAISYA(+)"
        strSQL = strSQL & "    AND A.BUMON   = B.CD(+)"
        ' A lock flag of 1 forces store 0 and ignores intTENPO_S and intTENPO_E entirely.
        If mintSyohnTenpoLock = 1 Then
            strSQL = strSQL & " AND A.TENPO = 0 "
        Else
            ' Each pair adds nothing when it equals its full-range sentinel, an equality when
            ' start equals end, and a BETWEEN otherwise. Example: 5 and 5 gives "= 5", 5 and 20
            ' gives "BETWEEN 5 AND 20", 0 and 99999 adds nothing. A start above its end makes
            ' BETWEEN match nothing, so the table comes back empty.
            If intTENPO_S = 0 And intTENPO_E = 99999 Then
            ElseIf intTENPO_S = intTENPO_E Then
                strSQL = strSQL & " AND A.TENPO = " & intTENPO_S
            Else
                strSQL = strSQL & " AND A.TENPO " & "BETWEEN " & intTENPO_S & " AND " & intTENPO_E
            End If
        End If


        ' The sentinels differ per field: 9999 here and for BUMON, 999999 for SIIRE, 999999999 for
        ' MAKER, 99999999 for TANABAN, 9999999999999 for CD. Callers must pass exactly these
        ' values to mean no limit.
        If intBUNRI_S = 0 And intBUNRI_E = 9999 Then
        ElseIf intBUNRI_S = intBUNRI_E Then
            strSQL = strSQL & " AND B.GRUP = " & intBUNRI_S
        Else
            strSQL = strSQL & " AND B.GRUP " & " BETWEEN " & intBUNRI_S & " AND " & intBUNRI_E
        End If
        If intBUMON_S = 0 And intBUMON_E = 9999 Then
        ElseIf intBUMON_S = intBUMON_E Then
            strSQL = strSQL & " AND A.BUMON = " & intBUMON_S
        Else
            strSQL = strSQL & " AND A.BUMON " & "BETWEEN " & intBUMON_S & " AND " & intBUMON_E
        End If

        If intSIIRE_S = 0 And intSIIRE_E = 999999 Then
        ElseIf intSIIRE_S = intSIIRE_E Then
            strSQL = strSQL & " AND A.SIIRE = " & intSIIRE_S
        Else
            strSQL = strSQL & " AND A.SIIRE " & "BETWEEN " & intSIIRE_S & " AND " & intSIIRE_E
        End If
        If intMAKER_S = 0 And intMAKER_E = 999999999 Then
        ElseIf intMAKER_S = intMAKER_E Then
            strSQL = strSQL & " AND A.MAKER = " & intMAKER_S
        Else
            strSQL = strSQL & " AND A.MAKER " & "BETWEEN " & intMAKER_S & " AND " & intMAKER_E
        End If
        If intTANA_S = 0 And intTANA_E = 99999999 Then
        ElseIf intTANA_S = intTANA_E Then
            strSQL = strSQL & " AND A.TANABAN = " & intTANA_S
        Else
            strSQL = strSQL & " AND A.TANABAN " & "BETWEEN " & intTANA_S & " AND " & intTANA_E
        End If
        ' The product-code sentinel is larger than the Integer range, which is why these bounds
        ' are Long.
        If lngSYOHN_S = 0 And lngSYOHN_E = 9999999999999 Then
        ElseIf lngSYOHN_S = lngSYOHN_E Then
            strSQL = strSQL & " AND A.CD    = " & lngSYOHN_S
        Else
            strSQL = strSQL & " AND A.CD    " & "BETWEEN " & lngSYOHN_S & " AND " & lngSYOHN_E
        End If
        ' The positional ORDER BY 1, 2 sorts by the TENPO and SYOHN columns of the select list, so
        ' reordering the columns changes the sort.
        strSQL = strSQL & " ORDER BY 1 , 2 "

        ' Clearing first means a failed query leaves the caller's table empty instead of holding
        ' rows from an earlier call.
        dtbTable.Clear()

        Try
            '****   Command生成
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            '****   読込処理実行
            drdMate = mcmdMate.ExecuteReader()

            '****   読込処理
            dtbTable.Clear()
            ' Load consumes the reader. If the table has no columns yet, its schema is taken from
            ' the select-list aliases.
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRET = True

        Catch errmsg
            '****   Exception発生

            '****   Log(ERR)出力
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            ' Exceptions are not rethrown. The SQL text goes to the error log and the caller sees
            ' only False.
            blnRET = False
        End Try

        ' Close runs only on a reader that exists and is still open, which covers both a failed
        ' ExecuteReader and a reader that is already closed.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRET

    End Function

    '-------------------------------------------------------------------------------
    '   機能:   
    '   戻値:   True    : 非True
    '           
    '   引数:   
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc未決済所得(ByRef dtbTable As DataTable, _
                                  ByVal intKDATE As Integer, _
                                  ByVal intTenpo_S As Integer, _
                                  ByVal intTenpo_E As Integer, _
                                  ByVal lngTanto_S As Long, _
                                  ByVal lngTanto_E As Long, _
                                  ByVal intBumon_S As Integer, _
                                  ByVal intBumon_E As Integer) As Boolean

        ' Lists the company's live products whose KDATE is 0 or on or after intKDATE. Each row
        ' carries store, TANTO and product code only, sorted in that order.
        Dim strSQL As String

        Dim errmsg As Exception
        Dim blnRET As Boolean

        blnRET = True
        '******************************************************************
        strSQL = ""
        strSQL = ""

        strSQL = strSQL & " SELECT "

        strSQL = strSQL & "        NVL(A.TENPO ,  0) AS TENPO "
        strSQL = strSQL & "       ,NVL(A.TANTO ,  0) AS TANTO "
        strSQL = strSQL & "       ,NVL(A.CD    ,  0) AS SYOHN "

        strSQL = strSQL & "  FROM SYOHN A  "
        ' No store lock flag is checked here, so the store range always applies as given.
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya & vbCrLf

        ' Same sentinel rule as the stock-sheet query: 0–99999 for stores, 0–9999999999999 for
        ' TANTO and 0–9999 for BUMON mean no filter.
        If intTenpo_S = 0 And intTenpo_E = 99999 Then
        ElseIf intTenpo_S = intTenpo_E Then
            strSQL = strSQL & "   AND A.TENPO  =  " & intTenpo_S
        Else
            strSQL = strSQL & "   AND A.TENPO  " & "BETWEEN " & intTenpo_S & " AND " & intTenpo_E
        End If

        If lngTanto_S = 0 And lngTanto_E = 9999999999999 Then
        ElseIf lngTanto_S = lngTanto_E Then
            strSQL = strSQL & "   AND A.TANTO  =  " & lngTanto_S
        Else
            strSQL = strSQL & "   AND A.TANTO  " & "BETWEEN " & lngTanto_S & " AND " & lngTanto_E
        End If

        If intBumon_S = 0 And intBumon_E = 9999 Then
        ElseIf intBumon_S = intBumon_E Then
            strSQL = strSQL & "   AND A.BUMON  =  " & intBumon_S
        Else
            strSQL = strSQL & "   AND A.BUMON  " & "BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If

        ' Example with intKDATE = 100: KDATE 0, 100 and 150 pass, and KDATE 99 is excluded. A
        ' KDATE of 0 passes for any intKDATE.
        strSQL = strSQL & " AND ( A.KDATE = 0 OR A.KDATE >= " & intKDATE & ")"

        strSQL = strSQL & " AND A.DELDATE = 0 "

        ' The sort is by TENPO, TANTO, SYOHN, the first three select-list columns.
        strSQL = strSQL & " ORDER BY 1,2,3 " & vbCrLf

        dtbTable.Clear()

        Try
            '****   Command生成
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            '****   読込処理実行
            drdMate = mcmdMate.ExecuteReader()

            '****   読込処理
            dtbTable.Clear()
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch errmsg
            '****   Exception発生

            '****   Log(ERR)出力
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            ' blnRET is not set again inside Try, so on success it keeps its initial True.
            blnRET = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRET

    End Function
    '-------------------------------------------------------------------------------
    '   機能:   
    '   戻値:   True    : 非True
    '           
    '   引数:   
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc未決済所得_1(ByRef dtbTable As DataTable, _
                                  ByVal intKDATE As Integer, _
                                  ByVal intTenpo_S As Integer, _
                                  ByVal intTenpo_E As Integer, _
                                  ByVal lngTanto_S As Long, _
                                  ByVal lngTanto_E As Long, _
                                  ByVal intBumon_S As Integer, _
                                  ByVal intBumon_E As Integer) As Boolean

        ' Same filters and order as Fnc未決済所得, but each row also carries NM and KDATE, so callers
        ' can see which KDATE let the row through.
        Dim strSQL As String

        Dim errmsg As Exception
        Dim blnRET As Boolean

        blnRET = True
        '******************************************************************
        strSQL = ""
        strSQL = ""

        strSQL = strSQL & " SELECT "

        strSQL = strSQL & "        NVL(A.TENPO ,  0) AS TENPO "
        strSQL = strSQL & "       ,NVL(A.TANTO ,  0) AS TANTO "
        strSQL = strSQL & "       ,NVL(A.CD    ,  0) AS SYOHN "
        strSQL = strSQL & "       ,NVL(A.NM    ,' ') AS NM    "

        strSQL = strSQL & "       ,NVL(A.KDATE ,  0) AS KDATE "

        strSQL = strSQL & "  FROM SYOHN A  "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya & vbCrLf

        If intTenpo_S = 0 And intTenpo_E = 99999 Then
        ElseIf intTenpo_S = intTenpo_E Then
            strSQL = strSQL & "   AND A.TENPO  =  " & intTenpo_S
        Else
            strSQL = strSQL & "   AND A.TENPO  " & "BETWEEN " & intTenpo_S & " AND " & intTenpo_E
        End If

        If lngTanto_S = 0 And lngTanto_E = 9999999999999 Then
        ElseIf lngTanto_S = lngTanto_E Then
            strSQL = strSQL & "   AND A.TANTO  =  " & lngTanto_S
        Else
            strSQL = strSQL & "   AND A.TANTO  " & "BETWEEN " & lngTanto_S & " AND " & lngTanto_E
        End If

        If intBumon_S = 0 And intBumon_E = 9999 Then
        ElseIf intBumon_S = intBumon_E Then
            strSQL = strSQL & "   AND A.BUMON  =  " & intBumon_S
        Else
            strSQL = strSQL & "   AND A.BUMON  " & "BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If

        ' The KDATE test is identical to Fnc未決済所得, so both methods return the same rows and differ
        ' only in columns.
        strSQL = strSQL & " AND ( A.KDATE = 0 OR A.KDATE >= " & intKDATE & ")"

        strSQL = strSQL & " AND A.DELDATE = 0 "

        strSQL = strSQL & " ORDER BY 1,2,3" & vbCrLf

        dtbTable.Clear()

        Try
            '****   Command生成
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            '****   読込処理実行
            drdMate = mcmdMate.ExecuteReader()

            '****   読込処理
            dtbTable.Clear()
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch errmsg
            '****   Exception発生

            '****   Log(ERR)出力
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            blnRET = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRET

    End Function

    '-------------------------------------------------------------------------------
    '   機能:   
    '   戻値:   True    : 非True
    '           
    '   引数:   
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc未決済所得_2(ByRef dtbTable As DataTable, _
                                  ByVal intDATE As Integer, _
                                  ByVal intTenpo_S As Integer, _
                                  ByVal intTenpo_E As Integer, _
                                  ByVal lngTanto_S As Long, _
                                  ByVal lngTanto_E As Long, _
                                  ByVal intBumon_S As Integer, _
                                  ByVal intBumon_E As Integer) As Boolean

        ' Narrower than the two methods above. It returns only live products whose KDATE is
        ' exactly 0 and whose SSDATE is on or before intDATE.
        Dim strSQL As String

        Dim errmsg As Exception
        Dim blnRET As Boolean

        blnRET = True
        '******************************************************************
        strSQL = ""
        strSQL = ""

        strSQL = strSQL & " SELECT "

        strSQL = strSQL & "        NVL(A.TENPO ,  0) AS TENPO "
        strSQL = strSQL & "       ,NVL(A.TANTO ,  0) AS TANTO "
        strSQL = strSQL & "       ,NVL(A.CD    ,  0) AS SYOHN "
        strSQL = strSQL & "       ,NVL(A.NM    ,' ') AS NM    "

        strSQL = strSQL & "  FROM SYOHN A  "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya & vbCrLf

        If intTenpo_S = 0 And intTenpo_E = 99999 Then
        ElseIf intTenpo_S = intTenpo_E Then
            strSQL = strSQL & "   AND A.TENPO  =  " & intTenpo_S
        Else
            strSQL = strSQL & "   AND A.TENPO  " & "BETWEEN " & intTenpo_S & " AND " & intTenpo_E
        End If

        If lngTanto_S = 0 And lngTanto_E = 9999999999999 Then
        ElseIf lngTanto_S = lngTanto_E Then
            strSQL = strSQL & "   AND A.TANTO  =  " & lngTanto_S
        Else
            strSQL = strSQL & "   AND A.TANTO  " & "BETWEEN " & lngTanto_S & " AND " & lngTanto_E
        End If

        If intBumon_S = 0 And intBumon_E = 9999 Then
        ElseIf intBumon_S = intBumon_E Then
            strSQL = strSQL & "   AND A.BUMON  =  " & intBumon_S
        Else
            strSQL = strSQL & "   AND A.BUMON  " & "BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If

        ' Any nonzero KDATE excludes the product, whatever its value compared with intDATE.
        strSQL = strSQL & " AND A.KDATE = 0 "
        strSQL = strSQL & " AND A.DELDATE = 0 "
        ' Example with intDATE = 100: SSDATE 100 passes and SSDATE 101 does not.
        strSQL = strSQL & " AND A.SSDATE <= " & intDATE

        strSQL = strSQL & " ORDER BY 1,2,3" & vbCrLf

        dtbTable.Clear()

        Try
            '****   Command生成
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            '****   読込処理実行
            drdMate = mcmdMate.ExecuteReader()

            '****   読込処理
            dtbTable.Clear()
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)

        Catch errmsg
            '****   Exception発生

            '****   Log(ERR)出力
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            blnRET = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRET

    End Function

    '-------------------------------------------------------------------------------
    '   機能:   移動平均原価_登録（更新）	
    '   戻値:   True    : 非True
    '           
    '   引数:    
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc移動平均原価_設定(ByVal intTenpo As Integer, ByVal lngCD As Long, ByVal decIDKIN As Decimal) As Boolean

        ' Writes decIDKIN to one product keyed by company, store and code, and stamps KOSDATE and
        ' KOSTIME from the clock. It then runs Fnc送信商品ファイル処理(1) with that key, so True means both
        ' steps succeeded.
        Dim strSQL As String
        Dim blnRET As Boolean

        blnRET = True

        strSQL = " UPDATE SYOHN SET  "

        strSQL = strSQL & "  IDKIN  = " & decIDKIN
        ' The formatted digits are inserted without quotes, so they are stored as numbers. A time
        ' of 093015 becomes 93015.
        strSQL = strSQL & " ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " ,KOSTIME = " & Format(Now, "HHmmss")

        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & intTenpo
        strSQL = strSQL & "   AND CD     = " & lngCD

        ' After a successful update, the product buffer is cleared and refilled with only the key.
        ' The clear must come first, or it would wipe the key values set for the following call.
        If FncSQL_write_Exec_No(strSQL) = True Then
            Call sub商品_Clear_All()
            mudtSYOHN(0).mintKAISYA = mintKaisya
            mudtSYOHN(0).mintTENPO = intTenpo
            mudtSYOHN(0).mlngCD = lngCD

            blnRET = Fnc送信商品ファイル処理(1)
        Else
            ' When the update fails, the follow-up call is skipped and mudtSYOHN(0) is left
            ' untouched.
            blnRET = False
        End If

        Return blnRET
    End Function


    '-------------------------------------------------------------------------------
    '   機能:緊急登録（フィールド指定）
    '   戻値:   True    : 非True
    '           
    '   引数:
    '           
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fnc緊急登録_Get(ByRef DBTable As System.Data.DataTable, ByVal intS_Tenpo As Integer, ByVal intE_Tenpo As Integer, ByVal intS_Date As Integer, ByVal intE_Date As Integer, ByVal intS_Bumon As Integer, ByVal intE_Bumon As Integer, ByVal intS_Siire As Integer, ByVal intE_Siire As Integer, ByVal strKINKYU As String) As Boolean
        ' Loads products whose TENPO, SETDATE, BUMON and SIIRE all fall inside the given ranges.
        ' Unlike the other list methods, every range is always applied with BETWEEN, so callers
        ' must pass real bounds. A start above its end returns no rows.
        Dim strSQL As String
        Dim errmsg As Exception
        Dim blnRET As Boolean

        blnRET = True

        strSQL = ""
        strSQL = strSQL & " SELECT "

        strSQL = strSQL & "   NVL(TENPO   ,0 ) AS TENPO "
        strSQL = strSQL & "  ,NVL(CD      ,0 ) AS CD    "
        strSQL = strSQL & "  ,NVL(NM      ,0 ) AS NM    "
        strSQL = strSQL & "  ,NVL(SETDATE ,0 ) AS SETDATE "
        strSQL = strSQL & "  ,NVL(BUMON   ,0 ) AS BUMON "
        strSQL = strSQL & "  ,NVL(SIIRE   ,0 ) AS SIIRE "
        strSQL = strSQL & "  ,NVL(DKIN    ,0 ) AS DKIN  "
        strSQL = strSQL & "  ,NVL(UKIN    ,0 ) AS UKIN  "
        strSQL = strSQL & "  ,NVL(KINKYU  ,0 ) AS KINKYU "

        strSQL = strSQL & " FROM SYOHN WHERE KAISYA = " & mintKaisya

        strSQL = strSQL & "  AND TENPO   BETWEEN " & intS_Tenpo & " AND " & intE_Tenpo
        strSQL = strSQL & "  AND SETDATE BETWEEN " & intS_Date & " AND " & intE_Date
        strSQL = strSQL & "  AND BUMON   BETWEEN " & intS_Bumon & " AND " & intE_Bumon
        strSQL = strSQL & "  AND SIIRE   BETWEEN " & intS_Siire & " AND " & intE_Siire

        ' strKINKYU is appended verbatim after the last range condition, so it must begin with a
        ' space and carry its own AND condition or ORDER BY.
        strSQL = strSQL & strKINKYU

        '****   Table Clear
        DBTable.Clear()

        Try
            '****   Command生成
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            '****   読込処理実行
            drdMate = mcmdMate.ExecuteReader()

            '****   読込処理
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRET = True

        Catch errmsg
            '****   Exception発生

            '****   Log(ERR)出力
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            blnRET = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRET
    End Function
    '-------------------------------------------------------------------------------
    '   機能: Update（実行）
    '   戻値:   True    : OK   False：非OK
    '   引数:   
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fncミックス商品削除_PELSALIA(ByVal intMix As Integer) As Boolean
        ' Removes every product of the company from mix group intMix by setting MIX to 0. Passing
        ' 0 matches only rows already at 0, so nothing changes.
        Dim strSQL As String
        Dim blnRET As Boolean

        blnRET = True

        strSQL = ""
        strSQL = ""

        ' Run this only after Fncミックス送信商品削除_PELSALIA for the same intMix. That method finds its
        ' targets through SYOHN.MIX, so once MIX is reset here it would match nothing.
        strSQL = strSQL & " UPDATE SYOHN SET "
        strSQL = strSQL & " MIX = 0 "

        strSQL = strSQL & " WHERE KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND MIX    = " & intMix

        blnRET = FncSQL_write_Exec_No(strSQL)

        Return blnRET

    End Function

    '-------------------------------------------------------------------------------
    '   機能: Delete（実行）
    '   戻値:   True    : OK   False：非OK
    '   引数:   
    '   備考:   
    '-------------------------------------------------------------------------------
    Public Function Fncミックス送信商品削除_PELSALIA(ByVal intMix As Integer) As Boolean
        ' Deletes the SSYOHN rows whose company, store and code match a live SYOHN product in mix
        ' group intMix. Products with a nonzero DELDATE keep their SSYOHN rows.
        Dim strSQL As String
        Dim blnRET As Boolean

        blnRET = True

        strSQL = ""
        strSQL = ""

        strSQL = strSQL & " DELETE FROM SSYOHN "
        ' The multi-column IN compares the (KAISYA, TENPO, CD) triple as a unit, so a row is
        ' removed only when all three values match the same product row.
        strSQL = strSQL & "   WHERE ( KAISYA,TENPO,CD ) IN "
        strSQL = strSQL & "  ( SELECT X.KAISYA AS KAISYA ,X.TENPO AS TENPO , X.CD AS CD "
        strSQL = strSQL & "      FROM SYOHN X "
        strSQL = strSQL & "     WHERE X.KAISYA = " & mintKaisya
        strSQL = strSQL & "       AND X.MIX    = " & intMix
        strSQL = strSQL & "       AND X.DELDATE = 0 ) "

        ' The result of FncSQL_write_Exec_No is returned unchanged, with no follow-up step as in
        ' Fnc移動平均原価_設定.
        blnRET = FncSQL_write_Exec_No(strSQL)
        '***** DELETE
        Return blnRET

    End Function


End Class
