' Reads and updates SYOHN rows and opens and closes the database link that these queries use. Each
' query method builds Oracle SQL text by concatenation and filters on company mintKaisya. It runs
' the SQL on the shared command mcmdMate over mcnnMate, then loads the shared reader drdMate into
' the caller's DataTable or copies one row into mudtSYOHN(0). sub接続開始 must run first so that
' mcnnMate is set, and sub接続終了 must run last because it closes the connection and sets mobjcommDB,
' which the error handlers use, to Nothing. Several methods also read class fields (mintTenpo,
' mlngCd, mintMaker, mstrHINBAN, mintSyohnTenpoLock), so the caller sets these before calling.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Imports clsCommDB

Partial Public Class mclsSYOHN
    ''' <summary>
    ''' Returns the non-deleted SYOHN rows for one store and one maker whose ZKOSU is above zero.
    ''' COALESCE turns nulls into 0 or a single space, so these columns never hold DBNull in the
    ''' table.
    ''' </summary>
    Public Function FncFollow_Data_Get(ByRef dbTable As DataTable, ByVal intTenpo As Integer, ByVal intMaker As Integer) As Boolean
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = True

        strSQL = " SELECT "
        strSQL = strSQL & "    COALESCE(BUMON    ,0  ) AS BUMON "
        strSQL = strSQL & "   ,COALESCE(HINBAN   ,' ') AS HINBAN "
        strSQL = strSQL & "   ,COALESCE(COLOR    ,' ') AS COLOR "
        strSQL = strSQL & "   ,COALESCE(SSIZE    ,' ') AS SSIZE "
        strSQL = strSQL & "   ,COALESCE(KISETU   ,0  ) AS KISETU "
        strSQL = strSQL & "   ,COALESCE(UKIN     ,0  ) AS UKIN "
        strSQL = strSQL & "   ,COALESCE(ZKOSU    ,0  ) AS ZKOSU "
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & "   WHERE KAISYA  = " & mintKaisya
        strSQL = strSQL & "     AND TENPO   = " & intTenpo
        strSQL = strSQL & "     AND MAKER   = " & intMaker
        strSQL = strSQL & "     AND DELDATE = 0 "
        strSQL = strSQL & "     AND ZKOSU   > 0 "

        ' Clearing before the Try means a failed query leaves the caller with an empty table
        ' rather than rows from an earlier call.
        dbTable.Clear()

        Try
            ' All query methods share mcmdMate, so its text and connection are reset on each call;
            ' mcnnMate holds a connection only after sub接続開始 has succeeded.
            With mcmdMate
                .CommandText = strSQL           ' SQL文
                .Connection = mcnnMate               ' コネクション
            End With
            drdMate = mcmdMate.ExecuteReader()
            dbTable.Clear()
            ' OverwriteChanges makes loaded rows replace existing values for the same key and
            ' leaves them in the Unchanged state.
            dbTable.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「

            Bln_Ret = True
        Catch Exp As Exception
            ' The SQL text is logged rather than the exception, and the error is not rethrown, so
            ' callers see only the False return.
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Bln_Ret = False
        End Try

        ' This runs after both success and failure. Because drdMate is a class field, the IsClosed
        ' test avoids closing a reader that is already closed, such as one left by an earlier call
        ' when ExecuteReader throws.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return Bln_Ret
    End Function
    '
    '20200309 HDTSITZM追加【Ｈ－７６６２ＤＫ】
    Public Function FncFollow_Data_Get_H7662DK(ByRef dbTable As DataTable, ByVal intTenpo_S As Integer, ByVal intTenpo_E As Integer, _
                                               ByVal intMaker_S As Integer, ByVal intMaker_E As Integer) As Boolean

        ' Works like FncFollow_Data_Get but over inclusive store and maker ranges, and adds TENPO
        ' and MAKER to the output so rows can be told apart. No range counts as "all", and a start
        ' above its end, such as 5 to 3, returns no rows.
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = True

        strSQL = " SELECT "
        strSQL = strSQL & "    COALESCE(TENPO    ,0  ) AS TENPO "
        strSQL = strSQL & "   ,COALESCE(MAKER    ,0  ) AS MAKER "
        strSQL = strSQL & "   ,COALESCE(BUMON    ,0  ) AS BUMON "
        strSQL = strSQL & "   ,COALESCE(HINBAN   ,' ') AS HINBAN "
        strSQL = strSQL & "   ,COALESCE(COLOR    ,' ') AS COLOR "
        strSQL = strSQL & "   ,COALESCE(SSIZE    ,' ') AS SSIZE "
        strSQL = strSQL & "   ,COALESCE(KISETU   ,0  ) AS KISETU "
        strSQL = strSQL & "   ,COALESCE(UKIN     ,0  ) AS UKIN "
        strSQL = strSQL & "   ,COALESCE(ZKOSU    ,0  ) AS ZKOSU "
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & "   WHERE KAISYA  = " & mintKaisya

        ' BETWEEN includes both ends, so 10 and 20 match stores 10 through 20.
        strSQL = strSQL & "    AND TENPO   BETWEEN " & intTenpo_S & " AND " & intTenpo_E
        strSQL = strSQL & "    AND MAKER   BETWEEN " & intMaker_S & " AND " & intMaker_E
        strSQL = strSQL & "     AND DELDATE = 0 "
        strSQL = strSQL & "     AND ZKOSU   > 0 "

        dbTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL           ' SQL文
                .Connection = mcnnMate               ' コネクション
            End With
            drdMate = mcmdMate.ExecuteReader()
            dbTable.Clear()
            dbTable.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「

            Bln_Ret = True
        Catch Exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Bln_Ret = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return Bln_Ret
    End Function
    '
    '予約売価適用UPDATE
    Public Function Fnc予約売価適用_UpDate(ByVal decUKINS As Decimal, _
                                         ByVal decUKIN As Decimal, _
                                         ByVal decDKINS As Decimal, _
                                         ByVal decDkin As Decimal) As Boolean

        ' Writes the four given values into UKINS1, UKIN1, DKINS1 and DKIN1 of the row keyed by
        ' mintKaisya, mintTenpo and mlngCd, so those fields must be set first. The result is
        ' whatever FncSQL_write_Exec_No returns.
        Dim strSQL As String = ""

        strSQL = strSQL & " UPDATE SYOHN SET "
        strSQL = strSQL & "   UKINS1  = " & decUKINS      '売価ＳＹ*
        strSQL = strSQL & "  ,UKIN1   = " & decUKIN       '売価１
        strSQL = strSQL & "  ,DKINS1  = " & decDKINS      '原価ＳＹ*
        strSQL = strSQL & "  ,DKIN1   = " & decDkin       '原価１
        ' Dates are stored as yyyyMMdd numbers and the time as HHmmss, so 14:05:09 becomes 140509;
        ' Now is read separately for each column.
        strSQL = strSQL & "  ,HENDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSTIME = " & Format(Now, "HHmmss")
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND CD     = " & mlngCd

        Fnc予約売価適用_UpDate = FncSQL_write_Exec_No(strSQL)

    End Function
    '
    Public Sub sub接続開始(ByVal strPath As String)
        '初期化処理
        With mobjcommDB
            ' The path is given to mobjcommDB before pfc共通開始 runs. The connection is copied into
            ' mcnnMate only after both that call and pfcDBOpen succeed.
            .mstrPATH = strPath
            If .pfc共通開始(True) = False Then
                ' On either failure a message is shown and the sub simply returns, leaving
                ' mcnnMate unchanged; this sub gives callers no other sign that startup failed.
                MsgBox("プログラム開始できませんでした。強制終了いたします。")
                'プログラムを終了する
                Exit Sub
            End If
            If .pfcDBOpen() = False Then    'データベースへ接続する
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                'プログラムを終了する
                Exit Sub
            End If
            mcnnMate = .mcnnMate         'DBコネクション
        End With
    End Sub
    '
    Public Sub sub接続終了()
        '終了処理が必要ならば使ってください
        With mobjcommDB
            ' Set before psb共通終了 so that call runs with the flag on.
            .mbln起動終了No_Log = True
            .psb共通終了()
            .mcnnMate.Close()

        End With
        ' From here on mobjcommDB is Nothing, so this must be the last call: sub接続開始 and the query
        ' methods' error logging both go through it.
        mobjcommDB = Nothing
    End Sub
    '２００６．０２．１３
    Public Function Fnc原価０仕入明細_Get(ByRef DBTable As DataTable, _
                                          ByVal intTenpo_S As Integer, _
                                          ByVal intTenpo_E As Integer, _
                                          ByVal intBumon_S As Integer, _
                                          ByVal intBumon_E As Integer, _
                                          ByVal intDateS As Integer, _
                                          ByVal intDateE As Integer) As Boolean

        ' Lists SYOHN items whose DKIN or DKINS is 0, each joined to its SITZM detail rows dated
        ' intDateS through intDateE. An item with no matching SITZM row still appears once, with
        ' NVL defaults in the SITZM columns.
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = True

        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "      NVL(ZZ.ZTENPO    , 0 ) AS TENPO " & vbCrLf
        strSQL = strSQL & "     ,NVL(ZZ.ZCD       , 0 ) AS JAN " & vbCrLf
        strSQL = strSQL & "     ,NVL(ZZ.ZBUMON    , 0 ) AS BUMON " & vbCrLf
        strSQL = strSQL & "     ,NVL(ZZ.ZNM       ,' ') AS SNM " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.S_DATE     , 0 ) AS SDATE " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.SEQ        , 0 ) AS SEQ " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.DENP       , 0 ) AS DENP " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.GYO        , 0 ) AS GYO " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.SIIRE      , 0 ) AS SIIRE " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.DKIN       , 0 ) as DKIN " & vbCrLf
        strSQL = strSQL & "     ,NVL(A.DKINS      , 0 ) as DKINS " & vbCrLf
        strSQL = strSQL & "     ,NVL(ZZ.ZUKIN     , 0 ) as UKIN " & vbCrLf
        strSQL = strSQL & "     ,NVL(ZZ.ZUKINS    , 0 ) as UKINS " & vbCrLf
        strSQL = strSQL & " FROM SITZM A , " & vbCrLf
        '---サブクエリー開始----------------------------------
        strSQL = strSQL & "       ( SELECT " & vbCrLf
        strSQL = strSQL & "               NVL(Z.TENPO   , 0 ) AS  ZTENPO " & vbCrLf
        strSQL = strSQL & "              ,NVL(Z.CD      , 0 ) AS  ZCD " & vbCrLf
        strSQL = strSQL & "              ,NVL(Z.BUMON   , 0 ) AS  ZBUMON " & vbCrLf
        strSQL = strSQL & "              ,NVL(Z.NM      ,' ') AS  ZNM " & vbCrLf
        strSQL = strSQL & "              ,NVL(Z.UKIN    , 0 ) AS  ZUKIN " & vbCrLf
        strSQL = strSQL & "              ,NVL(Z.UKINS   , 0 ) AS  ZUKINS " & vbCrLf
        strSQL = strSQL & "          FROM SYOHN Z " & vbCrLf
        strSQL = strSQL & "         WHERE Z.KAISYA = " & mintKaisya & vbCrLf            '会社
        strSQL = strSQL & "           AND ( Z.DKIN = 0 Or Z.DKINS = 0 ) " & vbCrLf
        strSQL = strSQL & "           AND Z.DELDATE = 0 " & vbCrLf

        '店 &部門指定

        If intTenpo_S = 0 And intTenpo_E = 99999 Then            '条件の指定なし
            '何も処理しない
        ElseIf intTenpo_S = intTenpo_E Then
            ' Stores 0 to 99999 add no filter. Equal bounds become an equality test, so 7 and 7
            ' give TENPO = 7, and any other pair, such as 0 and 500, becomes an inclusive BETWEEN.
            strSQL = strSQL & "   AND Z.TENPO  =  " & intTenpo_S & vbCrLf
        Else
            strSQL = strSQL & "   AND Z.TENPO  BETWEEN " & intTenpo_S & " AND " & intTenpo_E & vbCrLf
        End If

        If intBumon_S = 0 And intBumon_E = 9999 Then            '部門の指定なし
            '何も処理しない
        ElseIf intBumon_S = intBumon_E Then
            ' Departments follow the same rule with 0 to 9999 as the no-filter pair, so 0 and 9998
            ' still add a BETWEEN.
            strSQL = strSQL & "   AND Z.BUMON  =  " & intBumon_S & vbCrLf
        Else
            strSQL = strSQL & "   AND Z.BUMON  BETWEEN " & intBumon_S & " AND " & intBumon_E & vbCrLf
        End If
        strSQL = strSQL & "          ) ZZ " & vbCrLf

        ' The (+) marks make SITZM the optional side of an Oracle outer join. The company, JAN,
        ' date and DELDATE tests on A therefore only decide which detail rows join and never drop
        ' an item row from ZZ.
        strSQL = strSQL & "WHERE  " & mintKaisya & " = A.KAISYA(+) " & vbCrLf
        strSQL = strSQL & "  AND  ZZ.ZCD = A.JAN(+) " & vbCrLf
        strSQL = strSQL & "  AND  " & intDateS & " <= A.S_DATE(+)"
        strSQL = strSQL & "  AND  " & intDateE & " >= A.S_DATE(+)"
        strSQL = strSQL & "  AND  0 = A.DELDATE(+) " & vbCrLf
        ' Ordering is by column position: store, JAN, then the newest S_DATE, DENP and GYO first
        ' within each item.
        strSQL = strSQL & "  ORDER BY 1,2,5 Desc ,7 Desc ,8 Desc " & vbCrLf
        'ＳＹ台帳１SYOHN１に対し仕入明細SITZM複数（アリでもナシでも必要）
        DBTable.Clear()

        ' データの読み込み
        Try
            With mcmdMate
                .CommandText = strSQL           ' SQL文
                .Connection = mcnnMate               ' コネクション
            End With

            drdMate = mcmdMate.ExecuteReader()

            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「

        Catch Exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Bln_Ret = False
        End Try
        '閉じる？
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If
        ' Bln_Ret is set to False only in the Catch, so a successful query returns its starting
        ' True.
        Fnc原価０仕入明細_Get = Bln_Ret
    End Function


    ''' <summary>
    ''' Lists non-deleted SYOHN rows with zero DKIN/DKINS, zero UKIN/UKINS, or either, as chosen by
    ''' the two flags. Optional store, department, supplier and maker ranges filter the rows, and
    ''' they are ordered by store and then CD.
    ''' </summary>
    Public Function Fnc原価０売価０_Get(ByRef DBTable As DataTable, _
                                        ByVal blnGENKA As Boolean, _
                                        ByVal blnBAIKA As Boolean, _
                                        ByVal intTenpo_S As Integer, _
                                        ByVal intTenpo_E As Integer, _
                                        ByVal intBumon_S As Integer, _
                                        ByVal intBumon_E As Integer, _
                                        ByVal intSiire_S As Integer, _
                                        ByVal intSiire_E As Integer, _
                                        ByVal intMaker_S As Integer, _
                                        ByVal intMaker_E As Integer) As Boolean
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = False
        strSQL = ""
        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "        NVL(A.TENPO ,  0) AS TENPO "
        strSQL = strSQL & "       ,NVL(A.CD    ,  0) AS CD "
        strSQL = strSQL & "       ,NVL(A.NM    ,' ') AS NM " & vbCrLf
        strSQL = strSQL & "       ,NVL(A.BUMON ,  0) AS BUMON "
        strSQL = strSQL & "       ,NVL(A.SIIRE ,  0) AS SIIRE "
        strSQL = strSQL & "       ,NVL(A.MAKER ,  0) AS MAKER " & vbCrLf
        strSQL = strSQL & "       ,NVL(A.HINBAN,' ') AS HINBAN "
        strSQL = strSQL & "       ,NVL(A.COLONO,  0) AS COLONO "
        strSQL = strSQL & "       ,NVL(A.SIZENO,  0) AS SIZENO " & vbCrLf
        strSQL = strSQL & "       ,NVL(A.COLOR ,' ') AS COLOR "
        strSQL = strSQL & "       ,NVL(A.SSIZE ,' ') AS SSIZE "
        strSQL = strSQL & "       ,NVL(A.KISETU,  0) AS KISETU " & vbCrLf
        strSQL = strSQL & "       ,NVL(A.DKIN  ,  0) AS DKIN "
        strSQL = strSQL & "       ,NVL(A.DKINS ,  0) AS DKINS "
        strSQL = strSQL & "       ,NVL(A.UKIN  ,  0) AS UKIN "
        strSQL = strSQL & "       ,NVL(A.UKINS ,  0) AS UKINS " & vbCrLf
        strSQL = strSQL & "  FROM SYOHN A  "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya & vbCrLf
        strSQL = strSQL & "AND "
        '処理区分
        If blnGENKA = True And blnBAIKA = True Then
            '原価も売価０
            strSQL = strSQL & " ( A.DKIN = 0 or A.DKINS = 0  "
            ' With both flags set, the two pairs are ORed in one group, so a row where only UKINS
            ' is 0 still qualifies.
            strSQL = strSQL & " OR "
            strSQL = strSQL & "   A.UKIN = 0 or A.UKINS = 0 ) " & vbCrLf
        Else
            If blnGENKA = True Then
                ' With a single flag, only that pair's condition follows the AND.
                strSQL = strSQL & " ( A.DKIN = 0 or A.DKINS = 0 ) " & vbCrLf
            End If
            If blnBAIKA = True Then
                strSQL = strSQL & " ( A.UKIN = 0 or A.UKINS = 0 ) " & vbCrLf
            End If
        End If
        '店
        If intTenpo_S = 0 And intTenpo_E = 99999 Then            '条件の指定なし
            '何も処理しない
        ElseIf intTenpo_S = intTenpo_E Then
            ' Each range below uses one rule: the pair tested in its If (0 to 99999 here) adds
            ' nothing, equal bounds add an equality, and any other pair adds an inclusive BETWEEN.
            strSQL = strSQL & "   AND A.TENPO  =  " & intTenpo_S
        Else
            strSQL = strSQL & "   AND A.TENPO  BETWEEN " & intTenpo_S & " AND " & intTenpo_E
        End If
        strSQL = strSQL & vbCrLf
        '部門
        If intBumon_S = 0 And intBumon_E = 9999 Then            '部門の指定なし
            '何も処理しない
        ElseIf intBumon_S = intBumon_E Then
            strSQL = strSQL & "   AND A.BUMON  =  " & intBumon_S
        Else
            strSQL = strSQL & "   AND A.BUMON  BETWEEN " & intBumon_S & " AND " & intBumon_E
        End If
        strSQL = strSQL & vbCrLf
        '仕入先
        If intSiire_S = 0 And intSiire_E = 999999 Then          '仕入先の指定なし
            '何も処理しない
        ElseIf intSiire_S = intSiire_E Then
            ' For suppliers the no-filter pair is 0 to 999999.
            strSQL = strSQL & "   AND A.SIIRE  =  " & intSiire_S
        Else
            strSQL = strSQL & "   AND A.SIIRE  BETWEEN " & intSiire_S & " AND " & intSiire_E
        End If
        strSQL = strSQL & vbCrLf
        'メーカー
        If intMaker_S = 0 And intMaker_E = 999999999 Then       'メーカーの指定なし
            '何も処理しない
        ElseIf intMaker_S = intMaker_E Then
            ' For makers the no-filter pair is 0 to 999999999, so 0 and 999999998 still add a
            ' BETWEEN.
            strSQL = strSQL & "   AND A.MAKER  =  " & intMaker_S
        Else
            strSQL = strSQL & "   AND A.MAKER  BETWEEN " & intMaker_S & " AND " & intMaker_E
        End If
        strSQL = strSQL & vbCrLf

        strSQL = strSQL & " AND A.DELDATE = 0 "
        strSQL = strSQL & " ORDER BY 1,2 " & vbCrLf

        DBTable.Clear()

        ' データの読み込み
        Try
            With mcmdMate
                .CommandText = strSQL           ' SQL文
                .Connection = mcnnMate               ' コネクション
            End With

            drdMate = mcmdMate.ExecuteReader()

            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「
            ' Bln_Ret starts False, so only a completed load returns True.
            Bln_Ret = True
        Catch Exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Bln_Ret = False
        End Try
        '閉じる？
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If
        Fnc原価０売価０_Get = Bln_Ret
    End Function
    'メーカー品番よりＳＹ台帳を取得
    Public Function Fnc品番より代表商品(ByRef dtbDB As DataTable) As Boolean
        ' For each CD that carries mintMaker and mstrHINBAN, fetches the SYOHN row at the lowest
        ' store number that holds that CD, with size and colour names looked up in SNAME.
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = True

        strSQL = strSQL & " SELECT "
        strSQL = strSQL & "   NVL(A.CD     ,0 ) AS ACD"
        ' A zero or null SIZENO gives a blank; otherwise the result is the SNAME name, or a blank
        ' when no SNAME row matches.
        strSQL = strSQL & "  ,DECODE(NVL(A.SIZENO,0),0, ' ' ,NVL(B.NM , ' ')) AS ASIZE "
        strSQL = strSQL & "  ,DECODE(NVL(A.COLONO,0),0, ' ' ,NVL(C.NM , ' ')) AS ACOLO "
        ' An ITAK of 0 or null shows as 買取, and any other value as その他.
        strSQL = strSQL & "  ,DECODE(NVL(A.ITAK  ,0),0, '買取','その他') AS AITAK "
        strSQL = strSQL & "  ,NVL(A.DKIN  ,0 ) AS ADKIN "
        strSQL = strSQL & "  ,NVL(A.GENKA ,0 ) AS AGENKA "
        strSQL = strSQL & "  ,NVL(A.PRES  ,0 ) AS APRES "
        strSQL = strSQL & "  ,NVL(A.UKIN  ,0 ) AS AUKIN "
        strSQL = strSQL & "  ,NVL(Z.ZSSDATE,0 ) AS ASSDATE "
        strSQL = strSQL & " FROM SYOHN A , SNAME B , SNAME C "
        '副問い合せ
        strSQL = strSQL & "  ,( SELECT  Y.CD AS ZCD , MIN(NVL(Y.TENPO,0)) AS ZTENPO "
        strSQL = strSQL & "          , MIN(NVL(Y.SSDATE,0)) AS ZSSDATE "
        strSQL = strSQL & "     FROM SYOHN Y "
        strSQL = strSQL & "    WHERE Y.KAISYA = " & mintKaisya
        strSQL = strSQL & "      AND Y.MAKER  = " & mintMaker
        ' The part number is trimmed and each single quote is doubled so it stays inside the SQL
        ' string literal.
        strSQL = strSQL & "      AND Y.HINBAN = '" & Replace(Trim(mstrHINBAN), "'", "''") & "'"
        strSQL = strSQL & "      AND Y.DELDATE = 0"
        strSQL = strSQL & "    GROUP BY Y.CD ) Z"

        strSQL = strSQL & "  WHERE A.KAISYA = " & mintKaisya
        strSQL = strSQL & "    AND A.TENPO  = Z.ZTENPO "
        strSQL = strSQL & "    AND A.CD     = Z.ZCD "
        ' The SNAME joins are outer joins, so an item with no name row is kept; B is matched on
        ' MAIN 6 to give ASIZE, and C on MAIN 8 to give ACOLO.
        strSQL = strSQL & "    AND A.KAISYA = B.KAISYA(+) "
        strSQL = strSQL & "    AND 6        = B.MAIN(+) "
        strSQL = strSQL & "    AND A.SIZENO = B.SUB(+) "
        strSQL = strSQL & "    AND A.KAISYA = C.KAISYA(+) "
        strSQL = strSQL & "    AND 8        = C.MAIN(+) "
        strSQL = strSQL & "    AND A.COLONO = C.SUB(+) "
        strSQL = strSQL & " ORDER BY 1 "


        ' The rows are then read from drdMate, so fncSQL_Read_Exec must leave its reader there; on
        ' False the table is left untouched.
        Bln_Ret = fncSQL_Read_Exec(strSQL)

        If Bln_Ret = True Then
            dtbDB.Clear()
            dtbDB.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「
        End If

        Fnc品番より代表商品 = Bln_Ret
    End Function
    'メーカー品番検索メイン
    Public Function Fncメーカー品番検索() As Boolean
        ' Looks up one item for mintMaker and mstrHINBAN and copies its CD, NM and four price
        ' columns into mudtSYOHN(0).
        Dim strSQL As String = ""

        strSQL = "SELECT" & vbCrLf
        strSQL = strSQL & "  NVL(CD   ,0   ) AS CD "
        strSQL = strSQL & " ,NVL(NM   ,' ' ) AS NM "
        strSQL = strSQL & " ,NVL(DKIN ,0   ) AS DKIN "
        strSQL = strSQL & " ,NVL(DKINS,0   ) AS DKINS " & vbCrLf
        strSQL = strSQL & " ,NVL(UKIN ,0   ) AS UKIN "
        strSQL = strSQL & " ,NVL(UKINS,0   ) AS UKINS "
        strSQL = strSQL & " FROM SYOHN" & vbCrLf

        strSQL = strSQL & "      WHERE KAISYA  =  " & mintKaisya

        ' When mintSyohnTenpoLock is 1, store 0 is forced. Otherwise a store of 0 or 99999 means
        ' no store filter, and any other value filters on that store.
        If mintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "        AND TENPO   =  0 "
        ElseIf mintTenpo = 99999 Or mintTenpo = 0 Then
        Else
            strSQL = strSQL & "        AND TENPO   =  " & mintTenpo
        End If

        strSQL = strSQL & "        AND MAKER   =  " & mintMaker
        strSQL = strSQL & "        AND HINBAN  = '" & Replace(mstrHINBAN, "'", "''") & "'"
        strSQL = strSQL & "        AND DELDATE = 0 "
        ' With no ORDER BY, ROWNUM = 1 keeps one arbitrary match when several stores or codes
        ' share the part number.
        strSQL = strSQL & "        AND ROWNUM  = 1 " & vbCrLf

        Fncメーカー品番検索 = fncSQL_Read_Exec(strSQL)
        If Fncメーカー品番検索 = True Then

            With drdMate
                ' When no row matches, mudtSYOHN(0) keeps its earlier values and the function
                ' still returns True, so True does not mean an item was found.
                If .Read() = True Then
                    mudtSYOHN(0).mlngCD = .Item("CD")               'メーカー品番毎：コード
                    mudtSYOHN(0).mstrNM = .Item("NM")               'メーカー品番毎：商品名
                    mudtSYOHN(0).mdecDKIN = .Item("DKIN")           'メーカー品番毎：原価単価
                    mudtSYOHN(0).mdecDKINS = .Item("DKINS")         'メーカー品番毎：原価単価SY*
                    mudtSYOHN(0).mdecUKIN = .Item("UKIN")           'メーカー品番毎：売価単価
                    mudtSYOHN(0).mdecUKINS = .Item("UKINS")         'メーカー品番毎：売価単価SY*
                End If
            End With

        End If
        ' The reader is closed whether or not the read succeeded; the return value was already set
        ' above.
        If drdMate IsNot Nothing Then Call drdMate.Close()

    End Function
    '20200309 HDTSITZM追加【Ｈ－７６６２ＤＫ】
    ''メーカー品番検索メイン
    Public Function Fncメーカー品番検索_DataTable_Get(ByRef DBTable As DataTable) As Boolean
        ' Returns every matching CD as its own row instead of one arbitrary row, using the same
        ' store rule as Fncメーカー品番検索.
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = False

        strSQL = "SELECT" & vbCrLf
        strSQL = strSQL & "      NVL(CD   ,0   )  AS CD "
        ' GROUP BY CD with MAX on each column merges that code's rows across stores, and each
        ' column takes its own maximum. For example, store 1 with UKIN 500 and store 2 with UKIN
        ' 600 give 600, while NM is the largest name, which need not come from the same row.
        strSQL = strSQL & " ,MAX(NVL(NM   ,' ' )) AS NM "
        strSQL = strSQL & " ,MAX(NVL(DKIN ,0   )) AS DKIN "
        strSQL = strSQL & " ,MAX(NVL(DKINS,0   )) AS DKINS " & vbCrLf
        strSQL = strSQL & " ,MAX(NVL(UKIN ,0   )) AS UKIN "
        strSQL = strSQL & " ,MAX(NVL(UKINS,0   )) AS UKINS "
        strSQL = strSQL & " FROM SYOHN" & vbCrLf

        strSQL = strSQL & "      WHERE KAISYA  =  " & mintKaisya

        If mintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "        AND TENPO   =  0 "
        ElseIf mintTenpo = 99999 Or mintTenpo = 0 Then
        Else
            strSQL = strSQL & "        AND TENPO   =  " & mintTenpo
        End If

        strSQL = strSQL & "        AND MAKER   =  " & mintMaker
        strSQL = strSQL & "        AND HINBAN  = '" & Replace(mstrHINBAN, "'", "''") & "'"
        strSQL = strSQL & "        AND DELDATE = 0 " & vbCrLf
        strSQL = strSQL & "     GROUP BY CD "

        DBTable.Clear()

        ' データの読み込み
        Try
            With mcmdMate
                .CommandText = strSQL           ' SQL文
                .Connection = mcnnMate               ' コネクション
            End With

            drdMate = mcmdMate.ExecuteReader()
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「
            Bln_Ret = True

        Catch Exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Bln_Ret = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Fncメーカー品番検索_DataTable_Get = Bln_Ret

    End Function

    'メーカー品番検索メイン
    Public Function FncMakerHinban_DataTable_Get1(ByRef DBTable As DataTable) As Boolean
        ' Performs the same grouped lookup as Fncメーカー品番検索_DataTable_Get but returns COLOR, SSIZE,
        ' KISETU and TEIKA instead of DKINS and UKINS. Each column is again the maximum for its CD
        ' across the matching rows.
        Dim strSQL As String = ""
        Dim Bln_Ret As Boolean = False

        strSQL = "SELECT" & vbCrLf
        strSQL = strSQL & "      NVL(CD    ,0   )  AS CD "
        strSQL = strSQL & " ,MAX(NVL(NM    ,' ' )) AS NM "
        strSQL = strSQL & " ,MAX(NVL(COLOR ,' ' )) AS COLOR "
        strSQL = strSQL & " ,MAX(NVL(SSIZE ,' ' )) AS SSIZE "
        strSQL = strSQL & " ,MAX(NVL(KISETU,0   )) AS KISETU "
        strSQL = strSQL & " ,MAX(NVL(TEIKA ,0   )) AS TEIKA "
        strSQL = strSQL & " ,MAX(NVL(UKIN  ,0   )) AS UKIN " & vbCrLf
        strSQL = strSQL & " ,MAX(NVL(DKIN  ,0   )) AS DKIN "
        strSQL = strSQL & " FROM SYOHN" & vbCrLf

        strSQL = strSQL & "      WHERE KAISYA  =  " & mintKaisya

        If mintSyohnTenpoLock = 1 Then
            strSQL = strSQL & "        AND TENPO   =  0 "
        ElseIf mintTenpo = 99999 Or mintTenpo = 0 Then
        Else
            strSQL = strSQL & "        AND TENPO   =  " & mintTenpo
        End If

        strSQL = strSQL & "        AND MAKER   =  " & mintMaker
        ' Quotes are doubled, but unlike Fnc品番より代表商品, the part number is used untrimmed.
        strSQL = strSQL & "        AND HINBAN  = '" & Replace(mstrHINBAN, "'", "''") & "'"
        strSQL = strSQL & "        AND DELDATE = 0 " & vbCrLf
        strSQL = strSQL & "     GROUP BY CD "

        DBTable.Clear()

        ' データの読み込み
        Try
            With mcmdMate
                .CommandText = strSQL           ' SQL文
                .Connection = mcnnMate               ' コネクション
            End With

            drdMate = mcmdMate.ExecuteReader()
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges) ' シートのデータを OverwriteChanges 上書きする「
            Bln_Ret = True

        Catch Exp As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Bln_Ret = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        ' Returns False only when the query throws; an empty table with True means nothing
        ' matched.
        FncMakerHinban_DataTable_Get1 = Bln_Ret

    End Function
End Class
