' Builds Oracle SQL against the SYOHN product table, joined in places to BUMON or TENPO, from
' range arguments and from the class's shared fields mintKaisya, mintTenpo, mintMix and mlngCd.
' The search and report methods share one sequence: run the query on the shared command mcmdMate
' over mcnnMate, load the reader held in the shared field drdMate into the caller's DataTable, log
' the SQL through mobjcommDB on failure, then close the reader. The mix methods only write SQL
' into the ByRef string for the caller to execute. The date methods execute their UPDATE
' statements through FncSQL_write_Exec_No and run a second update only when the first reports
' success. The discard and DATE2 checks return True without reading any table.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports clsSYOHN.mclsSYOHN.Data
Imports cls共通処理.mcls共通処理.Value

Imports Oracle.DataAccess.Client
Imports cls共通処理
Imports System.Linq

Partial Public Class mclsSYOHN

#Region "　検索用　"

    ''' <summary>
    ''' 商品マスター_検索（条件付）
    ''' </summary>
    ''' <param name="DBTable">   i/o  Dataset   データセット</param>
    ''' <param name="intTENPO">   in   Integer   店舗コード</param>
    ''' <param name="intBUNRIFrom">   in   Integer   分類コード From</param>
    ''' <param name="intBUNRITo">   in   Integer   分類コード To</param>
    ''' <param name="intBUMONFrom">   in   Integer  部門コード From</param>
    ''' <param name="intBUMONTo">   in   Integer  部門コード To</param>
    ''' <returns>function   Boolean     True：正常終了、False：エラー終了</returns>
    '''<history>
    '''********************************************************************************************
    ''' システム名 商品項目検索処理                   
    ''' 関 数 名 Public Function FncSQL_DataTable_Get_条件_100 
    '''----------------------------------------------------------------------------------------------
    ''' 機能説明 引数に示された針条件に従って、適合したレコードを取得し、引数に示されたデータセット
    '''          に設定する。
    '''----------------------------------------------------------------------------------------------
    ''' 作成日　 2011.03.24
    ''' </history>
    Public Function FncSQL_DataTable_Get_条件_100(ByRef DBTable As DataTable,
                                        ByVal intTENPO As Integer, ByVal intBUNRIFrom As Integer,
                                        ByVal intBUNRITo As Integer, ByVal intBUMONFrom As Integer, ByVal intBUMONTo As Integer) As Boolean

        ' The result stays False unless the reader has been loaded into the table; the Catch sets
        ' it False as well.
        Dim blnRtn As Boolean = False
        Dim strSQL As String = ""

        ' When mintSyohnTenpoLock is 1, the store argument is replaced by 0, so the query reads
        ' the rows kept under TENPO 0 whatever store the caller passed.
        If mintSyohnTenpoLock = 1 Then
            intTENPO = 0
        End If

        ' NVL turns null codes into 0 and null names into a single space, so the loaded CD and NM
        ' columns never hold DBNull.
        strSQL = " SELECT * FROM ( SELECT NVL(A.CD, 0) AS CD, NVL(A.NM, ' ') AS NM "
        strSQL = strSQL & " FROM  SYOHN A , BUMON B"
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND A.TENPO  = " & intTENPO
        ' B.GRUP is filtered without (+). A product whose BUMON has no BUMON row therefore has a
        ' null GRUP, fails the BETWEEN and is left out, despite the outer join below.
        strSQL = strSQL & "   AND B.GRUP   BETWEEN " & intBUNRIFrom & " AND " & intBUNRITo
        strSQL = strSQL & "   AND A.BUMON  BETWEEN " & intBUMONFrom & " AND " & intBUMONTo
        ' The (+) marks BUMON as the optional side of an Oracle outer join on company and
        ' department code.
        strSQL = strSQL & "   AND A.KAISYA  = B.KAISYA(+) "
        strSQL = strSQL & "   AND A.BUMON   = B.CD(+) "
        ' Oracle applies ROWNUM before ORDER BY, so the rows are sorted first and ROWNUM outside
        ' keeps the 100 lowest codes.
        strSQL = strSQL & " ORDER BY 1 ) WHERE ROWNUM <= 100 "

        ' The table is emptied before the Try, so a caller that ignores a False result still finds
        ' no stale rows from an earlier search.
        DBTable.Clear()
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            ' The reader is kept in the class-level field drdMate rather than a local, which is
            ' why the Close after the Try tests the field.
            drdMate = mcmdMate.ExecuteReader
            ' Clearing again just before Load means Load with OverwriteChanges starts from no
            ' rows, so the table holds exactly the rows this query returned.
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRtn = True
        Catch exp As Exception
            ' Only the program ID and the failing SQL text are passed to the log; the exception
            ' object is not forwarded and nothing is rethrown, so the caller sees only False.
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ''戻り値
            blnRtn = False
        End Try

        ' This runs on success and failure alike. The null test covers a field never assigned, and
        ' the IsClosed test avoids closing again a reader an earlier call already closed.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRtn

    End Function
    ''' <summary>
    ''' 商品マスター（催事） 検索（条件付）
    ''' </summary>
    ''' <param name="DBTable">   i/o  Dataset  データセット</param>
    ''' <param name="intMakerFrom">   in Integer   メーカーFrom</param>
    ''' <param name="intMakerTo">   in Integer   メーカーTo</param>
    ''' <returns>function   Boolean     True：正常終了、False：エラー終了</returns>
    '''<history>
    '''********************************************************************************************
    ''' システム名 商品項目検索処理                   
    ''' 関 数 名 Public Function FncSQL_DataTable_Get_条件_F7017HT 
    '''----------------------------------------------------------------------------------------------
    ''' 機能説明 引数に示された針条件に従って、適合したレコードを取得し、引数に示されたデータセット
    '''          に設定する。
    '''----------------------------------------------------------------------------------------------
    ''' 作成日　 2011.04.01
    ''' </history>
    Public Function FncSQL_DataTable_Get_条件_F7017HT(ByRef DBTable As DataTable,
                                        ByVal intMakerFrom As Integer, ByVal intMakerTo As Integer) As Boolean

        ' Unlike the later searches, this one has no store filter, so it returns rows from every
        ' store for the company.
        Dim blnRtn As Boolean = False
        Dim strSQL As String = ""

        ' CD is exposed as JAN and MAKER as BRAND; the caller reads these aliases, not the table's
        ' column names.
        strSQL = " SELECT "
        strSQL = strSQL & "   NVL(A.TENPO,0)     AS TENPO, "
        strSQL = strSQL & "   NVL(A.CD,0)        AS JAN, "
        strSQL = strSQL & "   NVL(A.BUMON, 0)    AS BUMON, "
        strSQL = strSQL & "   NVL(A.MAKER, 0)    AS BRAND, "
        strSQL = strSQL & "   NVL(A.HINBAN, ' ') AS HINBAN, "
        strSQL = strSQL & "   NVL(A.COLOR, ' ')  AS COLOR, "
        strSQL = strSQL & "   NVL(A.SSIZE, ' ')  AS SSIZE, "
        strSQL = strSQL & "   NVL(A.KISETU, 0)   AS KISETU, "
        strSQL = strSQL & "   NVL(A.UKIN, 0)     AS UKIN, "
        strSQL = strSQL & "   NVL(A.ZKOSU, 0)    AS ZKOSU "
        strSQL = strSQL & " FROM  SYOHN A "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        ' The maker range is always applied here; there is no pass-through pair that drops it.
        strSQL = strSQL & "   AND A.MAKER  BETWEEN " & intMakerFrom & " AND " & intMakerTo
        ' ORDER BY 1 sorts on the first selected column, TENPO.
        strSQL = strSQL & " ORDER BY 1"

        ' Same load, log and close sequence as FncSQL_DataTable_Get_条件_100.
        DBTable.Clear()
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRtn = True
        Catch exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ''戻り値
            blnRtn = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRtn

    End Function
    ''' <summary>
    ''' 商品マスター（催事）検索（条件付）
    ''' </summary>
    ''' <param name="DBTable">   i/o  Dataset  データセット</param>
    ''' <param name="intTenpoFrom">   in Integer   店番From</param>
    ''' <param name="intTenpoTo">   in Integer   店番To</param>
    ''' <param name="intBumonFrom">   in Integer   部門From</param>
    ''' <param name="intBumonTo">   in Integer   部門To</param>
    ''' <param name="intMakerFrom">   in Integer   メーカーFrom</param>
    ''' <param name="intMakerTo">   in Integer   メーカーTo</param>
    ''' <param name="aryKisetu">   in int[]   季節</param>
    ''' <returns>function   Boolean     True：正常終了、False：エラー終了</returns>
    '''<history>
    '''********************************************************************************************
    ''' システム名 商品項目検索処理                   
    ''' 関 数 名 Public Function FncSQL_DataTable_Get_条件_F7022HT 
    '''----------------------------------------------------------------------------------------------
    ''' 機能説明 引数に示された針条件に従って、適合したレコードを取得し、引数に示されたデータセット
    '''          に設定する。
    '''----------------------------------------------------------------------------------------------
    ''' 作成日　 2011.04.01
    ''' 更新日　 2011.04.25       　　　            ヒント句の追加・SQL整理修正
    ''' </history>
    Public Function FncSQL_DataTable_Get_条件_F7022HT(ByRef DBTable As DataTable,
                                        ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer,
                                        ByVal intBumonFrom As Integer, ByVal intBumonTo As Integer,
                                        ByVal intMakerFrom As Integer, ByVal intMakerTo As Integer,
                                        ByVal aryKisetu() As Integer) As Boolean

        ' intLoopCnt indexes aryKisetu while the IN list is written.
        Dim blnRtn As Boolean = False
        Dim strSQL As String = ""
        Dim intLoopCnt As Integer

        strSQL = " SELECT /*+  INDEX( SYOHN     PK_SYOHN )  */ "
        strSQL = strSQL & "   NVL(A.TENPO,0)     AS TENPO, "
        strSQL = strSQL & "   NVL(A.CD,0)        AS JAN, "
        strSQL = strSQL & "   NVL(A.BUMON, 0)    AS BUMON, "
        strSQL = strSQL & "   NVL(A.MAKER, 0)    AS BRAND, "
        strSQL = strSQL & "   NVL(A.HINBAN, ' ') AS HINBAN, "
        strSQL = strSQL & "   NVL(A.COLOR, ' ')  AS COLOR, "
        strSQL = strSQL & "   NVL(A.SSIZE, ' ')  AS SSIZE, "
        strSQL = strSQL & "   NVL(A.KISETU, 0)   AS KISETU, "
        strSQL = strSQL & "   NVL(A.UKIN, 0)     AS UKIN, "
        strSQL = strSQL & "   NVL(A.DKIN, 0)     AS DKIN, "
        strSQL = strSQL & "   NVL(A.TEIKA, 0)     AS TEIKA "
        strSQL = strSQL & " FROM  SYOHN A "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya

        ''スルー処理かを判定
        If Not (intTenpoFrom = 0 And intTenpoTo = 99999) Then
            ' The pair 0 to 99999 adds no store condition. Any other pair, for example 100 and
            ' 200, adds TENPO BETWEEN 100 AND 200, which includes both ends.
            strSQL = strSQL & "   AND A.TENPO  BETWEEN " & intTenpoFrom & " AND " & intTenpoTo
        End If

        ''スルー処理かを判定
        If Not (intBumonFrom = 0 And intBumonTo = 9999) Then
            ' The pair 0 to 9999 means all departments and adds no condition.
            strSQL = strSQL & "   AND A.BUMON  BETWEEN " & intBumonFrom & " AND " & intBumonTo
        End If

        ''スルー処理かを判定
        If Not (intMakerFrom = 0 And intMakerTo = 999999999) Then
            ' For makers the pass-through pair here is 0 to 999999999, which is wider than the 0
            ' to 999999 used by the F7023HT search.
            strSQL = strSQL & "   AND A.MAKER  BETWEEN " & intMakerFrom & " AND " & intMakerTo
        End If

        ' A single season is written as an equality, so {3} gives KISETU = 3.
        If aryKisetu.Length = 1 Then
            strSQL = strSQL & " AND A.KISETU = " & aryKisetu(0).ToString
        Else
            ' For {1,2} the loop writes "1," then "2," then "2)", giving IN ( 1,2,2). The repeated
            ' last value does not change which rows match.
            strSQL = strSQL & " AND A.KISETU IN ( "
            For intLoopCnt = 0 To aryKisetu.Length - 1
                strSQL = strSQL & aryKisetu(intLoopCnt).ToString & ","
                If intLoopCnt = aryKisetu.Length - 1 Then
                    strSQL = strSQL & aryKisetu(intLoopCnt).ToString & ")"
                End If
            Next intLoopCnt
        End If


        ' There is no ORDER BY in this query, so rows arrive in whatever order Oracle returns
        ' them.
        DBTable.Clear()
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRtn = True
        Catch exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ''戻り値
            blnRtn = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRtn

    End Function
    ''' <summary>
    ''' 商品マスター（催事）検索（条件付）
    ''' </summary>
    ''' <param name="DBTable">   i/o  Dataset  データセット</param>
    ''' <param name="intTenpoFrom">   in Integer   店番From</param>
    ''' <param name="intTenpoTo">   in Integer   店番To</param>
    ''' <param name="intMakerFrom">   in Integer   メーカーFrom</param>
    ''' <param name="intMakerTo">   in Integer   メーカーTo</param>
    ''' <param name="intBumonFrom">   in Integer   部門From</param>
    ''' <param name="intBumonTo">   in Integer   部門To</param>
    ''' <param name="intKisetuFrom">   in Integer   季節From</param>
    ''' <param name="intKisetuTo">   in Integer   季節To</param>
    ''' <param name="intItakFrom">   in Integer   委託From</param>
    ''' <param name="intItakTo">   in Integer   委託To</param>
    ''' <param name="intEsdateFrom">   in Integer   変更日付From</param>
    ''' <param name="intEsdateTo">   in Integer   変更日付To</param>
    ''' <returns>function   Boolean     True：正常終了、False：エラー終了</returns>
    '''<history>
    '''********************************************************************************************
    ''' システム名 商品項目検索処理                   
    ''' 関 数 名 Public Function FncSQL_DataTable_Get_条件_F7023HT 
    '''----------------------------------------------------------------------------------------------
    ''' 機能説明 引数に示された針条件に従って、適合したレコードを取得し、引数に示されたデータセット
    '''          に設定する。
    '''----------------------------------------------------------------------------------------------
    ''' 作成日　 2011.04.04
    ''' 更新日　 2011.04.25       　　　            ヒント句の追加・SQL整理修正
    ''' </history>
    Public Function FncSQL_DataTable_Get_条件_F7023HT(ByRef DBTable As DataTable,
                                        ByVal intTenpoFrom As Integer, ByVal intTenpoTo As Integer,
                                        ByVal intMakerFrom As Integer, ByVal intMakerTo As Integer,
                                        ByVal intBumonFrom As Integer, ByVal intBumonTo As Integer,
                                        ByVal intKisetuFrom As Integer, ByVal intKisetuTo As Integer,
                                        ByVal intItakFrom As Integer, ByVal intItakTo As Integer,
                                        ByVal intEsdateFrom As Integer, ByVal intEsdateTo As Integer) As Boolean

        ' Every range below is added only when it differs from its pass-through pair, so calling
        ' with all pass-through values returns every SYOHN row for the company.
        Dim blnRtn As Boolean = False
        Dim strSQL As String = ""

        ' This search also returns DKIN, TEIKA, ESDATE and ITAK, which the F7022HT search does not
        ' return.
        strSQL = " SELECT /*+  INDEX( SYOHN     PK_SYOHN )  */ "
        strSQL = strSQL & "   NVL(A.TENPO,0)     AS TENPO, "
        strSQL = strSQL & "   NVL(A.CD,0)        AS JAN, "
        strSQL = strSQL & "   NVL(A.BUMON, 0)    AS BUMON, "
        strSQL = strSQL & "   NVL(A.MAKER, 0)    AS BRAND, "
        strSQL = strSQL & "   NVL(A.HINBAN, ' ') AS HINBAN, "
        strSQL = strSQL & "   NVL(A.KISETU, 0)   AS KISETU, "
        strSQL = strSQL & "   NVL(A.UKIN, 0)     AS UKIN, "
        strSQL = strSQL & "   NVL(A.DKIN, 0)     AS DKIN, "
        strSQL = strSQL & "   NVL(A.TEIKA, 0)    AS TEIKA, "
        strSQL = strSQL & "   NVL(A.ESDATE, 0)   AS ESDATE, "
        strSQL = strSQL & "   NVL(A.COLOR, ' ')    AS COLOR, "
        strSQL = strSQL & "   NVL(A.SSIZE, ' ')    AS SSIZE, "
        strSQL = strSQL & "   NVL(A.ITAK, 0)     AS ITAK "
        strSQL = strSQL & " FROM  SYOHN A "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya

        ''スルー処理かを判定
        If Not (intTenpoFrom = 0 And intTenpoTo = 99999) Then
            ' The pair 0 to 99999 means all stores.
            strSQL = strSQL & "   AND A.TENPO  BETWEEN " & intTenpoFrom & " AND " & intTenpoTo
        End If
        ''スルー処理かを判定
        If Not (intMakerFrom = 0 And intMakerTo = 999999) Then
            ' The maker pass-through pair here is 0 to 999999; a call using 999999999 as the upper
            ' bound adds a BETWEEN condition.
            strSQL = strSQL & "   AND A.MAKER  BETWEEN " & intMakerFrom & " AND " & intMakerTo
        End If
        ''スルー処理かを判定
        If Not (intBumonFrom = 0 And intBumonTo = 9999) Then
            ' The pair 0 to 9999 means all departments.
            strSQL = strSQL & "   AND A.BUMON  BETWEEN " & intBumonFrom & " AND " & intBumonTo
        End If
        ''スルー処理かを判定
        If Not (intKisetuFrom = 0 And intKisetuTo = 9999) Then
            ' Seasons are filtered as a range here, with 0 to 9999 meaning all, rather than the
            ' list used by F7022HT.
            strSQL = strSQL & "   AND A.KISETU  BETWEEN " & intKisetuFrom & " AND " & intKisetuTo
        End If
        ''スルー処理かを判定
        If Not (intItakFrom = 0 And intItakTo = 9) Then
            ' The pair 0 to 9 means every ITAK value and adds no condition.
            strSQL = strSQL & "   AND A.ITAK  BETWEEN " & intItakFrom & " AND " & intItakTo
        End If
        ''スルー処理かを判定
        If Not (intEsdateFrom = 0 And intEsdateTo = 99999999) Then
            ' ESDATE is compared as a plain integer range; the pair 0 to 99999999 adds no
            ' condition.
            strSQL = strSQL & "   AND A.ESDATE  BETWEEN " & intEsdateFrom & " AND " & intEsdateTo
        End If

        ' Same load, log and close sequence as the other searches, with no ORDER BY.
        DBTable.Clear()
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            drdMate = mcmdMate.ExecuteReader
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRtn = True
        Catch exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ''戻り値
            blnRtn = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRtn

    End Function

    ''' <summary>
    ''' Returns SYOHN rows for a SIIRE range across all stores of the company, with CD aliased as
    ''' JAN, using the same load sequence as the other searches.
    ''' </summary>
    Public Function FncSQL_DataTable_Get_条件_F7021HT(ByRef DBTable As DataTable,
                                        ByVal intSiireFrom As Integer, ByVal intSiireTo As Integer) As Boolean

        Dim blnRtn As Boolean = False
        Dim strSQL As String = ""

        strSQL = " SELECT /*+  INDEX( SYOHN     PK_SYOHN )  */ "
        strSQL = strSQL & "   NVL(A.TENPO,0)     AS TENPO, "
        strSQL = strSQL & "   NVL(A.CD,0)        AS JAN, "
        strSQL = strSQL & "   NVL(A.BUMON, 0)    AS BUMON, "
        strSQL = strSQL & "   NVL(A.SIIRE, 0)    AS SIIRE, "
        strSQL = strSQL & "   NVL(A.HINBAN, ' ') AS HINBAN, "
        strSQL = strSQL & "   NVL(A.UKIN, 0)     AS UKIN, "
        strSQL = strSQL & "   NVL(A.COLOR, ' ')   AS COLOR, "
        strSQL = strSQL & "   NVL(A.SSIZE, ' ')   AS SSIZE "
        strSQL = strSQL & " FROM  SYOHN A "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya

        ''スルー処理かを判定
        If Not (intSiireFrom = 0 And intSiireTo = 999999) Then
            ' The pair 0 to 999999 adds no SIIRE condition, so every row for the company is
            ' returned.
            strSQL = strSQL & "   AND A.SIIRE  BETWEEN " & intSiireFrom & " AND " & intSiireTo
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

            blnRtn = True
        Catch exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ''戻り値
            blnRtn = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRtn

    End Function


