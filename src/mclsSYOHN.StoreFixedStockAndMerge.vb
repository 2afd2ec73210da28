' Maintains rows of the Oracle SYOHN table through a command, connection and transaction held by
' the class. Fnc店舗固定_処理 copies a DataRow into mudtSYOHN(0) and the class-level difference fields,
' then calls Fnc店舗固定_Insert, which inserts a zero-total row and always goes on to Fnc商品固定_UpDate
' to add the differences to the row with that key. Fnc店舗固定_ZeroSyohn_Delete later removes rows
' that still have zero totals and the DELDATE value the insert writes. PrepareColumNameSyohn reads
' the table's columns from the Oracle dictionary into shared strings, and these must be filled
' before sub店間マージ_SQL builds a MERGE that copies rows to the store in mintTenpo.
Imports Oracle.DataAccess.Client
Partial Public Class mclsSYOHN
    '----------------------------------------------------------
    '　店舗固定商品の追加・更新
    '　概要:指定された行のデータで商品を追加し、数量を加算します。
    '----------------------------------------------------------
    Public Function Fnc店舗固定_処理(ByVal Row As DataRow) As Boolean
        ' This is overwritten by Fnc店舗固定_Insert, which returns the result of the update step.
        Fnc店舗固定_処理 = True


        '--------------------------------------------------------------------'
        '　変数
        '--------------------------------------------------------------------'
        Dim dcmZKOSU As Decimal
        Dim dcmZDKEI As Decimal
        Dim dcmZUKEI As Decimal
        Dim blnFLAG As Boolean          '店舗商品移行フラグ
        Dim lngCD As Long               '商品コード
        Dim intTENPO As Integer         '店舗

        '変数初期化
        intTENPO = CType(Row.Item("TENPO"), Integer)
        lngCD = CType(Row.Item("CD"), Long)
        blnFLAG = CType(Row.Item("FLAG"), Boolean)
        dcmZKOSU = CType(Row.Item("ZKOSU"), Decimal)
        dcmZDKEI = CType(Row.Item("ZDKEI"), Decimal)
        dcmZUKEI = CType(Row.Item("ZUKEI"), Decimal)

        With mudtSYOHN(0)
            .mintKAISYA = mintKaisya
            .mintTENPO = intTENPO
            .mlngCD = lngCD
            ' The differences are stored in class fields, not in mudtSYOHN(0). Fnc商品固定_UpDate
            ' reads them from there, so they must be set before the insert call.
            mdecZKOSU_Sa = dcmZKOSU
            mdecZDKEI_Sa = dcmZDKEI
            mdecZUKEI_sa = dcmZUKEI
            ' 追加
            Fnc店舗固定_処理 = Fnc店舗固定_Insert(True)

        End With


    End Function

    '----------------------------------------------------------
    '　店舗固定商品のINSERT処理
    '　概要:商品マスタへ新規追加を行います。
    '----------------------------------------------------------
    Public Function Fnc店舗固定_Insert(ByVal blnInsert As Boolean) As Boolean
        Fnc店舗固定_Insert = True

        '--------------------------------------------------------------------'
        '　変数
        '--------------------------------------------------------------------'
        Dim strSQL As String           'SQL文

        ' When blnInsert is False, the insert is skipped but the update still runs, so only an
        ' existing row can change.
        With mudtSYOHN(0)
            If blnInsert Then
                strSQL = "INSERT INTO SYOHN("
                strSQL = strSQL & "  KAISYA"
                strSQL = strSQL & " ,TENPO"
                strSQL = strSQL & " ,CD"
                strSQL = strSQL & " ,ZKOSU "
                strSQL = strSQL & " ,ZDKEI "
                strSQL = strSQL & " ,ZUKEI "
                strSQL = strSQL & " ,SETDATE"
                strSQL = strSQL & " ,DELDATE"
                strSQL = strSQL & " ,KOSDATE"
                strSQL = strSQL & " ,KOSTIME"
                strSQL = strSQL & " ,TNMTNO"
                strSQL = strSQL & " ,PGMID"
                strSQL = strSQL & ") VALUES("

                ' The key values are numeric members and are concatenated unquoted. PGMID is the
                ' only quoted value. The totals start at 0 so that the following update adds the
                ' full amounts.
                strSQL = strSQL & .mintKAISYA
                strSQL = strSQL & "," & .mintTENPO
                strSQL = strSQL & "," & .mlngCD
                strSQL = strSQL & ", 0 "
                strSQL = strSQL & ", 0 "
                strSQL = strSQL & ", 0 "
                strSQL = strSQL & "," & Format(Now, "yyyyMMdd")
                ' DELDATE gets the same value that Fnc店舗固定_ZeroSyohn_Delete matches. A row
                ' inserted here whose totals never leave zero can be removed there.
                strSQL = strSQL & ", 77777777"
                strSQL = strSQL & "," & Format(Now, "yyyyMMdd")
                strSQL = strSQL & "," & Format(Now, "HHmmss")
                strSQL = strSQL & "," & .mintTNMTNO
                strSQL = strSQL & ",'" & Trim(.mstrPGMID) & "')"

                ' The empty If discards the insert result. If the insert fails, the update below
                ' still adds onto an existing row. For example, an existing ZKOSU of 3 plus a
                ' difference of 5 gives 8.
                If FncSQL_Write_Exec_NoErr(strSQL) Then
                End If
            End If
        End With

        Fnc店舗固定_Insert = Fnc商品固定_UpDate()

    End Function
    '----------------------------------------------------------
    '　店舗固定商品テーブルのUPDATE処理
    '　概要:商品マスタの更新処理を行います。
    '----------------------------------------------------------
    Public Function Fnc商品固定_UpDate() As Boolean
        '結果返却
        Fnc商品固定_UpDate = True

        '--------------------------------------------------------------------'
        '　変数
        '--------------------------------------------------------------------'
        Dim strSQL As String = ""

        With mudtSYOHN(0)
            '====================================================================

            'SQL文生成
            strSQL = ""
            strSQL += " UPDATE SYOHN SET "
            ' Each column is adjusted relative to its stored value, so running the update twice
            ' adds the differences twice. A negative difference such as -2 produces "ZKOSU + -2",
            ' which turns 10 into 8.
            strSQL += "   ZKOSU  = ZKOSU + " & mdecZKOSU_Sa
            strSQL += "  ,ZDKEI  = ZDKEI + " & mdecZDKEI_Sa
            strSQL += "  ,ZUKEI  = ZUKEI + " & mdecZUKEI_sa
            strSQL += "  ,KOSDATE = " & Format(Now, "yyyyMMdd")
            strSQL += "  ,KOSTIME = " & Format(Now, "HHmmss")

            strSQL += " WHERE "
            ' Only the row with this company, store and code is changed. When no row matches, no
            ' row is updated.
            strSQL += "       KAISYA = " & .mintKAISYA
            strSQL += "   AND TENPO  = " & .mintTENPO
            strSQL += "   AND CD     = " & .mlngCD

            '商品データを更新する
            Fnc商品固定_UpDate = FncSQL_write_Exec_No(strSQL)

            '====================================================================
        End With


    End Function

    ''' <summary>
    ''' Deletes rows for company mintKaisya in the inclusive store range mintTenpo_S to mintTenpo_E.
    ''' If the start is greater than the end, BETWEEN matches nothing.
    ''' </summary>
    Public Function Fnc店舗固定_ZeroSyohn_Delete() As Boolean
        Fnc店舗固定_ZeroSyohn_Delete = True

        '--------------------------------------------------------------------'
        '　変数
        '--------------------------------------------------------------------'
        Dim strSQL As String = ""        ' SQL分

        'SQL文生成
        strSQL += " DELETE FROM SYOHN "
        strSQL += "  WHERE KAISYA  = " & mintKaisya
        strSQL += "    AND TENPO  BETWEEN " & mintTenpo_S & " AND " & mintTenpo_E
        strSQL += "    AND ZKOSU   = 0 "
        strSQL += "    AND ZDKEI   = 0 "
        strSQL += "    AND ZUKEI   = 0 "
        ' This condition limits the delete to rows carrying the DELDATE value that Fnc店舗固定_Insert
        ' writes, so other zero-total rows are kept.
        strSQL += "    AND DELDATE = 77777777 "

        '商品データを削除する
        Fnc店舗固定_ZeroSyohn_Delete = FncSQL_write_Exec_No(strSQL)
    End Function

    ''' <summary>
    ''' Any exception is caught and reported only as False, with no logging.
    ''' </summary>
    Private Function FncSQL_Write_Exec_NoErr(ByVal strSQL As String) As Boolean

        Try
            With mcmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            ' Binding mtrnOracle makes the statement commit or roll back together with the other
            ' work in that transaction.
            mcmdMate.Transaction = mtrnOracle

            '実績データ追加
            mcmdMate.ExecuteNonQuery()

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns -1 after logging a failed query, 1 when either column query returns no rows, and 0
    ''' when all four shared column strings are filled.
    ''' </summary>
    Public Function PrepareColumNameSyohn() As Integer
        Dim strSQL As String = ""
        Dim dtSyohnMrgSel As New DataTable
        Dim dtSyohnMrgUpd As New DataTable
        Dim intI As Integer

        ' Returns one row per column in COLUMN_ID order, giving each name three ways: with a C.
        ' prefix for the merge source, with a B. prefix for insert values, and bare for the insert
        ' column list. USER_TAB_COLUMNS lists only tables owned by the connected schema.
        strSQL = " SELECT " & vbCrLf
        strSQL += " CONCAT('C.', COLUMN_NAME) AS COL_MRG_SEL" & vbCrLf
        strSQL += ",CONCAT('B.', COLUMN_NAME) AS COL_MRG_INS" & vbCrLf
        strSQL += ",COLUMN_NAME   AS COL_SEL_INS" & vbCrLf
        strSQL += " FROM USER_TAB_COLUMNS " & vbCrLf
        strSQL += " WHERE TABLE_NAME  = 'SYOHN'" & vbCrLf
        strSQL += " ORDER BY COLUMN_ID"

        dtSyohnMrgSel.Clear()
        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader()

            dtSyohnMrgSel.Clear()
            dtSyohnMrgSel.Load(drdMate, LoadOption.OverwriteChanges)
        Catch excGetSysdate As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            Return -1
        End Try

        'DataReader-Close
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        'if data not found
        If dtSyohnMrgSel.Rows.Count > 0 Then
            ' The three arrays are filled in step, so index i names the same column in each list.
            Dim strSELMRGCOLCOL(0 To dtSyohnMrgSel.Rows.Count - 1) As String  ' MERGE SELECT Col List  
            Dim strINSMRGCOL(0 To dtSyohnMrgSel.Rows.Count - 1) As String     ' MERGE INSERT Col List 
            Dim strINSGSDTULST(0 To dtSyohnMrgSel.Rows.Count - 1) As String   ' INSERT COL LIST 
            For intI = 0 To dtSyohnMrgSel.Rows.Count - 1
                strSELMRGCOLCOL(intI) = dtSyohnMrgSel.Rows(intI).Item("COL_MRG_SEL").ToString()
                strINSMRGCOL(intI) = dtSyohnMrgSel.Rows(intI).Item("COL_MRG_INS").ToString()
                strINSGSDTULST(intI) = dtSyohnMrgSel.Rows(intI).Item("COL_SEL_INS").ToString()
            Next intI

            ' For example, columns KAISYA, TENPO and CD become "C.KAISYA,C.TENPO,C.CD",
            ' "B.KAISYA,B.TENPO,B.CD" and "KAISYA,TENPO,CD".
            mstrColNmSyhSelMrg = String.Join(",", strSELMRGCOLCOL) ' COL
            mstrColNmSyhInsMrg = String.Join(",", strINSMRGCOL) ' COL
            mstrColNmSyhSeIns = String.Join(",", strINSGSDTULST) ' COL
        Else
            Return 1
        End If

        strSQL = " SELECT " & vbCrLf
        strSQL += " CONCAT(CONCAT('A.', COLUMN_NAME), CONCAT(' = B.', COLUMN_NAME))   AS COL_UPD" & vbCrLf
        strSQL += " FROM  USER_TAB_COLUMNS " & vbCrLf
        strSQL += " WHERE TABLE_NAME  = 'SYOHN'" & vbCrLf
        ' The first three columns by COLUMN_ID are left out of the SET list. The MERGE joins on
        ' KAISYA, TENPO and CD, and Oracle rejects updating columns used in ON, so those three
        ' must be the first columns.
        strSQL += " AND   COLUMN_ID > 3" & vbCrLf
        strSQL += " ORDER BY COLUMN_ID"

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader()

            dtSyohnMrgUpd.Clear()
            dtSyohnMrgUpd.Load(drdMate, LoadOption.OverwriteChanges)
        Catch excGetSysdate As Exception
            Call mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            Return -1
        End Try

        If dtSyohnMrgUpd.Rows.Count > 0 Then

            Dim strUPDCOL(0 To dtSyohnMrgUpd.Rows.Count - 1) As String ' UPDATE
            For intI = 0 To dtSyohnMrgUpd.Rows.Count - 1
                strUPDCOL(intI) = dtSyohnMrgUpd.Rows(intI).Item("COL_UPD").ToString()
            Next intI

            ' This produces, for example, "A.ZKOSU = B.ZKOSU,A.ZDKEI = B.ZDKEI". Every pair except
            ' the last ends with a comma, which the date replacements in sub店間マージ_SQL depend on.
            mstrColNmSyhUpdMrg = String.Join(",", strUPDCOL) ' COL
        Else
            Return 1
        End If

        Return 0
    End Function


    '-----------------------------------------------------------------------
    '　店間マージSQL
    '　概要:指定されたデータをマージで行転送します。
    '-----------------------------------------------------------------------
    Public Sub sub店間マージ_SQL(ByRef strSQL As String, ByVal strwhere As String)

        ' 追加時に設定する現在日時
        Dim dtmNow As New DateTime
        ' A single timestamp feeds every substituted date and time, so they all agree.
        dtmNow = Now

        ' 行転送用にカラムを変更（共有のカラム一覧は変えず、ローカルの写しを変える）
        Dim strColNmSyhSelMrg As String = mstrColNmSyhSelMrg, strColNmSyhUpdMrg As String = mstrColNmSyhUpdMrg, strColNmSyhInsMrg As String = mstrColNmSyhInsMrg
        ' The source store column becomes a literal. For example, mintTenpo 5 gives "5 AS TENPO ",
        ' so each copied row is matched and inserted under the target store.
        strColNmSyhSelMrg = strColNmSyhSelMrg.Replace("C.TENPO", mintTenpo.ToString() + " AS TENPO ")

        ' 日付項目以外は取得してきたコードを利用する
        strColNmSyhUpdMrg = strColNmSyhUpdMrg.Replace("A.SETDATE = B.SETDATE,", "")
        strColNmSyhUpdMrg = strColNmSyhUpdMrg.Replace("A.HENDATE = B.HENDATE,", "")
        strColNmSyhUpdMrg = strColNmSyhUpdMrg.Replace("A.DELDATE = B.DELDATE,", "")
        strColNmSyhUpdMrg = strColNmSyhUpdMrg.Replace("A.UDATE = B.UDATE,", "A.UDATE = 0, ")
        strColNmSyhUpdMrg = strColNmSyhUpdMrg.Replace("A.SSDATE = B.SSDATE,", "A.SSDATE = 0, ")
        strColNmSyhUpdMrg = strColNmSyhUpdMrg.Replace("A.ESDATE = B.ESDATE,", "A.ESDATE = 0, ")

        ' Inserted rows get the current yyyyMMdd for SETDATE and KOSDATE and the current HHmmss
        ' for KOSTIME. HENDATE, DELDATE, UDATE, SSDATE and ESDATE get 0, and every other column
        ' takes its source value.
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.SETDATE", dtmNow.ToString("yyyyMMdd"))
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.HENDATE", "0")
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.DELDATE", "0")
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.KOSDATE", dtmNow.ToString("yyyyMMdd"))
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.KOSTIME", dtmNow.ToString("HHmmss"))
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.UDATE", "0")
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.SSDATE", "0")
        strColNmSyhInsMrg = strColNmSyhInsMrg.Replace("B.ESDATE", "0")

        ' The statement is only built and returned through strSQL, replacing its previous content.
        ' The caller executes it.
        strSQL = " MERGE INTO SYOHN A " & vbCrLf

        strSQL += "  USING " & vbCrLf
        strSQL += "    ( " & vbCrLf
        ' strwhere follows "FROM SYOHN C" directly, so it must begin with WHERE or be empty, and
        ' it must refer to columns through C. An empty strwhere selects every row.
        strSQL += "      SELECT " & strColNmSyhSelMrg & " FROM SYOHN C " & strwhere & vbCrLf
        strSQL += "    ) B " & vbCrLf
        strSQL += "  ON ( A.KAISYA = B.KAISYA AND A.TENPO = B.TENPO AND A.CD = B.CD )  " & vbCrLf
        strSQL += "  WHEN MATCHED THEN " & vbCrLf
        strSQL += "     UPDATE SET " & strColNmSyhUpdMrg & vbCrLf
        strSQL += "  WHEN NOT MATCHED THEN " & vbCrLf
        strSQL += "     INSERT ( " & vbCrLf
        ' The unmodified bare column list lines up position by position with the values below,
        ' because both come from the same COLUMN_ID ordering.
        strSQL += "     " & mstrColNmSyhSeIns & vbCrLf
        strSQL += "     ) " & vbCrLf
        strSQL += "     VALUES ( " & vbCrLf
        strSQL += "    " & strColNmSyhInsMrg & vbCrLf
        strSQL += "     ) " & vbCrLf

    End Sub
End Class
