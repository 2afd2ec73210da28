' Builds and runs Oracle SQL against tables reached through the database link named in mstrLink,
' for one product record keyed by mintKaisya_Link, mintTenpo and mlngCd. subSYOHN_UpDate_SQL_Link
' writes the UPDATE text for SYOHN@link into its ByRef argument and executes nothing. Each column
' is included only when its mbln有効 flag is set. FncSSyohn_Link_Main handles SSYOHN@link: it always
' deletes first through FncSSyohn_Delete_Link, then builds a statement with
' subSyohn_To_SSYOHN_Link_SQL and runs it with FncSQL_write_Exec_No. If the delete fails, nothing
' else is run.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports Oracle.DataAccess.Client

Imports clsCommDB.clsCommDB
Imports ORACLE.ADODB
Imports clsSSYOHN.clsSSYOHN
Imports clsSNAME.clsSNAME
Imports clsSYOHNPR.clsSYOHNPR

Partial Public Class mclsSYOHN

#Region "リンクサーバー"
    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a '...' SQL literal, e.g. O'Neil
    ''' becomes O''Neil; every quoted string column below goes through it.
    ''' </summary>
    Private Function FncEscapeSQL_Link(ByVal strValue As String) As String
        FncEscapeSQL_Link = Replace(strValue, "'", "''")
    End Function

    ''' <summary>
    ''' Fills strSQL with one UPDATE statement built from the first element of mudtSYOHN. Whatever
    ''' strSQL held before is discarded. The statement is returned to the caller and nothing is
    ''' executed here.
    ''' </summary>
    Private Sub subSYOHN_UpDate_SQL_Link(ByRef strSQL As String)
        Dim strTABLE As String
        Dim udtSYOHN_Link() As Data

        ' The @ suffix is Oracle database-link syntax, so the UPDATE targets SYOHN on the remote
        ' database named by mstrLink.
        strTABLE = "SYOHN@" & mstrLink

        ' Assigning an array copies only its reference, so this reads the same elements as
        ' mudtSYOHN; nothing is written back into it.
        udtSYOHN_Link = mudtSYOHN

        ' Only element 0 is used; any further elements in the array play no part in the statement.
        With udtSYOHN_Link(0)


            '-----------------------------------------------------------------------------
            'SQL文作成
            '-----------------------------------------------------------------------------        
            strSQL = ""
            ' HENDATE is always the first assignment after SET. That is why every later fragment
            ' can start with a comma and the SQL stays valid even when no flag is set.
            strSQL = strSQL & " UPDATE  " & strTABLE & " SET "
            ' Format gives eight digits (year, month, day) and CInt turns them into an integer,
            ' which fits well inside Int32. The same instant is read separately for each of the
            ' three columns, so the values can differ if the clock passes midnight between calls.
            strSQL = strSQL & "  HENDATE = " & CInt(Format(Now, "yyyyMMdd"))          '変更日付
            strSQL = strSQL & " ,KOSDATE = " & CInt(Format(Now, "yyyyMMdd"))         '最終更新日付
            ' Leading zeros are lost in the integer, e.g. 09:05:07 formats as 090507 and is stored
            ' as 90507.
            strSQL = strSQL & " ,KOSTIME = " & CInt(Format(Now, "HHmmss"))           '最終更新時間
            ' DELDATE is written on every call, whatever the flags say, so a zero in the record
            ' clears the column on the remote row.
            strSQL = strSQL & " ,DELDATE = " & .mintDELDATE                                  '削除日付

            'データパターンによってSQLを作る
            If mbln有効(4) = True Then strSQL = strSQL & " ,SCD   = " & .mlngSCD                       'ｼｮｳｺｰﾄﾞ
            ' Each mbln有効 flag adds exactly one assignment. Example: with only flags 5 and 15 set
            ' and mstrNM = "ABC ", the SET list becomes HENDATE, KOSDATE, KOSTIME, DELDATE, NM =
            ' 'ABC', URITAX, TNMTNO, PGMID. Text columns are trimmed, escaped and quoted; numeric
            ' columns are appended bare.
            If mbln有効(5) = True Then strSQL = strSQL & " ,NM = '" & FncEscapeSQL_Link(Trim(.mstrNM)) & "'"               '商品名（漢字）
            If mbln有効(6) = True Then strSQL = strSQL & " ,KANA = '" & FncEscapeSQL_Link(Trim(.mstrKANA)) & "'"           '商品名称カナ
            If mbln有効(7) = True Then strSQL = strSQL & " ,KIKAKU = '" & FncEscapeSQL_Link(Trim(.mstrKIKAKU)) & "'"       '規格
            If mbln有効(8) = True Then strSQL = strSQL & " ,BUMON = " & .mintBUMON                      'ブランド
            If mbln有効(9) = True Then strSQL = strSQL & " ,MAKER  = " & .mintMAKER                     'サイズ
            If mbln有効(10) = True Then strSQL = strSQL & " ,CLASS  = " & .mintCLASS                    'カラー
            If mbln有効(11) = True Then strSQL = strSQL & " ,REPOT  = " & .mintREPOT                    '商品部門
            If mbln有効(12) = True Then strSQL = strSQL & " ,HINBAN  = '" & FncEscapeSQL_Link(Trim(.mstrHINBAN)) & "'"     '品番
            If mbln有効(13) = True Then strSQL = strSQL & " ,COLOR  = '" & FncEscapeSQL_Link(Trim(.mstrCOLOR)) & "'"       'カラー
            If mbln有効(14) = True Then strSQL = strSQL & " ,SSIZE  = '" & FncEscapeSQL_Link(Trim(.mstrSSIZE)) & "'"       'サイズ
            If mbln有効(15) = True Then strSQL = strSQL & " ,URITAX  = " & .mintURITAX                  '売上税区分
            If mbln有効(16) = True Then strSQL = strSQL & " ,SIRTAX  = " & .mintSIRTAX                  '仕入税区分
            If mbln有効(17) = True Then strSQL = strSQL & " ,ITAK  = " & .mintITAK                      '委託区分
            If mbln有効(18) = True Then strSQL = strSQL & " ,SETKUB = " & .mintSETKUB                   'セット区分
            If mbln有効(19) = True Then strSQL = strSQL & " ,NKUBN1  = " & .mintNKUBN1                  '値入区分1
            If mbln有効(20) = True Then strSQL = strSQL & " ,NKUBN2  = " & .mintNKUBN2                  '値入区分2
            If mbln有効(21) = True Then strSQL = strSQL & " ,PBAISU  = " & .mintPBAISU                  'パック倍数
            If mbln有効(22) = True Then strSQL = strSQL & " ,MIX  = " & .mintMIX                        'ミックス
            If mbln有効(23) = True Then strSQL = strSQL & " ,TANABAN  = " & .mintTANABAN                '棚番号
            If mbln有効(24) = True Then strSQL = strSQL & " ,TANTO  = " & .mlngTANTO                    '担当者
            If mbln有効(25) = True Then strSQL = strSQL & " ,SYUKYU  = " & .mintSYUKYU                  '出庫区分
            ' Decimal members are turned into text by the default string conversion that Option
            ' Strict Off allows, and are appended unquoted.
            If mbln有効(26) = True Then strSQL = strSQL & " ,DOSUU  = " & .mdecDOSUU                     '度数
            If mbln有効(27) = True Then strSQL = strSQL & " ,YOURYOU  = " & .mdecYOURYOU                '容量
            If mbln有効(28) = True Then strSQL = strSQL & " ,IRISUU  = " & .mdecIRISUU                  '入数
            If mbln有効(29) = True Then strSQL = strSQL & " ,TANI  = " & .mintTANI                      '単位
            If mbln有効(30) = True Then strSQL = strSQL & " ,TEIKA  = " & .mdecTEIKA                     '定価
            If mbln有効(31) = True Then strSQL = strSQL & " ,IDKIN  = " & .mdecIDKIN                    '異動金
            If mbln有効(32) = True Then strSQL = strSQL & " ,SIIRE  = " & .mintSIIRE                    '仕入先
            If mbln有効(33) = True Then strSQL = strSQL & " ,UKINS  = " & .mdecUKINS                    '売上金額係数
            '2012/02/08 "mdecUKIN"--> C_売上取引 に変更
            If mbln有効(C_売上取引) = True Then strSQL = strSQL & " ,UKIN  = " & .mdecUKIN             '売上金額
            If mbln有効(35) = True Then strSQL = strSQL & " ,DKINS  = " & .mdecDKINS                    '拡張1予備 / 返品金額係数
            '2012/02/08 "mdecDKIN"で初期化される不具合修正。 "mdecDKINS2"--> C_仕入取引 に変更
            If mbln有効(C_仕入取引) = True Then strSQL = strSQL & " ,DKIN  = " & .mdecDKIN              '仕入金額
            If mbln有効(37) = True Then strSQL = strSQL & " ,TUKINS  = " & .mdecTUKINS                  '移動売上金額係数
            If mbln有効(38) = True Then strSQL = strSQL & " ,TUKIN  = " & .mdecTUKIN                    '移動売上金額
            If mbln有効(39) = True Then strSQL = strSQL & " ,TDKINS  = " & .mdecTDKINS                  '移動仕入金額係数
            If mbln有効(40) = True Then strSQL = strSQL & " ,TDKIN  = " & .mdecTDKIN                    '移動仕入金額
            If mbln有効(41) = True Then strSQL = strSQL & " ,SIIRE1  = " & .mintSIIRE1                  '第一仕入先
            If mbln有効(42) = True Then strSQL = strSQL & " ,UKINS1  = " & .mdecUKINS1                  '第一売上金額係数
            If mbln有効(43) = True Then strSQL = strSQL & " ,UKIN1  = " & .mdecUKIN1                    '第一売上金額
            If mbln有効(44) = True Then strSQL = strSQL & " ,DKINS1  = " & .mdecDKINS1                  '第一仕入金額係数
            If mbln有効(45) = True Then strSQL = strSQL & " ,DKIN1  = " & .mdecDKIN1                    '第一仕入金額
            If mbln有効(46) = True Then strSQL = strSQL & " ,SIIRE2  = " & .mintSIIRE2                  '第二仕入先
            If mbln有効(47) = True Then strSQL = strSQL & " ,UKINS2  = " & .mdecUKINS2                  '第二売上金額係数
            If mbln有効(48) = True Then strSQL = strSQL & " ,UKIN2  = " & .mdecUKIN2                    '第二売上金額
            If mbln有効(49) = True Then strSQL = strSQL & " ,DKINS2  = " & .mdecDKINS2                  '第二仕入金額係数
            If mbln有効(50) = True Then strSQL = strSQL & " ,DKIN2  = " & .mdecDKIN2                    '第二仕入金額
            If mbln有効(51) = True Then strSQL = strSQL & " ,KUKIN1  = " & .mdecKUKIN1                  '訂正売上金額1
            If mbln有効(52) = True Then strSQL = strSQL & " ,KUKIN2  = " & .mdecKUKIN2                  '訂正売上金額2
            If mbln有効(53) = True Then strSQL = strSQL & " ,KUKIN3  = " & .mdecKUKIN3                  '訂正売上金額3
            If mbln有効(54) = True Then strSQL = strSQL & " ,UDATE  = " & .mintUDATE                    '売上日付
            If mbln有効(55) = True Then strSQL = strSQL & " ,SSDATE  = " & .mintSSDATE                  '初回入荷日付
            If mbln有効(56) = True Then strSQL = strSQL & " ,ESDATE  = " & .mintESDATE                  '最終入荷日付    
            If mbln有効(57) = True Then strSQL = strSQL & " ,COLONO  = " & .mintCOLONO                  '色
            If mbln有効(58) = True Then strSQL = strSQL & " ,SIZENO  = " & .mintSIZENO                  'サイズ
            If mbln有効(59) = True Then strSQL = strSQL & " ,KISETU  = " & .mintKISETU                  '季節
            If mbln有効(60) = True Then strSQL = strSQL & " ,GENKA   = " & .mintGENKA                   '原価
            If mbln有効(61) = True Then strSQL = strSQL & " ,PRES    = " & .mintPRES                    'プレス
            If mbln有効(62) = True Then strSQL = strSQL & " ,KIKAKCD1 = " & .mintKIKAKCD1               '企画コード1
            If mbln有効(63) = True Then strSQL = strSQL & " ,KIKAKCD2 = " & .mintKIKAKCD2               '企画コード2
            If mbln有効(64) = True Then strSQL = strSQL & " ,KIKAKCD3 = " & .mintKIKAKCD3               '企画コード3
            If mbln有効(65) = True Then strSQL = strSQL & " ,KIKAKCD4 = " & .mintKIKAKCD4               '企画コード4
            If mbln有効(66) = True Then strSQL = strSQL & " ,KIKAKCD5 = " & .mintKIKAKCD5               '企画コード5
            If mbln有効(67) = True Then strSQL = strSQL & " ,KIKAKCD6 = " & .mintKIKAKCD6               '企画コード6
            If mbln有効(68) = True Then strSQL = strSQL & " ,HINKUBN1  = " & .mintHINKUBN1              '品区分１
            If mbln有効(69) = True Then strSQL = strSQL & " ,HINKUBN2  = " & .mintHINKUBN2              '品区分２
            If mbln有効(70) = True Then strSQL = strSQL & " ,ZKOSU     = " & .mdecZKOSU                 '在庫個数
            If mbln有効(71) = True Then strSQL = strSQL & " ,ZDKEI     = " & .mdecZDKEI                 '在庫単価
            If mbln有効(72) = True Then strSQL = strSQL & " ,ZUKEI     = " & .mdecZUKEI                 '在庫売価
            ' OPEN1 is escaped but not trimmed, unlike the other text columns, so any padding in
            ' mstrOPEN1 is kept in the remote column.
            If mbln有効(73) = True Then strSQL = strSQL & " ,OPEN1     = '" & FncEscapeSQL_Link(.mstrOPEN1) & "'"         'オープン1
            If mbln有効(74) = True Then strSQL = strSQL & " ,KINKYU    = " & .mintKINKYU                '緊急区分
            If mbln有効(75) = True Then strSQL = strSQL & " ,KDATE   = " & .mintKDATE                '回収予定日付
            If mbln有効(76) = True Then strSQL = strSQL & " ,HUKIN1    = " & .mdecHUkin1                    '付随売上金額1
            If mbln有効(77) = True Then strSQL = strSQL & " ,HUKIN1S   = " & .mdecHUkin1S               '付随売上金額1(係数)
            If mbln有効(78) = True Then strSQL = strSQL & " ,HUKIN2    = " & .mdecHUkin2                    '付随売上金額2
            If mbln有効(79) = True Then strSQL = strSQL & " ,HUKIN2S   = " & .mdecHUkin2S               '付随売上金額2(係数)
            If mbln有効(80) = True Then strSQL = strSQL & " ,HUKIN3    = " & .mdecHUkin3                    '付随売上金額3
            If mbln有効(81) = True Then strSQL = strSQL & " ,HUKIN3S   = " & .mdecHUkin3S               '付随売上金額3(係数)
            If mbln有効(82) = True Then strSQL = strSQL & " ,HUKIN4    = " & .mdecHUkin4                    '付随売上金額4
            If mbln有効(83) = True Then strSQL = strSQL & " ,HUKIN4S   = " & .mdecHUkin4S               '付随売上金額4(係数)
            If mbln有効(84) = True Then strSQL = strSQL & " ,HUKIN5    = " & .mdecHUkin5                    '付随売上金額5
            If mbln有効(85) = True Then strSQL = strSQL & " ,HUKIN5S   = " & .mdecHUkin5S               '付随売上金額5(係数)
            If mbln有効(86) = True Then strSQL = strSQL & " ,HUKIN6   = " & .mdecHUkin6                    '付随売上金額6
            If mbln有効(87) = True Then strSQL = strSQL & " ,HUKIN6S   = " & .mdecHUkin6S               '付随売上金額6(係数)
            If mbln有効(88) = True Then strSQL = strSQL & " ,HUKIN7    = " & .mdecHUkin7                    '付随売上金額7
            If mbln有効(89) = True Then strSQL = strSQL & " ,HUKIN7S   = " & .mdecHUkin7S               '付随売上金額7(係数)
            If mbln有効(90) = True Then strSQL = strSQL & " ,HUKIN8    = " & .mdecHUkin8                    '付随売上金額8
            If mbln有効(91) = True Then strSQL = strSQL & " ,HUKIn8S   = " & .mdecHUkin8S               '付随売上金額8(係数)
            If mbln有効(92) = True Then strSQL = strSQL & " ,HUKIN9    = " & .mdecHUkin9                    '付随売上金額9
            If mbln有効(93) = True Then strSQL = strSQL & " ,HUKIN9S   = " & .mdecHUkin9S               '付随売上金額9(係数)
            If mbln有効(94) = True Then strSQL = strSQL & " ,HUKIN10   = " & .mdecHUkin10                     '付随売上金額10
            If mbln有効(95) = True Then strSQL = strSQL & " ,HUKIN10S   = " & .mdecHUkin10S               '付随売上金額10(係数)
            If mbln有効(96) = True Then strSQL = strSQL & " ,HTDATE    = " & .mintHTDATE                    '通常投入日付
            If mbln有効(97) = True Then strSQL = strSQL & " ,SMDATE    = " & .mintSMDATE                    '商品まちがい投入日付
            If mbln有効(98) = True Then strSQL = strSQL & " ,MEMO  = '" & FncEscapeSQL_Link(Trim(.mstrMEMO)) & "'"               'パッカー日付
            If mbln有効(99) = True Then strSQL = strSQL & " ,NBRITU    = " & .mintNBRitu                    '値入り率
            If mbln有効(100) = True Then strSQL = strSQL & " ,HMINSUU   = " & .mintHMINSUU                  '個数(下限)
            If mbln有効(101) = True Then strSQL = strSQL & " ,HMAXSUU   = " & .mintHMAXSUU                  '個数(上限)
            If mbln有効(102) = True Then strSQL = strSQL & " ,GAZOU  = '" & FncEscapeSQL_Link(Trim(.mstrGAZOU)) & "'"               '画像
            If mbln有効(103) = True Then strSQL = strSQL & " ,HINBAN_N  = " & .mintHINBAN_N              '品番採番
            If mbln有効(104) = True Then strSQL = strSQL & " ,COLOR_N   = " & .mintCOLOR_N               '色採番
            If mbln有効(105) = True Then strSQL = strSQL & " ,HKOSU     = " & .mintHKOSU                 '保留時個数
            If mbln有効(106) = True Then strSQL = strSQL & " ,HCDATE    = " & .mintHCDATE                '終了予定日付
            If mbln有効(107) = True Then strSQL = strSQL & " ,BHDATE    = " & .mintBHDATE                '報告日付
            If mbln有効(108) = True Then strSQL = strSQL & " ,MENKUBN    = " & .mintMENKUBN                '全検品済
            If mbln有効(109) = True Then strSQL = strSQL & " ,HIRYONO    = " & .mintHIRYONO                '費用番号
            If mbln有効(110) = True Then strSQL = strSQL & " ,GEKIBUTU    = " & .mintGEKIBUTU                '激物区分
            If mbln有効(111) = True Then strSQL = strSQL & " ,YUKIN    = " & .mdecYUKIN                '有効売上金額
            If mbln有効(112) = True Then strSQL = strSQL & " ,YUKINS    = " & .mdecYUKINS                 '有効売上金額
            If mbln有効(113) = True Then strSQL = strSQL & " ,KIUKIN    = " & .mdecKIUKIN          '基準売上金額
            If mbln有効(114) = True Then strSQL = strSQL & " ,KIUKINS    = " & .mdecKIUKINS         '基準売上金額
            If mbln有効(115) = True Then strSQL = strSQL & " ,TANABAN2    = " & .mintTANABAN2       '棚番号２
            If mbln有効(116) = True Then strSQL = strSQL & " ,TANABAN3    = " & .mintTANABAN3       '棚番号３
            If mbln有効(117) = True Then strSQL = strSQL & " ,OYACD    = " & .mlngOYACD       '親業者コード
            If mbln有効(118) = True Then strSQL = strSQL & " ,MKUBN    = " & .mintMKUBN       '申請区分
            If mbln有効(121) = True Then strSQL = strSQL & " ,FPOINT   = " & .mintFPOINT       '顔特記
            ' MEMO2 and MEMO3 are controlled by the constants C_メモ２ and C_メモ３; both values are
            ' trimmed and escaped like the other text fields.
            If mbln有効(C_メモ２) = True Then strSQL = strSQL & " ,MEMO2   ='" & FncEscapeSQL_Link(Trim(.mstrMemo2)) & "'"
            If mbln有効(C_メモ３) = True Then strSQL = strSQL & " ,MEMO3   ='" & FncEscapeSQL_Link(Trim(.mstrMemo3)) & "'"
            If mbln有効(138) = True Then strSQL = strSQL & " ,TAXNO_D = " & .mintTAXNO_D              '対象税率（売上価格対象税率）Syohn.TaxNo_D
            If mbln有効(139) = True Then strSQL = strSQL & " ,TAXNO = " & .mintTAXNO              '対象税率（売価単価対象税率）Syohn.TaxNo
            If mbln有効(140) = True Then strSQL = strSQL & " ,TAXNO2 = " & .mintTAXNO2              '対象税率（現在価格対象税率）Syohn.TaxNo2
            If mbln有効(141) = True Then strSQL = strSQL & " ,UKINS_K2 = " & .mdecUKINS_K2              '売上金額係数（基本２）Syohn.UkinS_K2
            If mbln有効(142) = True Then strSQL = strSQL & " ,UKIN_K2 = " & .mdecUKIN_K2              '売上金額（基本２）Syohn.Ukin_K2
            If mbln有効(143) = True Then strSQL = strSQL & " ,UKINS1_K2 = " & .mdecUKINS1_K2              '売上金額係数1（基本２）Syohn.Ukins1_K2
            If mbln有効(144) = True Then strSQL = strSQL & " ,UKIN1_K2 = " & .mdecUKIN1_K2              '売上金額1（基本２）Syohn.Ukin1_K2
            If mbln有効(145) = True Then strSQL = strSQL & " ,UKINS2_K2 = " & .mdecUKINS2_K2              '売上金額係数2（基本２）Syohn.Ukins2_K2
            If mbln有効(146) = True Then strSQL = strSQL & " ,UKIN2_K2 = " & .mdecUKIN2_K2              '売上金額2（基本２）Syohn.Ukin2_K2
            If mbln有効(147) = True Then strSQL = strSQL & " ,CROSSMALL = " & .mintCrossMall              'CROSSMALL連動対象フラグ

            ' TNMTNO and PGMID have no flag check and are overwritten on every update; PGMID is
            ' trimmed and quoted.
            strSQL = strSQL & " ,TNMTNO = " & .mintTNMTNO              'テレマート納品機能　テレマートデータ部コード
            strSQL = strSQL & " ,PGMID  = '" & FncEscapeSQL_Link(Trim(.mstrPGMID)) & "'"                     'PGMID(起動プログラムＩＤ)

            ' The row is chosen by the class-level key fields, not by values inside the record, so
            ' those fields must be set before this runs. A key that matches no remote row means
            ' nothing is updated.
            strSQL = strSQL & "  WHERE "
            strSQL = strSQL & "        KAISYA = " & mintKaisya_Link
            strSQL = strSQL & "    AND TENPO  = " & mintTenpo
            strSQL = strSQL & "    AND CD     = " & mlngCd

        End With


    End Sub

    ''' <summary>
    ''' Runs the SSYOHN@link sequence for the given mode and returns False if any step fails. Every
    ''' mode deletes first and then runs one statement built by subSyohn_To_SSYOHN_Link_SQL; the
    ''' modes differ only in the second argument passed to it.
    ''' </summary>
    Public Function FncSSyohn_Link_Main(ByVal intMode As Integer) As Boolean

        Dim blnRtn As Boolean = True
        Dim strSQL As String = ""

        ' An intMode that matches none of the three cases runs nothing and still returns True.
        Select Case intMode

            Case e_SS.Main  '更新処理

                ' Main mode always passes 0. If the delete fails, the build and execute steps are
                ' skipped and only blnRtn changes.
                If FncSSyohn_Delete_Link() = True Then
                    Call subSyohn_To_SSYOHN_Link_SQL(strSQL, 0)
                    ' The empty Then branch leaves blnRtn True on success. No rollback is issued
                    ' here, so if this step fails after a successful delete, the rows removed by
                    ' the delete stay removed as far as this method is concerned.
                    If FncSQL_write_Exec_No(strSQL) = True Then
                    Else
                        blnRtn = False
                    End If
                Else
                    blnRtn = False
                End If

            Case e_SS.UpdateOrDelete  '削除々備(通常モード)


                If FncSSyohn_Delete_Link() = True Then
                    ' The choice depends on element 0 of mudtSYOHN: a DELDATE of 0 passes 0, and
                    ' any other value, such as a stored deletion date, passes 1.
                    If mudtSYOHN(0).mintDELDATE = 0 Then
                        Call subSyohn_To_SSYOHN_Link_SQL(strSQL, 0)
                    Else
                        '商品変更履歴へ書込み(内部でデータの存在チェックを行っている為,既存データがある場合はUPDATE,無い場合はINSERTが行われる。) 
                        Call subSyohn_To_SSYOHN_Link_SQL(strSQL, 1)
                    End If
                    If FncSQL_write_Exec_No(strSQL) = True Then
                    Else
                        blnRtn = False
                    End If
                Else
                    blnRtn = False
                End If

            Case e_SS.Delete  '通常々品削除(削除々備モード)   

                ' Delete mode always passes 1, whatever DELDATE holds.
                If FncSSyohn_Delete_Link() = True Then
                    '商品変更履歴へ書込み  
                    Call subSyohn_To_SSYOHN_Link_SQL(strSQL, 1)

                    If FncSQL_write_Exec_No(strSQL) = True Then
                    Else
                        blnRtn = False
                    End If

                Else
                    blnRtn = False
                End If

        End Select


        ' True only if every step the selected case ran reported success.
        FncSSyohn_Link_Main = blnRtn
    End Function

    ''' <summary>
    ''' Removes the SSYOHN rows at the linked database that match the current key. Each mode of
    ''' FncSSyohn_Link_Main calls it first so the statement run afterwards starts from no row for
    ''' that key. Returns False when the executor reports failure.
    ''' </summary>
    Private Function FncSSyohn_Delete_Link() As Boolean

        Dim blnRtn As Boolean = True

        Dim TABLE As String

        ' Same database link as the SYOHN update, but the target table is SSYOHN.
        TABLE = "SSYOHN@" & mstrLink
        Dim strSQL As String = ""


        strSQL = ""
        ' The WHERE clause uses the same three class-level key fields as the SYOHN update, so both
        ' statements act on the same product key.
        strSQL = strSQL & " DELETE FROM " & TABLE

        strSQL = strSQL & "  WHERE "
        strSQL = strSQL & "        KAISYA = " & mintKaisya_Link
        strSQL = strSQL & "    AND TENPO  = " & mintTenpo
        strSQL = strSQL & "    AND CD     = " & mlngCd

        ' The result of FncSQL_write_Exec_No is the only signal checked. How many rows were
        ' deleted, including none, is not examined here.
        If FncSQL_write_Exec_No(strSQL) = True Then
        Else
            blnRtn = False
        End If



        FncSSyohn_Delete_Link = blnRtn
    End Function
#End Region

End Class