#End Region

#Region "　破棄チェック"

    ''' <summary>
    ''' 商品マスタ破棄チェック
    ''' </summary>
    ''' <returns>True:PG終了、False:PG続行</returns>
    ''' <history>
    ''' 履歴　2011.08.10
    ''' </history>
    Public Function FncSYOHN_HUKIN_Chk() As Boolean

        ' The value is fixed at True and no table is read, so every caller receives True.
        Dim blnRet As Boolean = True        ''戻り値用

        Return (blnRet)

    End Function

    ''' <summary>
    ''' 商品マスタ．千円市場破棄チェック
    ''' </summary>
    ''' <returns>True:PG終了、False:PG続行</returns>
    ''' <history>
    ''' 履歴　2011.08.10
    ''' </history>
    Public Function FncSSYOHN_HUKIN_Chk() As Boolean

        ' Like FncSYOHN_HUKIN_Chk, this returns a fixed True without any database access.
        Dim blnRet As Boolean = True        ''戻り値用

        Return (blnRet)

    End Function

    ''' <summary>
    ''' 商品マスタ（プロモデスク Wordデータオフライン ）
    ''' </summary>
    ''' <returns>True:PG終了、False:PG続行</returns>
    ''' <history>
    ''' 履歴　2011.08.10
    ''' </history>
    Public Function FncSYOHNPR_HUKIN_Chk() As Boolean

        ' This also returns a fixed True with no query.
        Dim blnRet As Boolean = True        ''戻り値用

        Return (blnRet)

    End Function
#End Region

#Region "　DATE2存在チェック"

    ''' <summary>
    ''' 商品マスタ．特価売出日DATE2存在チェック
    ''' </summary>
    ''' <returns>True:PG終了、False:PG続行</returns>
    ''' <history>
    ''' 履歴　2011.08.10
    ''' </history>
    Public Function FncSYOHN_DATE2_Chk() As Boolean

        ' No DATE2 column is read; the function always returns True.
        Dim blnRet As Boolean = True        ''戻り値用

        Return (blnRet)

    End Function

    ''' <summary>
    ''' 商品マスタ．千円市場特価売出日DATE2存在チェック
    ''' </summary>
    ''' <returns>True:PG終了、False:PG続行</returns>
    ''' <history>
    ''' 履歴　2011.08.10
    ''' </history>
    Public Function FncSSYOHN_DATE2_Chk() As Boolean

        ' This returns True on every call without querying.
        Dim blnRet As Boolean = True        ''戻り値用

        Return (blnRet)

    End Function

    ''' <summary>
    ''' 商品マスタ（プロモデスク Wordデータオフライン） 特価売出日DATE2存在チェック
    ''' </summary>
    ''' <returns>True:PG終了、False:PG続行</returns>
    ''' <history>
    ''' 履歴　2011.08.12
    ''' </history>
    Public Function FncSYOHNPR_DATE2_Chk() As Boolean

        ' This returns True on every call without querying.
        Dim blnRet As Boolean = True        ''戻り値用


        Return (blnRet)

    End Function

