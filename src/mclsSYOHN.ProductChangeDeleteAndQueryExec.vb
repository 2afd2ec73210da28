' Builds and runs SQL against the SYOHN table for a single product row: a DELETE keyed by the
' class fields mintKaisya, mintTenpo and mlngCd, and an UPDATE built from the first entry of
' mudtSYOHN that writes only the columns whose mbln有効 flag is set. Both write paths refresh the
' system date through mobjcommDB, build the statement into a ByRef string, and pass it to
' fncsql_write_Exec with an operation constant. A successful update then runs Fnc商品変更履歴_処理(0). The
' read helpers share the command mcmdMate and connection mcnnMate; one leaves its reader in the
' shared drdMate, and two load results into a DataTable. Each read helper logs a failure with the
' program ID and SQL, then returns False instead of throwing.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Imports clsSYOHNPR.clsSYOHNPR
Imports System.Data.OleDb
Imports System

Partial Public Class mclsSYOHN



    ''' <summary>
    ''' Returns whatever fncsql_write_Exec reports for the C_削除 operation. The system date is
    ''' refreshed first, as in the update path, even though the DELETE text does not use it.
    ''' </summary>
    Public Function fnc商品_削除() As Boolean
        Dim strSQL As String = ""

        mobjcommDB.pfcGetSysdate()

        Call subSYOHN_Delete_SQL(strSQL)                                                '削除SQL

        fnc商品_削除 = fncsql_write_Exec(C_削除, strSQL)
    End Function

    ''' <summary>
    ''' Takes its key from the class fields, not from mudtSYOHN, and concatenates them unquoted, so
    ''' they must hold numbers. For example, mintKaisya = 1, mintTenpo = 2 and mlngCd = 100 produce
    ''' "DELETE FROM SYOHN WHERE KAISYA = 1 AND TENPO = 2 AND CD = 100".
    ''' </summary>
    Sub subSYOHN_Delete_SQL(ByRef strSQL As String)

        ' The ByRef string is reset so any text the caller passed in is discarded.
        strSQL = ""
        strSQL = strSQL & " DELETE FROM SYOHN "
        strSQL = strSQL & "  WHERE KAISYA = " & mintKaisya    'アクセスキー

        strSQL = strSQL & "    AND TENPO  = " & mintTenpo             '店
        strSQL = strSQL & "    AND CD     = " & mlngCd                'コード

    End Sub
    ''' <summary>
    ''' If the UPDATE fails, the history step is skipped and False is returned. If the UPDATE
    ''' succeeds, the result becomes the history step's result, so a failed history step returns
    ''' False even though the row has already been changed.
    ''' </summary>
    Public Function fnc商品_変更() As Boolean
        Dim strSQL As String = ""

        ' Must run before the SQL is built, because subSYOHN_UpDate_SQL reads mintSYSDATE and
        ' mintSYSDATE_Time to stamp HENDATE, KOSDATE and KOSTIME.
        mobjcommDB.pfcGetSysdate()

        Call subSYOHN_UpDate_SQL(strSQL)   'SQL

        fnc商品_変更 = fncsql_write_Exec(C_変更, strSQL)

        If fnc商品_変更 = True Then

            ' The argument 0 is passed as is; its meaning lies in Fnc商品変更履歴_処理.
            fnc商品_変更 = Fnc商品変更履歴_処理(0)

        End If

    End Function

    ''' <summary>
    ''' Single-store form: passing False keeps the TENPO condition, so only the record's own store
    ''' row is updated.
    ''' </summary>
    Sub subSYOHN_UpDate_SQL(ByRef strSQL As String)
        subSYOHN_UpDate_SQL(strSQL, False)
    End Sub

    ''' <summary>
    ''' HENDATE, KOSDATE, KOSTIME, DELDATE, TNMTNO and PGMID are written on every call. Every other
    ''' column is added only when its mbln有効 index is True. With blnAllTenpo True, the TENPO
    ''' condition is dropped, so the same values go to every store's row that shares the company and
    ''' code.
    ''' </summary>
    Sub subSYOHN_UpDate_SQL(ByRef strSQL As String, ByVal blnAllTenpo As Boolean)

        Dim i As Integer
        i = 0

        ' Only element 0 of mudtSYOHN is read; i is never changed.
        With mudtSYOHN(i)

            strSQL = ""
            strSQL = strSQL & " UPDATE  SYOHN  SET "

            ' HENDATE is the only assignment without a leading comma. Every later piece starts
            ' with " ," so any flagged column can be left out without breaking the SET list.
            strSQL = strSQL & "  HENDATE = " & mobjcommDB.mintSYSDATE          '変更日付

            ' KOSDATE receives the same date as HENDATE; the time of day goes separately into
            ' KOSTIME.
            strSQL = strSQL & " ,KOSDATE = " & mobjcommDB.mintSYSDATE          '更新日付
            strSQL = strSQL & " ,KOSTIME = " & mobjcommDB.mintSYSDATE_Time     '更新時間

            ' DELDATE is not guarded by a flag, so whatever the record holds, including a default
            ' of zero, overwrites the stored value.
            strSQL = strSQL & " ,DELDATE = " & .mintDELDATE

            ' Flag indexes are mostly fixed numbers from 4 to 147. C_売上取引, C_仕入取引, C_メモ２ and C_メモ３
            ' stand in for the rest. No literal index 119, 120 or 122 to 137 is tested, so apart
            ' from whatever those four constants hold, flags in those ranges change nothing here.
            If mbln有効(4) = True Then                                'ＳＣＤ
                strSQL = strSQL & " ,SCD   = " & .mlngSCD
            End If
            If mbln有効(5) = True Then                                'ＮＭ
                ' Text columns are trimmed and single quotes are doubled before quoting. For
                ' example, NM = " O'Neil " becomes 'O''Neil' inside the statement.
                strSQL = strSQL & " ,NM = '" & Replace(Trim(.mstrNM), "'", "''") & "'"
            End If
            If mbln有効(6) = True Then                                'カナ
                strSQL = strSQL & " ,KANA = '" & Replace(Trim(.mstrKANA), "'", "''") & "'"
            End If
            If mbln有効(7) = True Then                                '規格
                strSQL = strSQL & " ,KIKAKU = '" & Replace(Trim(.mstrKIKAKU), "'", "''") & "'"
            End If
            If mbln有効(8) = True Then                                'ブランド
                ' Numeric columns are appended without quotes, using the default string conversion
                ' of the field's value.
                strSQL = strSQL & " ,BUMON = " & .mintBUMON
            End If
            If mbln有効(9) = True Then                                'アイテム
                strSQL = strSQL & " ,MAKER  = " & .mintMAKER
            End If
            If mbln有効(10) = True Then                                '素材
                strSQL = strSQL & " ,CLASS  = " & .mintCLASS
            End If
            If mbln有効(11) = True Then                                'ライン
                strSQL = strSQL & " ,REPOT  = " & .mintREPOT
            End If
            If mbln有効(12) = True Then                                '品番
                strSQL = strSQL & " ,HINBAN  = '" & Replace(Trim(.mstrHINBAN), "'", "''") & "'"
            End If
            If mbln有効(13) = True Then                                'COLOR
                strSQL = strSQL & " ,COLOR  = '" & Replace(Trim(.mstrCOLOR), "'", "''") & "'"
            End If
            If mbln有効(14) = True Then                                'SSIZE
                strSQL = strSQL & " ,SSIZE  = '" & Replace(Trim(.mstrSSIZE), "'", "''") & "'"
            End If
            If mbln有効(15) = True Then                                '売上消費税区分
                strSQL = strSQL & " ,URITAX  = " & .mintURITAX
            End If
            If mbln有効(16) = True Then                                '仕入消費税区分
                strSQL = strSQL & " ,SIRTAX  = " & .mintSIRTAX
            End If
            If mbln有効(17) = True Then                                '板区分
                strSQL = strSQL & " ,ITAK  = " & .mintITAK
            End If
            If mbln有効(18) = True Then                                'ｾｯﾄ区分
                strSQL = strSQL & " ,SETKUB = " & .mintSETKUB
            End If
            If mbln有効(19) = True Then                                'ノルマ区分1
                strSQL = strSQL & " ,NKUBN1  = " & .mintNKUBN1
            End If
            If mbln有効(20) = True Then                                'ノルマ区分2
                strSQL = strSQL & " ,NKUBN2  = " & .mintNKUBN2
            End If
            If mbln有効(21) = True Then                                'パレット1段積み入数
                strSQL = strSQL & " ,PBAISU  = " & .mintPBAISU
            End If
            If mbln有効(22) = True Then                                'ＭＩＸ
                strSQL = strSQL & " ,MIX  = " & .mintMIX
            End If
            If mbln有効(23) = True Then                                '棚番
                strSQL = strSQL & " ,TANABAN  = " & .mintTANABAN
            End If
            If mbln有効(24) = True Then                                '担当者
                strSQL = strSQL & " ,TANTO  = " & .mlngTANTO
            End If
            If mbln有効(25) = True Then                                '出庫区分
                strSQL = strSQL & " ,SYUKYU  = " & .mintSYUKYU
            End If
            If mbln有効(26) = True Then                                '度数
                strSQL = strSQL & " ,DOSUU  = " & .mdecDOSUU
            End If
            If mbln有効(27) = True Then                                '容量
                strSQL = strSQL & " ,YOURYOU  = " & .mdecYOURYOU
            End If
            If mbln有効(28) = True Then                                '入数
                strSQL = strSQL & " ,IRISUU  = " & .mdecIRISUU
            End If
            If mbln有効(29) = True Then                                '単位
                strSQL = strSQL & " ,TANI  = " & .mintTANI
            End If
            If mbln有効(30) = True Then                                '定価
                strSQL = strSQL & " ,TEIKA  = " & .mdecTEIKA
            End If
            If mbln有効(31) = True Then                                'IDﾉｰﾏﾙ金額
                strSQL = strSQL & " ,IDKIN  = " & .mdecIDKIN
            End If
            If mbln有効(32) = True Then                                '⑩標準仕入先

                strSQL = strSQL & " ,SIIRE  = " & .mintSIIRE
            End If
            If mbln有効(33) = True Then                                '⑪単価１（直扱）

                strSQL = strSQL & " ,UKINS  = " & .mdecUKINS
            End If
            ' This slot uses the constant C_売上取引 where the sequence would otherwise test 34; the
            ' constant's value decides which flag controls UKIN.
            If mbln有効(C_売上取引) = True Then

                strSQL = strSQL & " ,UKIN  = " & .mdecUKIN
            End If
            If mbln有効(35) = True Then
                strSQL = strSQL & " ,DKINS  = " & .mdecDKINS
            End If
            ' Likewise, C_仕入取引 controls DKIN in the slot where 36 would fall.
            If mbln有効(C_仕入取引) = True Then

                strSQL = strSQL & " ,DKIN  = " & .mdecDKIN
            End If
            If mbln有効(37) = True Then
                strSQL = strSQL & " ,TUKINS  = " & .mdecTUKINS
            End If
            If mbln有効(38) = True Then
                strSQL = strSQL & " ,TUKIN  = " & .mdecTUKIN
            End If
            If mbln有効(39) = True Then
                strSQL = strSQL & " ,TDKINS  = " & .mdecTDKINS
            End If
            If mbln有効(40) = True Then
                strSQL = strSQL & " ,TDKIN  = " & .mdecTDKIN
            End If
            If mbln有効(41) = True Then                                '⑫標準仕入先1

                strSQL = strSQL & " ,SIIRE1  = " & .mintSIIRE1
            End If
            If mbln有効(42) = True Then
                strSQL = strSQL & " ,UKINS1  = " & .mdecUKINS1
            End If
            If mbln有効(43) = True Then
                strSQL = strSQL & " ,UKIN1  = " & .mdecUKIN1
            End If
            If mbln有効(44) = True Then
                strSQL = strSQL & " ,DKINS1  = " & .mdecDKINS1
            End If
            If mbln有効(45) = True Then
                strSQL = strSQL & " ,DKIN1  = " & .mdecDKIN1
            End If
            If mbln有効(46) = True Then                                '⑬標準仕入先2

                strSQL = strSQL & " ,SIIRE2  = " & .mintSIIRE2
            End If
            If mbln有効(47) = True Then
                strSQL = strSQL & " ,UKINS2  = " & .mdecUKINS2
            End If
            If mbln有効(48) = True Then
                strSQL = strSQL & " ,UKIN2  = " & .mdecUKIN2
            End If
            If mbln有効(49) = True Then
                strSQL = strSQL & " ,DKINS2  = " & .mdecDKINS2
            End If
            If mbln有効(50) = True Then
                strSQL = strSQL & " ,DKIN2  = " & .mdecDKIN2
            End If

            If mbln有効(51) = True Then
                strSQL = strSQL & " ,KUKIN1  = " & .mdecKUKIN1
            End If
            If mbln有効(52) = True Then
                strSQL = strSQL & " ,KUKIN2  = " & .mdecKUKIN2
            End If
            If mbln有効(53) = True Then
                strSQL = strSQL & " ,KUKIN3  = " & .mdecKUKIN3
            End If
            If mbln有効(54) = True Then
                strSQL = strSQL & " ,UDATE  = " & .mintUDATE
            End If
            If mbln有効(55) = True Then
                strSQL = strSQL & " ,SSDATE  = " & .mintSSDATE
            End If
            If mbln有効(56) = True Then
                strSQL = strSQL & " ,ESDATE  = " & .mintESDATE
            End If
            If mbln有効(57) = True Then
                strSQL = strSQL & " ,COLONO  = " & .mintCOLONO
            End If
            If mbln有効(58) = True Then
                strSQL = strSQL & " ,SIZENO  = " & .mintSIZENO
            End If
            If mbln有効(59) = True Then
                strSQL = strSQL & " ,KISETU  = " & .mintKISETU
            End If
            If mbln有効(60) = True Then
                strSQL = strSQL & " ,GENKA   = " & .mintGENKA
            End If
            If mbln有効(61) = True Then
                strSQL = strSQL & " ,PRES    = " & .mintPRES
            End If
            If mbln有効(62) = True Then
                strSQL = strSQL & " ,KIKAKCD1 = " & .mintKIKAKCD1
            End If
            If mbln有効(63) = True Then
                strSQL = strSQL & " ,KIKAKCD2 = " & .mintKIKAKCD2
            End If
            If mbln有効(64) = True Then
                strSQL = strSQL & " ,KIKAKCD3 = " & .mintKIKAKCD3
            End If
            If mbln有効(65) = True Then
                strSQL = strSQL & " ,KIKAKCD4 = " & .mintKIKAKCD4
            End If
            If mbln有効(66) = True Then
                strSQL = strSQL & " ,KIKAKCD5 = " & .mintKIKAKCD5
            End If
            If mbln有効(67) = True Then
                strSQL = strSQL & " ,KIKAKCD6 = " & .mintKIKAKCD6
            End If
            If mbln有効(68) = True Then
                strSQL = strSQL & " ,HINKUBN1  = " & .mintHINKUBN1
            End If
            If mbln有効(69) = True Then
                strSQL = strSQL & " ,HINKUBN2  = " & .mintHINKUBN2
            End If
            If mbln有効(70) = True Then
                strSQL = strSQL & " ,ZKOSU     = " & .mdecZKOSU
            End If
            If mbln有効(71) = True Then
                strSQL = strSQL & " ,ZDKEI     = " & .mdecZDKEI
            End If
            If mbln有効(72) = True Then
                strSQL = strSQL & " ,ZUKEI     = " & .mdecZUKEI
            End If
            If mbln有効(73) = True Then
                ' OPEN1 is escaped but, unlike the other text columns, not trimmed, so leading and
                ' trailing spaces are stored as given.
                strSQL = strSQL & " ,OPEN1     = '" & Replace(.mstrOPEN1, "'", "''") & "'"
            End If
            If mbln有効(74) = True Then
                strSQL = strSQL & " ,KINKYU    = " & .mintKINKYU
            End If
            If mbln有効(75) = True Then
                strSQL = strSQL & " ,KDATE   = " & .mintKDATE
            End If
            If mbln有効(76) = True Then
                strSQL = strSQL & " ,HUKIN1    = " & .mdecHUkin1
            End If
            If mbln有効(77) = True Then
                strSQL = strSQL & " ,HUKIN1S   = " & .mdecHUkin1S
            End If
            If mbln有効(78) = True Then
                strSQL = strSQL & " ,HUKIN2    = " & .mdecHUkin2
            End If
            If mbln有効(79) = True Then
                strSQL = strSQL & " ,HUKIN2S   = " & .mdecHUkin2S
            End If
            If mbln有効(80) = True Then
                strSQL = strSQL & " ,HUKIN3    = " & .mdecHUkin3
            End If
            If mbln有効(81) = True Then
                strSQL = strSQL & " ,HUKIN3S   = " & .mdecHUkin3S
            End If
            If mbln有効(82) = True Then
                strSQL = strSQL & " ,HUKIN4    = " & .mdecHUkin4
            End If
            If mbln有効(83) = True Then
                strSQL = strSQL & " ,HUKIN4S   = " & .mdecHUkin4S
            End If
            If mbln有効(84) = True Then
                strSQL = strSQL & " ,HUKIN5    = " & .mdecHUkin5
            End If
            If mbln有効(85) = True Then
                strSQL = strSQL & " ,HUKIN5S   = " & .mdecHUkin5S
            End If
            If mbln有効(86) = True Then
                strSQL = strSQL & " ,HUKIN6   = " & .mdecHUkin6
            End If
            If mbln有効(87) = True Then
                strSQL = strSQL & " ,HUKIN6S   = " & .mdecHUkin6S
            End If
            If mbln有効(88) = True Then
                strSQL = strSQL & " ,HUKIN7    = " & .mdecHUkin7
            End If
            If mbln有効(89) = True Then
                strSQL = strSQL & " ,HUKIN7S   = " & .mdecHUkin7S
            End If
            If mbln有効(90) = True Then
                strSQL = strSQL & " ,HUKIN8    = " & .mdecHUkin8
            End If
            If mbln有効(91) = True Then
                ' Oracle folds unquoted identifiers to upper case, so HUKIn8S names the same
                ' column as HUKIN8S.
                strSQL = strSQL & " ,HUKIn8S   = " & .mdecHUkin8S
            End If
            If mbln有効(92) = True Then
                strSQL = strSQL & " ,HUKIN9    = " & .mdecHUkin9
            End If
            If mbln有効(93) = True Then
                strSQL = strSQL & " ,HUKIN9S   = " & .mdecHUkin9S
            End If
            If mbln有効(94) = True Then
                strSQL = strSQL & " ,HUKIN10   = " & .mdecHUkin10
            End If
            If mbln有効(95) = True Then
                strSQL = strSQL & " ,HUKIN10S   = " & .mdecHUkin10S
            End If
            If mbln有効(96) = True Then
                strSQL = strSQL & " ,HTDATE    = " & .mintHTDATE
            End If
            If mbln有効(97) = True Then
                strSQL = strSQL & " ,SMDATE    = " & .mintSMDATE
            End If
            If mbln有効(98) = True Then
                strSQL = strSQL & " ,MEMO  = '" & Replace(Trim(.mstrMEMO), "'", "''") & "'"
            End If
            If mbln有効(99) = True Then
                strSQL = strSQL & " ,NBRITU    = " & .mintNBRitu
            End If
            If mbln有効(100) = True Then
                strSQL = strSQL & " ,HMINSUU   = " & .mintHMINSUU
            End If
            If mbln有効(101) = True Then
                strSQL = strSQL & " ,HMAXSUU   = " & .mintHMAXSUU
            End If
            If mbln有効(102) = True Then
                strSQL = strSQL & " ,GAZOU  = '" & Replace(Trim(.mstrGAZOU), "'", "''") & "'"
            End If
            If mbln有効(103) = True Then
                strSQL = strSQL & " ,HINBAN_N  = " & .mintHINBAN_N
            End If
            If mbln有効(104) = True Then
                strSQL = strSQL & " ,COLOR_N   = " & .mintCOLOR_N
            End If
            If mbln有効(105) = True Then
                strSQL = strSQL & " ,HKOSU     = " & .mintHKOSU
            End If
            If mbln有効(106) = True Then
                strSQL = strSQL & " ,HCDATE    = " & .mintHCDATE
            End If
            If mbln有効(107) = True Then
                strSQL = strSQL & " ,BHDATE    = " & .mintBHDATE
            End If
            If mbln有効(108) = True Then
                strSQL = strSQL & " ,MENKUBN    = " & .mintMENKUBN
            End If
            If mbln有効(109) = True Then
                strSQL = strSQL & " ,HIRYONO    = " & .mintHIRYONO
            End If
            If mbln有効(110) = True Then
                strSQL = strSQL & " ,GEKIBUTU    = " & .mintGEKIBUTU
            End If
            If mbln有効(111) = True Then
                strSQL = strSQL & " ,YUKIN    = " & .mdecYUKIN
            End If
            If mbln有効(112) = True Then
                strSQL = strSQL & " ,YUKINS    = " & .mdecYUKINS
            End If
            If mbln有効(113) = True Then
                strSQL = strSQL & " ,KIUKIN    = " & .mdecKIUKIN
            End If
            If mbln有効(114) = True Then
                strSQL = strSQL & " ,KIUKINS    = " & .mdecKIUKINS
            End If
            If mbln有効(115) = True Then
                strSQL = strSQL & " ,TANABAN2    = " & .mintTANABAN2
            End If
            If mbln有効(116) = True Then
                strSQL = strSQL & " ,TANABAN3    = " & .mintTANABAN3
            End If
            If mbln有効(117) = True Then
                strSQL = strSQL & " ,OYACD    = " & .mlngOYACD
            End If
            If mbln有効(118) = True Then
                strSQL = strSQL & " ,MKUBN    = " & .mintMKUBN
            End If
            'ポイント分追加
            If mbln有効(121) = True Then
                ' FPOINT is the only column guarded by index 121.
                strSQL = strSQL & " ,FPOINT   = " & .mintFPOINT
            End If
            ' The MEMO2 and MEMO3 slots are keyed by constants rather than literal numbers.
            If mbln有効(C_メモ２) = True Then
                strSQL = strSQL & " ,MEMO2   ='" & Replace(Trim(.mstrMemo2), "'", "''") & "'"
            End If
            If mbln有効(C_メモ３) = True Then
                strSQL = strSQL & " ,MEMO3   ='" & Replace(Trim(.mstrMemo3), "'", "''") & "'"
            End If
            If mbln有効(138) = True Then
                strSQL = strSQL & " ,TAXNO_D = " & .mintTAXNO_D
            End If
            If mbln有効(139) = True Then
                strSQL = strSQL & " ,TAXNO = " & .mintTAXNO
            End If
            If mbln有効(140) = True Then
                strSQL = strSQL & " ,TAXNO2 = " & .mintTAXNO2
            End If
            If mbln有効(141) = True Then
                strSQL = strSQL & " ,UKINS_K2 = " & .mdecUKINS_K2
            End If
            If mbln有効(142) = True Then
                strSQL = strSQL & " ,UKIN_K2 = " & .mdecUKIN_K2
            End If
            If mbln有効(143) = True Then
                strSQL = strSQL & " ,UKINS1_K2 = " & .mdecUKINS1_K2
            End If
            If mbln有効(144) = True Then
                strSQL = strSQL & " ,UKIN1_K2 = " & .mdecUKIN1_K2
            End If
            If mbln有効(145) = True Then
                strSQL = strSQL & " ,UKINS2_K2 = " & .mdecUKINS2_K2
            End If
            If mbln有効(146) = True Then
                strSQL = strSQL & " ,UKIN2_K2 = " & .mdecUKIN2_K2
            End If
            If mbln有効(147) = True Then
                strSQL = strSQL & " ,CROSSMALL = " & .mintCrossMall
            End If

            ' TNMTNO and PGMID are written unconditionally, so the record must carry current
            ' values for both.
            strSQL = strSQL & " ,TNMTNO = " & .mintTNMTNO

            strSQL = strSQL & " ,PGMID  = '" & Replace(Trim(.mstrPGMID), "'", "''") & "'"

            ' The WHERE clause uses the record's own KAISYA, TENPO and CD from mudtSYOHN(0), not
            ' the class fields used by the delete.
            strSQL = strSQL & "  WHERE "
            strSQL = strSQL & "        KAISYA = " & .mintKAISYA        'アクセスキー
            ' Example: with blnAllTenpo True, KAISYA = 1 and CD = 100, every SYOHN row with code
            ' 100 in company 1 is updated, whatever its store.
            If (blnAllTenpo = False) Then
                strSQL = strSQL & "    AND TENPO  = " & .mintTENPO         '店
            End If
            strSQL = strSQL & "    AND CD     = " & .mlngCD            'コード

        End With

    End Sub

    ''' <summary>
    ''' Returns True only when the query yields at least one row. It returns False both for an empty
    ''' result and for an error, so the return value alone does not tell them apart. The reader is
    ''' left open in drdMate for the caller.
    ''' </summary>
    Private Function fncSQL_Read_Exec(ByVal strSQL As String) As Boolean
        'データＳＥＴ

        Try
            ' The shared command object is reused, so its previous CommandText is replaced.
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            'データセット
            drdMate = mcmdMate.ExecuteReader()

            ' HasRows does not advance the reader, so the caller still starts before the first
            ' row.
            If drdMate.HasRows = True Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ' The exception itself is not passed on; only the program ID and the SQL text are
            ' logged.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Loads the query result into the shared mDBTable. It returns True on any successful load,
    ''' including zero rows, in which case mDBTable ends up empty.
    ''' </summary>
    Function fncSQL_DataTable_EXEC(ByVal strSQL As String) As Boolean
        Dim drdResults As OracleDataReader

        Try
            'コマンド設定
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With

            'データセット
            drdResults = mcmdMate.ExecuteReader()

            ' Clear drops the rows from any earlier query, so Load fills the table only with this
            ' result instead of adding to stale rows.
            mDBTable.Clear()                                                                'バッファクリア
            ' With LoadOption.OverwriteChanges, the loaded rows take the database values as both
            ' current and original values.
            mDBTable.Load(drdResults, LoadOption.OverwriteChanges)  'データＳＥＴ

            Return True

        Catch ex As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Fills the caller's table with TENPO, CD and NM for every SYOHN row of company mintKaisya,
    ''' ordered by store and then code. It returns True when the load succeeds, even with no rows.
    ''' </summary>
    Public Function fncSQL_DataTable_Index_Get(ByRef DBTable As DataTable) As Boolean

        Dim blnSelect As Boolean = False
        Dim strSQL As String = ""

        ' NVL replaces nulls with 0 or a single space, so a row with a null name comes back with
        ' NM = " " rather than DBNull.
        strSQL = " SELECT NVL(TENPO, 0) AS TENPO, NVL(CD, 0) AS CD, NVL(NM, ' ') AS NM FROM SYOHN WHERE KAISYA = " & mintKaisya

        ' ORDER BY 1,2 sorts by the first two selected columns, TENPO then CD.
        strSQL &= " ORDER BY 1,2 "

        ' Clearing before the Try means a failed query leaves the caller with an empty table
        ' rather than earlier rows.
        DBTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL
                .Connection = mcnnMate
            End With
            drdMate = mcmdMate.ExecuteReader()
            DBTable.Clear()
            DBTable.Load(drdMate, LoadOption.OverwriteChanges)
            blnSelect = True

        Catch ex As Exception
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL, Nothing)

            ' On failure, the table stays empty from the earlier Clear and False is returned.
            blnSelect = False
        End Try

        ' The reader is closed on both the success and the error path. drdMate is a shared field,
        ' so if ExecuteReader failed, this check applies to whatever reader the field held before,
        ' or skips the close when it is Nothing.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then
            drdMate.Close()
        End If

        Return blnSelect

    End Function


End Class
