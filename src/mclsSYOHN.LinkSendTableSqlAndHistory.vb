' Builds and runs SQL that moves product rows between tables reached through the link name held in
' mstrLink. subSyohn_To_SSYOHN_Link_SQL fills a caller's string with an INSERT ... SELECT that
' copies one row, chosen by company, store and code, from SYOHN into SSYOHN and stamps a
' caller-chosen DELFLAG value. FncSyohnPR_Link_Main picks a numeric flag from the requested mode
' and the first loaded record's deletion date. It has subSyohn_To_SYOHNpr_Link_SQL build the
' statement from that flag, then runs it through FncSQL_write_Exec_No. Both paths read shared
' class state (mstrLink, mintKaisya_Link, mintTenpo, mlngCd, mudtSYOHN), so that state must be set
' before either method is called.
Option Strict Off
Option Explicit On

Imports clsCommDB.clsCommClient
Imports clsSSYOHN

Partial Public Class mclsSYOHN

#Region "■□■□　メンバ関数定義　■□■□"

    '********************************************************************************
    '*  処理説明   : INSERT文作成
    '*  戻り値     : なし
    '*  備考       :
    '********************************************************************************
    Private Sub subSyohn_To_SSYOHN_Link_SQL(ByRef strSQL As String, ByVal intDelFlag As Integer)

        ' wTBL is the source table and wTBL2 the copy target. Both get the same "@" plus mstrLink
        ' suffix, so they always resolve through the same link. For example, mstrLink = "LNK"
        ' gives SYOHN@LNK and SSYOHN@LNK.
        Dim wTBL As String
        Dim wTBL2 As String
        wTBL = "SYOHN@" & mstrLink
        wTBL2 = "SSYOHN@" & mstrLink

        ' strSQL is ByRef, so this reset throws away whatever the caller passed in. The string the
        ' caller gets back is only the statement built below.
        strSQL = ""
        ' The INSERT column list and the SELECT list below are matched by position, not by name.
        ' Any column added, removed or moved here must be changed at the same place in the SELECT
        ' list. If the lists differ in length the statement fails, and if they differ only in
        ' order the data lands in the wrong columns.
        strSQL = strSQL & "INSERT INTO " & wTBL2 & " ("

        ' Each fragment starts with a space or a comma, so plain concatenation keeps the tokens
        ' apart even where a fragment has no trailing space, as with " ,KIKAKCD1" followed by "
        ' ,KIKAKCD2".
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
        ' #2967 仕入値引(ハンハン)対応 add start
        strSQL = strSQL & " ,OPEN1   "
        ' #2967 仕入値引(ハンハン)対応 add end
        'ADD START 20181029 緊急度追加対応
        strSQL = strSQL & " ,KINKYU "
        strSQL = strSQL & " ,KDATE "
        ' The HUkin1 to HUkin10 columns come in pairs, a value column followed by its S column.
        ' The SELECT list repeats the same interleaved order.
        strSQL = strSQL & " ,HUkin1    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin1S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin2    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin2S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin3    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin3S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin4    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin4S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin5    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin5S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin6    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin6S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin7    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin7S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin8    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin8S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin9    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin9S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin10   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin10S  "     ' 変更NO:051 ADD 2018/02/06
        's 2019/05/16 ADD start
        strSQL = strSQL & " ,HTDATE "
        strSQL = strSQL & " ,SMDATE "
        strSQL = strSQL & " ,MEMO "
        's 2019/05/16 ADD end
        's 2019/10/29 ADD start
        strSQL = strSQL & " ,NBRITU "
        's 2019/10/29 ADD end
        '2019/12/10 ADD 包装単位画面 対応 Start
        '包装仕様コードを新規追加した為不足項目を追加
        strSQL = strSQL & " ,HMINSUU "
        strSQL = strSQL & " ,HMAXSUU "
        strSQL = strSQL & " ,GAZOU "
        ' ADD start 20200219  包装仕様対応
        strSQL = strSQL & " ,HINBAN_N"
        strSQL = strSQL & " ,COLOR_N "
        ' ADD end 20200219  包装仕様対応
        's 2020/02/27 ADD start #4227
        strSQL = strSQL & " ,HKOSU   "
        's 2020/02/27 ADD end
        's ADD 2020/06/09 #4687
        strSQL = strSQL & " ,HCDATE "
        strSQL = strSQL & " ,BHDATE "
        's ADD 2020/06/22 #4754
        strSQL = strSQL & " ,MENKUBN "
        strSQL = strSQL & " ,HIRYONO "
        's 2020/05/01 M_SYOHN 項目追加 ADD START
        strSQL = strSQL & " ,GEKIBUTU "
        strSQL = strSQL & " ,YUKIN "
        strSQL = strSQL & " ,YUKINS "
        strSQL = strSQL & " ,KIUKIN "
        strSQL = strSQL & " ,KIUKINS "
        's 2020/05/01 M_SYOHN 項目追加 ADD END
        's #4254 concept項目追加 2020/01/22 add start
        strSQL = strSQL & " ,TANABAN2 "
        strSQL = strSQL & " ,TANABAN3 "
        's #4254 concept項目追加 2020/01/22 add end
        's 2020.07.27 #4856 ADD Start
        strSQL = strSQL & " ,OYACD "
        strSQL = strSQL & " ,MKUBN "
        's 2020.07.27 #4856 ADD End
        's ADD start 20201007 #5321対応 --------------------
        strSQL = strSQL & " ,FPOINT "
        strSQL = strSQL & " ,TAXNO_D "
        ' ADD end 20201007 #5321対応 --------------------------
        strSQL = strSQL & " ,TAXNO "
        strSQL = strSQL & " ,TAXNO2 "
        strSQL = strSQL & " ,UKINS_K2 "
        strSQL = strSQL & " ,UKIN_K2 "
        strSQL = strSQL & " ,UKINS1_K2 "
        strSQL = strSQL & " ,UKIN1_K2 "
        strSQL = strSQL & " ,UKINS2_K2 "
        strSQL = strSQL & " ,UKIN2_K2 "
        ' DELFLAG is the only target column that is not copied from the source row. Its value
        ' comes from the intDelFlag literal at the end of the SELECT list.
        strSQL = strSQL & " ,DELFLAG "
        strSQL = strSQL & " ) "
        ' The SELECT reads from the source table only. Every copied column therefore keeps its
        ' stored value unchanged, including the dates, PGMID and the key columns.
        strSQL = strSQL & " SELECT  "


        ' This list mirrors the INSERT list entry for entry, up to the last item. That item is the
        ' intDelFlag literal rather than a DELFLAG column.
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
        ' #2967 仕入値引(ハンハン)対応 add start
        strSQL = strSQL & " ,OPEN1   "
        ' #2967 仕入値引(ハンハン)対応 add end
        'ADD START 20181029 緊急度追加対応
        strSQL = strSQL & " ,KINKYU "
        strSQL = strSQL & " ,KDATE "
        strSQL = strSQL & " ,HUkin1    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin1S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin2    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin2S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin3    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin3S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin4    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin4S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin5    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin5S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin6    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin6S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin7    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin7S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin8    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin8S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin9    "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin9S   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin10   "     ' 変更NO:051 ADD 2018/02/06
        strSQL = strSQL & " ,HUkin10S  "     ' 変更NO:051 ADD 2018/02/06
        's 2019/05/16 ADD start
        strSQL = strSQL & " ,HTDATE "
        strSQL = strSQL & " ,SMDATE "
        strSQL = strSQL & " ,MEMO "
        's 2019/05/16 ADD end
        's 2019/10/29 ADD start
        strSQL = strSQL & " ,NBRITU "
        's 2019/10/29 ADD end
        '2019/12/10 ADD 包装単位画面 対応 Start
        '包装仕様コードを新規追加した為不足項目を追加
        strSQL = strSQL & " ,HMINSUU "
        strSQL = strSQL & " ,HMAXSUU "
        strSQL = strSQL & " ,GAZOU "
        ' ADD start 20200219  包装仕様対応
        strSQL = strSQL & " ,HINBAN_N"
        strSQL = strSQL & " ,COLOR_N "
        ' ADD end 20200219  包装仕様対応
        's 2020/02/27 ADD start #4227
        strSQL = strSQL & " ,HKOSU   "
        's 2020/02/27 ADD end
        's ADD 2020/06/09 #4687
        strSQL = strSQL & " ,HCDATE "
        strSQL = strSQL & " ,BHDATE "
        's ADD 2020/06/22 #4754
        strSQL = strSQL & " ,MENKUBN "
        strSQL = strSQL & " ,HIRYONO "
        's 2020/05/01 M_SYOHN 項目追加 ADD START
        strSQL = strSQL & " ,GEKIBUTU "
        strSQL = strSQL & " ,YUKIN "
        strSQL = strSQL & " ,YUKINS "
        strSQL = strSQL & " ,KIUKIN "
        strSQL = strSQL & " ,KIUKINS "
        's 2020/05/01 M_SYOHN 項目追加 ADD END
        's #4254 concept項目追加 2020/01/22 add start
        strSQL = strSQL & " ,TANABAN2 "
        strSQL = strSQL & " ,TANABAN3 "
        's #4254 concept項目追加 2020/01/22 add end
        's 2020.07.27 #4856 ADD Start
        strSQL = strSQL & " ,OYACD "
        strSQL = strSQL & " ,MKUBN "
        's 2020.07.27 #4856 ADD End
        ' ADD start 20201007 #5321対応 --------------------
        strSQL = strSQL & " ,FPOINT "
        strSQL = strSQL & " ,TAXNO_D "
        ' ADD end 20201007 #5321対応 --------------------------
        strSQL = strSQL & " ,TAXNO "
        strSQL = strSQL & " ,TAXNO2 "
        strSQL = strSQL & " ,UKINS_K2 "
        strSQL = strSQL & " ,UKIN_K2 "
        strSQL = strSQL & " ,UKINS1_K2 "
        strSQL = strSQL & " ,UKIN1_K2 "
        strSQL = strSQL & " ,UKINS2_K2 "
        strSQL = strSQL & " ,UKIN2_K2 "
        ' intDelFlag is written into the SQL as a bare numeric literal, so the DELFLAG of the new
        ' row takes the caller's value, not the source row's. For example, a flag of 1 yields "
        ' ,1". The next fragment starts with a space, so "FROM" stays a separate token.
        strSQL = strSQL & " ," & intDelFlag

        ' With no matching source row the INSERT ... SELECT adds zero rows without error. If
        ' several rows share the key, every one of them is copied.
        strSQL = strSQL & " FROM " & wTBL
        strSQL = strSQL & "  WHERE "
        ' The key values are concatenated as unquoted numbers from class fields, so they must be
        ' set before this method runs. For example, mintKaisya_Link = 1, mintTenpo = 5 and mlngCd
        ' = 1234 produce "KAISYA = 1 AND TENPO = 5 AND CD = 1234". The company key comes from
        ' mintKaisya_Link, while the store key is mintTenpo.
        strSQL = strSQL & "        KAISYA = " & mintKaisya_Link
        strSQL = strSQL & "    AND TENPO  = " & mintTenpo
        strSQL = strSQL & "    AND CD     = " & mlngCd
    End Sub

    '********************************************************************************
    '*  処理説明   : クラス 連絡用
    '*  戻り値     :
    '*  備考       :
    '********************************************************************************
    Public Function FncSyohnPR_Link_Main( _
                   ByVal intMode As Integer _
                   ) As Boolean

        ' wRtn starts True and only turns False when execution reports failure. An intMode that
        ' matches none of the cases below runs nothing and still returns True.
        Dim wRtn As Boolean = True
        Dim strSQL As String = ""

        ' Each branch passes subSyohn_To_SYOHNpr_Link_SQL a different integer, 1 to 4. It is the
        ' builder named here, not the SSYOHN builder above, that this function executes. Every
        ' branch fills strSQL first and then hands it to FncSQL_write_Exec_No.
        Select Case intMode
            Case e_SS.Main
                ' Main mode always passes 1, whatever the loaded record holds.
                Call subSyohn_To_SYOHNpr_Link_SQL(strSQL, 1)
                If Not FncSQL_write_Exec_No(strSQL) Then
                    wRtn = False
                End If

            Case e_SS.UpdateOrDelete
                ' Only element 0 of mudtSYOHN is checked, so the array must hold at least one
                ' record before this mode is used. A mintDELDATE of 0 selects flag 2. Any other
                ' value, say 20200101, selects flag 4.
                If mudtSYOHN(0).mintDELDATE = 0 Then
                    Call subSyohn_To_SYOHNpr_Link_SQL(strSQL, 2)
                Else
                    Call subSyohn_To_SYOHNpr_Link_SQL(strSQL, 4)
                End If
                ' The execute call is shared by both flag choices, so failure handling is the same
                ' for 2 and 4. A False result only sets wRtn; the function still falls through to
                ' the single return.
                If Not FncSQL_write_Exec_No(strSQL) Then
                    wRtn = False
                End If
            ' Delete mode always passes 3 and does not look at mudtSYOHN. This differs from
            ' UpdateOrDelete, which picks 2 or 4 from the record.
            Case e_SS.Delete
                Call subSyohn_To_SYOHNpr_Link_SQL(strSQL, 3)
                If Not FncSQL_write_Exec_No(strSQL) Then
                    wRtn = False
                End If
        End Select

        ' The caller gets only a Boolean. No error detail from the failed execution is passed back
        ' through this function.
        Return wRtn
    End Function

#End Region

End Class