#End Region

    ''' <summary>
    ''' Nothing is executed here. The statement is written into the ByRef strSQL for the caller to
    ''' run.
    ''' </summary>
    Public Sub subミックス検索(ByRef strSQL As String)

        strSQL = " SELECT "
        strSQL = strSQL & "  NVL(CD      ,0  )  AS CD"
        strSQL = strSQL & " ,NVL(NM      ,' ')  AS NM"
        strSQL = strSQL & " ,NVL(BUMON   ,0  )  AS BUMON"
        strSQL = strSQL & " ,NVL(URITAX  ,0  )  AS URITAX"
        strSQL = strSQL & " ,NVL(UKINS   ,0  )  AS UKINS "
        strSQL = strSQL & " ,NVL(UKIN    ,0  )  AS UKIN "
        strSQL = strSQL & " ,NVL(DKINS   ,0  )  AS DKINS"
        strSQL = strSQL & " ,NVL(DKIN    ,0  )  AS DKIN "
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & " WHERE "
        ' mintKaisya, mintTenpo and mintMix must already be set on the instance, because they are
        ' read at the moment the string is built.
        strSQL = strSQL & "       KAISYA  = " & mintKaisya
        strSQL = strSQL & "   AND TENPO   = " & mintTenpo
        strSQL = strSQL & "   AND MIX     = " & mintMix
        strSQL = strSQL & " ORDER BY 1 "


    End Sub

    ''' <summary>
    ''' Writes an UPDATE that sets MIX to 0 on every product of this company and store that carries
    ''' the current mintMix. The whole group is released, not one item.
    ''' </summary>
    Public Function Fncミックス削除(ByRef strSQL As String) As Boolean

        ' The result is always True, because only the string is built. Whether the update succeeds
        ' depends on the caller's execution of strSQL.
        Dim blnRtn As Boolean = True

        strSQL = ""
        strSQL = strSQL & " UPDATE SYOHN SET "
        strSQL = strSQL & " MIX = 0 "
        strSQL = strSQL & " WHERE KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND MIX    = " & mintMix

        Return blnRtn
    End Function

    ''' <summary>
    ''' Assigns mintMix to the single product mlngCd in this company and store. A product already in
    ''' another mix is moved, because MIX is simply overwritten.
    ''' </summary>
    Public Function Fncミックス登録(ByRef strSQL As String) As Boolean

        ' As with the delete, this always returns True because nothing is executed here.
        Dim blnRtn As Boolean = True

        strSQL = ""
        strSQL = strSQL & " UPDATE SYOHN SET "
        strSQL = strSQL & " MIX =  " & mintMix
        strSQL = strSQL & " WHERE KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND CD     = " & mlngCd

        Return blnRtn
    End Function

