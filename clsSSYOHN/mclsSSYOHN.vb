'送信商品モード（FncSSyohn_Link_Main / FncSyohnPR_Link_Main の処理区分）
Public Enum e_SS
    ''' <summary>
    ''' Numbering starts at 1, so an unset value of 0 matches no member.
    ''' </summary>
    Main = 1                '更新処理
    UpdateOrDelete = 2      '削除々備(通常モード)
    Delete = 3              '通常々品削除(削除々備モード)
End Enum

''' <summary>
''' 送信商品（SSYOHN）クラス。接続・トランザクション・共通DBクラスは呼び出し元から渡される。
''' </summary>
Public Class mclsSSYOHN

#Region "メンバー変数"

    ''' <summary>
    ''' The caller opens the connection and begins the transaction. This class never opens, commits
    ''' or closes them, but a failed statement rolls the transaction back.
    ''' </summary>
    Public mcnnMate As OracleConnection         '呼び出し元の接続
    Public mtrnOracle As OracleTransaction      '呼び出し元のトランザクション
    Public mobjcommDB As mclsCommDB             '呼び出し元の共通DBクラス（ログ出力）

    ''' <summary>
    ''' Company, store and product code together select the SSYOHN row used by both SQL builders;
    ''' set all three before calling either one.
    ''' </summary>
    Public mintKaisya As Integer                '会社コード
    Public mintTenpo As Integer                 '店舗コード
    Public mlngCd As Long                       '商品コード

    Public mblnSSyohn_Hukin_Chk As Boolean      '送信商品 負金額フラグ移送
    Public mblnSSyohn_DATE2_Chk As Boolean      '送信商品 DATE2管理

    '自プログラム名
    Private Const mstrPGMID As String = "clsSSYOHN"

#End Region

#Region "SQL作成"

    '**********************************************************************
    '処 理 名：送信商品 削除SQL作成
    '関 数 名：Sub削除_SQL_作成
    '機能　　：会社・店舗・商品コードの送信商品を削除するSQL
    '**********************************************************************
    Public Sub Sub削除_SQL_作成(ByRef strSQL As String)

        strSQL = ""
        strSQL = strSQL & " DELETE FROM SSYOHN "
        strSQL = strSQL & "  WHERE "
        ' Values are appended as numbers, so 1, 20 and 4901 give WHERE KAISYA = 1 AND TENPO = 20
        ' AND CD = 4901. The builders only produce text, which is run through
        ' FncSQL_write_Exec_No.
        strSQL = strSQL & "        KAISYA = " & mintKaisya
        strSQL = strSQL & "    AND TENPO  = " & mintTenpo
        strSQL = strSQL & "    AND CD     = " & mlngCd

    End Sub

    '**********************************************************************
    '処 理 名：送信商品 削除対象SQL作成
    '関 数 名：Sub削除対象_SQL_作成
    '機能　　：会社・店舗・商品コードの送信商品を削除対象（DELFLAG = 1）にするSQL
    '**********************************************************************
    Public Sub Sub削除対象_SQL_作成(ByRef strSQL As String)

        strSQL = ""
        strSQL = strSQL & " UPDATE SSYOHN SET "
        ' Flags the same row the delete builder targets, instead of removing it.
        strSQL = strSQL & "        DELFLAG = 1 "
        strSQL = strSQL & "  WHERE "
        strSQL = strSQL & "        KAISYA = " & mintKaisya
        strSQL = strSQL & "    AND TENPO  = " & mintTenpo
        strSQL = strSQL & "    AND CD     = " & mlngCd

    End Sub

#End Region

#Region "SQL実行"

    '**********************************************************************
    '処 理 名：SQL実行（コミットなし）
    '関 数 名：FncSQL_write_Exec_No
    '機能　　：呼び出し元のトランザクションで実行。エラー時はロールバックしてFalse
    '**********************************************************************
    Public Function FncSQL_write_Exec_No(ByVal strSQL As String) As Boolean

        Dim cmdMate As OracleCommand = New OracleCommand()

        Try
            With cmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            ' The statement joins the caller's transaction, so it is committed or undone together
            ' with the caller's other changes.
            cmdMate.Transaction = mtrnOracle

            cmdMate.ExecuteNonQuery()

            FncSQL_write_Exec_No = True

        Catch ex As Exception
            ' Rollback undoes every change in the caller's transaction, not only this one, so
            ' False ends that unit of work. Only the program ID and SQL reach the log.
            mtrnOracle.Rollback()
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            FncSQL_write_Exec_No = False
        End Try

    End Function

#End Region

End Class
