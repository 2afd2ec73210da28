Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client

Partial Public Class mclsSYOHN
    '****************************************************************************
    '   機能        :   DBアクセス処理 for 商品マスタ(New & Old用)
    '   備考        :
    '                   引数に該当なしはNULL値で返す
    '****************************************************************************
    Public Function FncSQL_DataTable_Get_条件(ByRef DBTable As DataTable, ByVal intTENPO As Integer, _
                                            ByVal intBUNRIFrom As Integer, ByVal intBUNRITo As Integer, _
                                            ByVal intBUMONFrom As Integer, ByVal intBUMONTo As Integer) As Boolean
        '       戻り値      :   正常(True),エラー有(False)
        '*******************************
        '   ﾛｰｶﾙ変数
        '*******************************
        Dim blnRet As Boolean              'サブルーチンの戻り値（True or False）
        Dim strSQL As String                   'SQL文（商品）

        blnRet = False

        strSQL = ""

        ' NVL turns a null code into 0 and a null name into a single space, so callers reading the
        ' table get no DBNull in these two columns.
        strSQL = " SELECT NVL(A.CD, 0) AS CD, NVL(A.NM, ' ') AS NM "

        strSQL = strSQL & " FROM  SYOHN A , BUMON B"
        ' The company comes from the mintKaisya field, which the caller sets beforehand, and not
        ' from an argument. Both BETWEEN ranges include their ends; for example, 10 and 20 keep
        ' departments 10 through 20.
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND A.TENPO  = " & intTENPO
        strSQL = strSQL & "   AND B.GRUP   BETWEEN " & intBUNRIFrom & " AND " & intBUNRITo
        strSQL = strSQL & "   AND A.BUMON  BETWEEN " & intBUMONFrom & " AND " & intBUMONTo
        ' The (+) marks put BUMON on the optional side of the join on company and department code.
        strSQL = strSQL & "   AND A.KAISYA  = B.KAISYA(+) "   '会社条件追加
        strSQL = strSQL & "   AND A.BUMON   = B.CD(+) "
        ' ORDER BY 1 sorts by the first select-list column, CD.
        strSQL = strSQL & " ORDER BY 1"

        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            ' The reader is kept in the shared drdMate field, which the close check after the Try
            ' reads.
            drdMate = mcmdMate.ExecuteReader

            DBTable.Clear()
            ' Because the table was just cleared, OverwriteChanges brings every row in as freshly
            ' loaded.
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRet = True
        Catch ex As Exception
            ' Only the program ID and the SQL text are logged. The exception is not rethrown, so
            ' the caller learns of the failure only through False.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            blnRet = False
        End Try

        ' This runs after both the success path and the failure path, so an open reader is closed
        ' either way.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then drdMate.Close()

        'サブルーチンの戻り値（True or False）を返す
        Return blnRet
    End Function

    '****************************************************************************
    '   機能        :   DBアクセス処理 for 商品マスタ(New & Old用)
    '   備考        :
    '                   引数に該当なしはNULL値で返す
    '****************************************************************************
    Public Function FncSQL_DataTable_Get_条件_2(ByRef DBTable As DataTable, ByVal strTenpoSql As String, _
                                                ByVal strKisetuSql As String, ByVal strDateSql As String) As Boolean
        '       戻り値      :   正常(True),エラー有(False)
        '*******************************
        '   ﾛｰｶﾙ変数
        '*******************************
        Dim blnRet As Boolean              'サブルーチンの戻り値（True or False）
        Dim strSQL As String                   'SQL文（商品）

        blnRet = False

        strSQL = ""

        ' The hint asks the Oracle optimizer to read SYOHN through its PK_SYOHN index.
        strSQL = " SELECT /*+  INDEX( SYOHN     PK_SYOHN )  */ NVL(TENPO, 0) AS TENPO , "
        strSQL = strSQL & "       NVL(BUMON, 0) AS BUMON , "
        strSQL = strSQL & "       NVL(CD, 0)    AS CD "
        strSQL = strSQL & " FROM  SYOHN "
        ' The three caller strings below are appended exactly as given, so each must be empty or
        ' start with a space and AND. For example, " AND TENPO = 5" gives "WHERE KAISYA = 1 AND
        ' TENPO = 5".
        strSQL = strSQL & " WHERE KAISYA = " & mintKaisya

        '条件追加
        strSQL = strSQL & strTenpoSql
        strSQL = strSQL & strKisetuSql
        strSQL = strSQL & strDateSql

        ' The sort is by select-list position: TENPO, then BUMON, then CD.
        strSQL = strSQL & " ORDER BY 1 , 2 , 3 "

        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader

            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)

            blnRet = True
        Catch ex As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            blnRet = False
        End Try

        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then drdMate.Close()

        'サブルーチンの戻り値（True or False）を返す
        Return blnRet
    End Function

    '****************************************************************************
    '   機能        :   商品関連テーブル(SYOHN,SYOHNPR)更新処理
    '                             及び -->LOG出力処理
    '   備考        :
    '****************************************************************************
    Private Function fncsql_write_Exec(ByVal int処理 As Integer, ByVal strSQL As String) As Boolean
        '   ﾛｰｶﾙ変数
        '戻り値      :   正常(True),エラー有(False)

        Dim lngRecordCnt As Integer         '処理件数

        ' The transaction starts outside the Try, so if BeginTransaction fails, the exception
        ' reaches the caller unlogged.
        mtrnOracle = mcnnMate.BeginTransaction

        Try
            'SQL設定(オブジェクト生成)
            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            'トランザクション作成
            mcmdMate.Transaction = mtrnOracle

            'SQL実行
            lngRecordCnt = mcmdMate.ExecuteNonQuery()

            'データコミット
            mtrnOracle.Commit()

            '処理結果記録 
            If int処理 = C_新規 Then
                ' Store and code are zero-padded to 5 and 14 digits. For example, store 1 becomes
                ' 00001. The values always come from mudtSYOHN(0).
                mobjcommDB.psbログ出力("clsSYOHN,店舗ｺｰﾄﾞ:" & Format(mudtSYOHN(0).mintTENPO, "00000") & _
                    " 商品ｺｰﾄﾞ:" & Format(mudtSYOHN(0).mlngCD, "00000000000000") & _
                    " を商品マスターに新規登録しました。 担当者:" & Format(mlngTANTO, "00000"))
            ElseIf int処理 = C_変更 Then
                mobjcommDB.psbログ出力("clsSYOHN,店舗ｺｰﾄﾞ:" & Format(mudtSYOHN(0).mintTENPO, "00000") & _
                    " 商品ｺｰﾄﾞ:" & Format(mudtSYOHN(0).mlngCD, "00000000000000") & _
                    " を商品マスターに変更登録しました。 担当者:" & Format(mlngTANTO, "00000"))

            ElseIf int処理 = C_削除 Then
                mobjcommDB.psbログ出力("clsSYOHN,店舗ｺｰﾄﾞ:" & Format(mudtSYOHN(0).mintTENPO, "00000") & _
                    " 商品ｺｰﾄﾞ:" & Format(mudtSYOHN(0).mlngCD, "00000000000000") & _
                    " を商品マスターから削除しました。   担当者:" & Format(mlngTANTO, "00000"))

            ElseIf int処理 = C_ReportClear Then
                ' lngRecordCnt is the count ExecuteNonQuery reported, and "#0" prints a count of
                ' none as 0.
                mobjcommDB.psbログ出力("clsSYOHN,商品マスターのレポートコードを " & Format(lngRecordCnt, "#0") & " 件クリアーしました。 担当者:" & Format(mlngTANTO, "00000"))

            End If

            '戻り値
            fncsql_write_Exec = True

        Catch ex As Exception
            ' Rollback discards the statement's changes, and the SQL text is logged in place of
            ' the exception.
            mtrnOracle.Rollback()

            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            '戻り値
            fncsql_write_Exec = False
        End Try
    End Function
    ''' <summary>
    ''' strSQL starts empty and is passed to subSYOHN_Insert_SQL, and the resulting text is run in
    ''' its own committed transaction as a new registration. The system date is fetched first,
    ''' before the SQL is built.
    ''' </summary>
    Public Function fnc商品_新規() As Boolean

        Dim strSQL As String

        strSQL = ""

        '日付取得(システム日付取得)
        mobjcommDB.pfcGetSysdate()

        '-------------------------------------
        '　商品新規処理
        '-------------------------------------

        'SQL文を作成
        subSYOHN_Insert_SQL(strSQL)

        '新規SQL実行（新規）
        fnc商品_新規 = fncsql_write_Exec(C_新規, strSQL)    '商品マスターに新規登録

        '変更履歴ﾃﾞｰﾀ　新規処理
        If fnc商品_新規 = True Then
            ' The history step runs only after the insert has been committed, and its result
            ' becomes this function's result. So False here can mean the product row already
            ' exists while the history write failed.
            fnc商品_新規 = Fnc商品変更履歴_処理(0)
        End If

    End Function

End Class