#Region "　レポートキー　"
    ''' <summary>
    ''' Builds store-and-report pairs. blnItem adds one row for each store code and report code
    ''' present; blnAll adds the same report codes under the fixed store value 99999.
    ''' </summary>
    Public Function FncReport_DataTable_Get(ByRef DBTable As DataTable, ByVal blnItem As Boolean, ByVal blnAll As Boolean, ByVal intStartT As Integer, ByVal intEndT As Integer, ByVal intStartR As Integer, ByVal intEndR As Integer) As Boolean

        Dim blnRtn As Boolean = False
        Dim strSQL As String = ""

        ' Store codes come from TENPO and are joined to SYOHN by store, grouped so that each store
        ' and report pair appears once.
        If blnItem = True Then

            strSQL = " SELECT  NVL(A.CD   , 0) AS TENPO "
            strSQL = strSQL & "       ,NVL(B.REPOT, 0) AS REPORT "
            strSQL = strSQL & "  FROM TENPO A , SYOHN B  "
            ' Both sides are filtered by company; B.KAISYA carries no (+).
            strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya & " AND  B.KAISYA = " & mintKaisya
            strSQL = strSQL & "   AND A.CD    BETWEEN " & intStartT & " AND " & intEndT
            strSQL = strSQL & "   AND A.CD     = B.TENPO(+) "
            ' The REPOT range is also applied to SYOHN without (+), so a store with no product in
            ' the report range yields no row.
            strSQL = strSQL & "   AND B.REPOT BETWEEN " & intStartR & " AND " & intEndR
            strSQL = strSQL & " GROUP BY A.CD , B.REPOT "
        End If

        ' UNION ALL is used only when both parts are requested; with just one flag set, only that
        ' SELECT is written.
        If blnItem = True And blnAll = True Then
            strSQL = strSQL & " UNION ALL  "
        End If

        If blnAll = True Then

            ' The literal 99999 stands in the store column of the company-wide rows, so after
            ' ORDER BY 1,2 these rows follow every store code below 99999.
            strSQL = strSQL & " SELECT  99999           AS TENPO "
            strSQL = strSQL & "        ,NVL(B.REPOT, 0) AS REPORT "
            strSQL = strSQL & "  FROM           SYOHN B "
            strSQL = strSQL & " WHERE B.KAISYA = " & mintKaisya
            strSQL = strSQL & "   AND B.REPOT BETWEEN " & intStartR & " AND " & intEndR
            strSQL = strSQL & " GROUP BY B.REPOT "
        End If

        ' The ORDER BY applies to the combined result, ordering by store column and then report
        ' code.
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

            blnRtn = True
        Catch exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            ''戻り値
            blnRtn = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnRtn

    End Function

#End Region

    ''' <summary>
    ''' Records a transaction date on one product. The struct element mudtSYOHN(0) is cleared and
    ''' refilled here and then read by Fnc取引日付更新, so the two must be called in this order.
    ''' </summary>
    Public Function Fnc取引日付_Syori(ByVal int取引 As Integer, ByVal intDate As Integer,
                         ByVal int会社 As Integer, ByVal int店舗 As Integer, ByVal lngCD As Long,
                         ByVal intSysDate As Integer, ByVal intSysTime As Integer) As Boolean

        Dim blnRet As Boolean = True        ''戻り値用

        ''構造体をクリア
        Call sub商品_Clear_All()

        ''構造体にパラメータをセット
        With mudtSYOHN(0)
            ' HENDATE and KOSDATE both receive intSysDate, and KOSTIME receives intSysTime; these
            ' columns are written alongside each date update.
            .mintKAISYA = int会社
            .mintTENPO = int店舗
            .mlngCD = lngCD
            .mintHENDATE = intSysDate
            .mintKOSDATE = intSysDate
            .mintKOSTIME = intSysTime
        End With

        ' A transaction code other than 34 or 36 runs no update and returns True.
        Select Case int取引
            Case 34     ''商品更新
                ''SQL文の編成
                blnRet = Fnc取引日付更新(1, intDate)
            Case 36     ''商品変更日入力
                ''SQL文の編成
                blnRet = Fnc取引日付更新(2, intDate)
                ' The ESDATE update runs only after the SSDATE update succeeds.
                If blnRet Then blnRet = Fnc取引日付更新(3, intDate)
        End Select
        Return (blnRet)

    End Function

    ''' <summary>
    ''' Writes one UPDATE on the product identified in mudtSYOHN(0). intType selects the column: 1
    ''' for UDATE, 2 for SSDATE, 3 for ESDATE.
    ''' </summary>
    Private Function Fnc取引日付更新(ByVal intType As Integer, ByVal intDate As Integer) As Boolean

        Dim blnRet As Boolean = True        ''戻り値用

        Dim strSQL As String

        With mudtSYOHN(0)

            ''初期化
            strSQL = ""
            strSQL = strSQL & " UPDATE  SYOHN  SET "

            Select Case intType
                Case 1      ''商品更新
                    ' Only the chosen date column changes; the HENDATE, KOSDATE and KOSTIME
                    ' columns are set in every case.
                    strSQL = strSQL & "  UDATE = " & intDate
                Case 2
                    strSQL = strSQL & "  SSDATE = " & intDate
                Case 3
                    strSQL = strSQL & "  ESDATE = " & intDate
            End Select
            strSQL = strSQL & " ,HENDATE = " & .mintHENDATE
            strSQL = strSQL & " ,KOSDATE = " & .mintKOSDATE
            strSQL = strSQL & " ,KOSTIME = " & .mintKOSTIME

            strSQL = strSQL & "  WHERE "
            strSQL = strSQL & "        KAISYA = " & .mintKAISYA
            strSQL = strSQL & "    AND TENPO  = " & .mintTENPO
            strSQL = strSQL & "    AND CD     = " & .mlngCD

            Select Case intType
                Case 1
                    ' UDATE only moves forward. With a stored 20110801, a date of 20110810 updates
                    ' the row, while 20110720 matches no row and leaves it unchanged.
                    strSQL = strSQL & " AND UDATE < " & intDate
                Case 2
                    ' SSDATE only moves earlier, or is filled when it is 0. With a stored 20110501
                    ' and a new 20110420 the condition 20110501 > 20110420 holds, so the earlier
                    ' date is written.
                    strSQL = strSQL & " AND ( SSDATE > " & intDate
                    strSQL = strSQL & "        OR SSDATE = 0 ) "
                Case 3
                    ' ESDATE only moves later, so repeated calls keep the latest date seen.
                    strSQL = strSQL & " AND ESDATE < " & intDate
            End Select

            ' The result of FncSQL_write_Exec_No is passed straight back to Fnc取引日付_Syori, where
            ' it decides whether the ESDATE update runs.
            blnRet = FncSQL_write_Exec_No(strSQL)

        End With

        Return (blnRet)

    End Function

    ''' <summary>
    ''' Sets the first and last dates for a product code in two updates, running the second only
    ''' when the first reports success.
    ''' </summary>
    Public Function Fnc店頭投入日_Syori(ByVal intNDate As Integer, ByVal intSDate As Integer, ByVal intTENPO As Integer,
                             ByVal int会社 As Integer, ByVal lngCD As Long) As Boolean

        Dim blnRet As Boolean = True        ''戻り値用

        Dim strSQL As String = ""

        ''初期化
        strSQL = strSQL & " UPDATE  SYOHN  SET "
        ' The first update has no TENPO filter and no date condition, so SSDATE is overwritten on
        ' every store's row for this company and code.
        strSQL = strSQL & "  SSDATE = " & intNDate
        ' Now is formatted and converted to an integer, so a time of 09:30:15 on 2011-08-10 gives
        ' 20110810 for the dates and 93015 for KOSTIME, because the leading zero is lost.
        strSQL = strSQL & " ,HENDATE = " & CInt(Format(Now, "yyyyMMdd"))
        strSQL = strSQL & " ,KOSDATE = " & CInt(Format(Now, "yyyyMMdd"))
        strSQL = strSQL & " ,KOSTIME = " & CInt(Format(Now, "HHmmss"))

        strSQL = strSQL & "  WHERE "
        strSQL = strSQL & "        KAISYA = " & int会社
        strSQL = strSQL & "    AND CD     = " & lngCD
        blnRet = FncSQL_write_Exec_No(strSQL)

        ' The ESDATE update runs only when the SSDATE update reported success.
        If blnRet Then


            ''初期化
            strSQL = ""
            strSQL = strSQL & " UPDATE  SYOHN  SET "

            strSQL = strSQL & "  ESDATE = " & intSDate
            strSQL = strSQL & " ,HENDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL = strSQL & " ,KOSDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL = strSQL & " ,KOSTIME = " & CInt(Format(Now, "HHmmss"))

            strSQL = strSQL & "  WHERE KAISYA = " & int会社
            strSQL = strSQL & "    AND TENPO  = " & intTENPO
            strSQL = strSQL & "    AND CD     = " & lngCD
            ' Unlike the first update, this one is limited to intTENPO and only moves ESDATE
            ' later, so a stored date at or after intSDate is kept.
            strSQL = strSQL & "    AND ESDATE < " & intSDate

            blnRet = FncSQL_write_Exec_No(strSQL)
        End If

        Return (blnRet)

    End Function

End Class
