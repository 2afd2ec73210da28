' Copies product master rows from SYOHN into the send-product table SSYOHN, removes send rows, and
' reads product rows for given stores and codes. Fnc送信商品ファイル処理 is the entry point for the
' per-product work. It first hands this object's connection, command object, Oracle transaction
' and two flags to mobjSSyohn, then picks a copy, delete-target or delete routine by mode. Those
' routines take their keys from mudtSYOHN(0) or this object's own key fields, and run their SQL
' through mobjSSyohn. Fnc商品_TO_送信商品_NIS does a bulk copy by mix code, and Fnc商品チェック_NIS checks its
' comma lists with Fnc数値リスト作成 before querying.
Imports System.Collections.Generic
Imports System.Globalization
Imports Oracle.DataAccess.Client
Imports clsSSYOHN.mclsSSYOHN

Partial Public Class mclsSYOHN

    '**********************************************************************
    '処 理 名：Fnc商品_TO_送信商品_NIS
    '関 数 名：Fnc商品_TO_送信商品_NIS
    '機能　　：商品マスタテーブル処理　SELECT処理実行 
    '**********************************************************************
    Public Function Fnc商品_TO_送信商品_NIS(ByVal intMix As Integer, ByVal blnMix As Boolean) As Boolean

        ' Copies, in one INSERT ... SELECT, every SYOHN row of company mintKaisya whose store and
        ' code also appear on an undeleted row carrying mix code intMix. The True set here is
        ' replaced by the result of the write call at the end.
        Fnc商品_TO_送信商品_NIS = True

        Dim strSQL As String = ""

        strSQL = ""
        ' INSERT ... SELECT pairs columns by position, so this column list and the SELECT list
        ' below must keep the same order and count. A column added here needs a matching item at
        ' the same place below, or the statement fails or fills the wrong columns.
        strSQL = strSQL & "INSERT INTO SSYOHN ("
        strSQL = strSQL & "  KAISYA  "            '会社      
        strSQL = strSQL & " ,TENPO   "            '店舗      
        strSQL = strSQL & " ,CD      "            'コード    
        strSQL = strSQL & " ,SCD     "            'サブコード
        strSQL = strSQL & " ,NM      "            '名称      
        strSQL = strSQL & " ,KANA    "            'カナ
        strSQL = strSQL & " ,KIKAKU  "            '規格
        strSQL = strSQL & " ,BUMON   "            '部門
        strSQL = strSQL & " ,MAKER   "            'メーカー
        strSQL = strSQL & " ,CLASS   "            'クラス
        strSQL = strSQL & " ,REPOT   "            'レポート項目
        strSQL = strSQL & " ,HINBAN  "            '品番
        strSQL = strSQL & " ,COLOR   "            'カラー
        strSQL = strSQL & " ,SSIZE   "            'サイズ
        strSQL = strSQL & " ,URITAX  "            '売上課税
        strSQL = strSQL & " ,SIRTAX  "            '仕入課税
        strSQL = strSQL & " ,ITAK    "            '委託区分  
        strSQL = strSQL & " ,SETKUB  "            '設定区分
        strSQL = strSQL & " ,NKUBN1  "            '値入区分１
        strSQL = strSQL & " ,NKUBN2  "            '値入区分２
        strSQL = strSQL & " ,PBAISU  "            'パック数  
        ' MIX is filled from the SELECT item chosen by blnMix below, either the source row's own
        ' A.MIX or the literal 0.
        strSQL = strSQL & " ,MIX     "            'ミックス
        strSQL = strSQL & " ,TANABAN "            '棚番
        strSQL = strSQL & " ,TANTO   "            '担当者コード
        strSQL = strSQL & " ,SYUKYU  "            '出許容日数
        strSQL = strSQL & " ,DOSUU   "            '度数
        strSQL = strSQL & " ,YOURYOU "            '容量
        strSQL = strSQL & " ,IRISUU  "            '入数
        strSQL = strSQL & " ,TANI    "            '単位
        strSQL = strSQL & " ,TEIKA   "            '定価
        strSQL = strSQL & " ,IDKIN   "            '一律商品金額
        strSQL = strSQL & " ,SIIRE   "            '仕入先コード
        strSQL = strSQL & " ,UKINS   "            '売上金額税込
        strSQL = strSQL & " ,UKIN    "            '売上金額税抜
        strSQL = strSQL & " ,DKINS   "            '入出荷金額税込
        strSQL = strSQL & " ,DKIN    "            '入出荷金額税抜
        strSQL = strSQL & " ,TUKINS  "            '在庫金額税込
        strSQL = strSQL & " ,TUKIN   "            '在庫金額税抜
        strSQL = strSQL & " ,TDKINS  "            '移動金額税込
        strSQL = strSQL & " ,TDKIN   "            '移動金額税抜
        strSQL = strSQL & " ,SIIRE1  "            '仕入先コード
        strSQL = strSQL & " ,UKINS1  "            '売上金額税込
        strSQL = strSQL & " ,UKIN1   "            '売上金額税抜
        strSQL = strSQL & " ,DKINS1  "            '入出荷金額税込
        strSQL = strSQL & " ,DKIN1   "            '入出荷金額税抜
        strSQL = strSQL & " ,SIIRE2  "            '仕入先コード
        strSQL = strSQL & " ,UKINS2  "            '売上金額税込
        strSQL = strSQL & " ,UKIN2   "            '売上金額税抜
        strSQL = strSQL & " ,DKINS2  "            '入出荷金額税込
        strSQL = strSQL & " ,DKIN2   "            '入出荷金額税抜
        strSQL = strSQL & " ,KUKIN1  "            '個別商品金額税込
        strSQL = strSQL & " ,KUKIN2  "            '個別商品金額税込
        strSQL = strSQL & " ,KUKIN3  "            '個別商品金額税込
        strSQL = strSQL & " ,UDATE   "            '更新日付
        strSQL = strSQL & " ,SETDATE "            '設定日付  
        strSQL = strSQL & " ,HENDATE "            '変更日付  
        strSQL = strSQL & " ,DELDATE "            '削除日付  
        strSQL = strSQL & " ,KOSDATE "            '更新日付  
        strSQL = strSQL & " ,KOSTIME "            '更新時刻 
        strSQL = strSQL & " ,TNMTNO  "            '端末番号  
        strSQL = strSQL & " ,PGMID   "            'プログラムID  
        strSQL = strSQL & " ,SSDATE  "            '初売開始年月日(税率改定)  
        strSQL = strSQL & " ,ESDATE  "            '初売終了年月日(税率改定)  
        strSQL = strSQL & " ,COLONO  "            '色管理NO  
        strSQL = strSQL & " ,SIZENO  "            'サイズ管理NO  
        strSQL = strSQL & " ,KISETU  "            '季節  
        strSQL = strSQL & " ,GENKA   "            '原価  
        strSQL = strSQL & " ,PRES    "            'プレスリリース  
        strSQL = strSQL & " ,KIKAKCD1"            '規格コード1
        strSQL = strSQL & " ,KIKAKCD2"            '規格コード2
        strSQL = strSQL & " ,KIKAKCD3"            '規格コード3
        strSQL = strSQL & " ,KIKAKCD4"            '規格コード4
        strSQL = strSQL & " ,KIKAKCD5"            '規格コード5
        strSQL = strSQL & " ,KIKAKCD6"            '規格コード6
        strSQL = strSQL & " ,HINKUBN1"            '品群コード1
        strSQL = strSQL & " ,HINKUBN2"            '品群コード2
        strSQL = strSQL & " ,ZKOSU   "            '前期売上個数   
        strSQL = strSQL & " ,ZDKEI   "            '前期入出荷個数 
        strSQL = strSQL & " ,ZUKEI   "            '前期売上高     
        strSQL = strSQL & " ,OPEN1   "            'OPEN1 
        strSQL = strSQL & " ,KINKYU "            '緊急区分(資材)
        strSQL = strSQL & " ,KDATE "            '商品発注日(資材)
        strSQL = strSQL & " ,HUkin1    "            '金額１
        strSQL = strSQL & " ,HUkin1S   "            '金額１_開始日
        strSQL = strSQL & " ,HUkin2    "            '金額２
        strSQL = strSQL & " ,HUkin2S   "            '金額２_開始日
        strSQL = strSQL & " ,HUkin3    "            '金額３
        strSQL = strSQL & " ,HUkin3S   "            '金額３_開始日
        strSQL = strSQL & " ,HUkin4    "            '金額４
        strSQL = strSQL & " ,HUkin4S   "            '金額４_開始日
        strSQL = strSQL & " ,HUkin5    "            '金額５
        strSQL = strSQL & " ,HUkin5S   "            '金額５_開始日
        strSQL = strSQL & " ,HUkin6    "            '金額６
        strSQL = strSQL & " ,HUkin6S   "            '金額６_開始日
        strSQL = strSQL & " ,HUkin7    "            '金額７
        strSQL = strSQL & " ,HUkin7S   "            '金額７_開始日
        strSQL = strSQL & " ,HUkin8    "            '金額８
        strSQL = strSQL & " ,HUkin8S   "            '金額８_開始日
        strSQL = strSQL & " ,HUkin9    "            '金額９
        strSQL = strSQL & " ,HUkin9S   "            '金額９_開始日
        strSQL = strSQL & " ,HUkin10   "            '金額１０
        strSQL = strSQL & " ,HUkin10S  "            '金額１０_開始日
        strSQL = strSQL & " ,HTDATE "           '変更年月日
        strSQL = strSQL & " ,SMDATE "           '処理月
        strSQL = strSQL & " ,MEMO "           '資材Memo
        strSQL = strSQL & " ,NBRITU "           '値入率ベース数
        strSQL = strSQL & " ,HMINSUU "           '発注数量＿最低
        strSQL = strSQL & " ,HMAXSUU "           '発注数量＿最大
        strSQL = strSQL & " ,GAZOU "           '代表画像パス
        strSQL = strSQL & " ,HINBAN_N"           '規格名称
        strSQL = strSQL & " ,COLOR_N "           '色名称
        strSQL = strSQL & " ,HKOSU   "           '前期発注個数   
        strSQL = strSQL & " ,HCDATE "           '変更日付
        strSQL = strSQL & " ,BHDATE "           '部分値下引当日付
        strSQL = strSQL & " ,MENKUBN "           '免許区分
        strSQL = strSQL & " ,HIRYONO "           '備品NO
        strSQL = strSQL & " ,GEKIBUTU "           '劇物区分
        strSQL = strSQL & " ,YUKIN "           '有金単価
        strSQL = strSQL & " ,YUKINS "           '有金単価(税込み)
        strSQL = strSQL & " ,KIUKIN "           '規定売単価
        strSQL = strSQL & " ,KIUKINS "           '規定売単価(税込み)
        strSQL = strSQL & " ,TANABAN2 "           '棚番(2)
        strSQL = strSQL & " ,TANABAN3 "           '棚番(3)
        strSQL = strSQL & " ,OYACD "           '親コード
        strSQL = strSQL & " ,MKUBN "           '見切り区分
        strSQL = strSQL & " ,FPOINT "           'フレッシュポイント
        strSQL = strSQL & " ,TAXNO_D "        '消費税率CD
        strSQL = strSQL & " ,TAXNO "        '消費税率№（消費増税）
        strSQL = strSQL & " ,TAXNO2 "        '消費税率№（消費増税(新)）
        strSQL = strSQL & " ,UKINS_K2 "        '個別売上金額税込（消費増税(新)）
        strSQL = strSQL & " ,UKIN_K2 "        '個別売上金額税抜（消費増税(新)）
        strSQL = strSQL & " ,UKINS1_K2 "        '個別売上金額１税込（消費増税(新)）
        strSQL = strSQL & " ,UKIN1_K2 "        '個別売上金額１税抜（消費増税(新)）
        strSQL = strSQL & " ,UKINS2_K2 "        '個別売上金額２税込（消費増税(新)）
        strSQL = strSQL & " ,UKIN2_K2 "        '個別売上金額２税抜（消費増税(新)）
        strSQL = strSQL & " ,DELFLAG "        '削除フラグ
        strSQL = strSQL & " ) "
        ' Each item from here down lines up with the column at the same position in the INSERT
        ' list above.
        strSQL = strSQL & " SELECT  "
        strSQL = strSQL & "  A.KAISYA  "            '会社      
        strSQL = strSQL & " ,A.TENPO   "            '店舗      
        strSQL = strSQL & " ,A.CD      "            'コード    
        strSQL = strSQL & " ,A.SCD     "            'サブコード
        strSQL = strSQL & " ,A.NM      "            '名称      
        strSQL = strSQL & " ,A.KANA    "            'カナ
        strSQL = strSQL & " ,A.KIKAKU  "            '規格
        strSQL = strSQL & " ,A.BUMON   "            '部門
        strSQL = strSQL & " ,A.MAKER   "            'メーカー
        strSQL = strSQL & " ,A.CLASS   "            'クラス
        strSQL = strSQL & " ,A.REPOT   "            'レポート項目
        strSQL = strSQL & " ,A.HINBAN  "            '品番
        strSQL = strSQL & " ,A.COLOR   "            'カラー
        strSQL = strSQL & " ,A.SSIZE   "            'サイズ
        strSQL = strSQL & " ,A.URITAX  "            '売上課税
        strSQL = strSQL & " ,A.SIRTAX  "            '仕入課税
        strSQL = strSQL & " ,A.ITAK    "            '委託区分  
        strSQL = strSQL & " ,A.SETKUB  "            '設定区分
        strSQL = strSQL & " ,A.NKUBN1  "            '値入区分１
        strSQL = strSQL & " ,A.NKUBN2  "            '値入区分２
        strSQL = strSQL & " ,A.PBAISU  "            'パック数  
        ' With blnMix False, every copied row gets 0 in MIX instead of its own mix code. The
        ' literal keeps its position in the list, so the columns after it stay aligned.
        If blnMix Then
            strSQL = strSQL & " ,A.MIX     "            'ミックス
        Else
            strSQL = strSQL & ",0"
        End If
        strSQL = strSQL & " ,A.TANABAN "            '棚番
        strSQL = strSQL & " ,A.TANTO   "            '担当者コード
        strSQL = strSQL & " ,A.SYUKYU  "            '出許容日数
        strSQL = strSQL & " ,A.DOSUU   "            '度数
        strSQL = strSQL & " ,A.YOURYOU "            '容量
        strSQL = strSQL & " ,A.IRISUU  "            '入数
        strSQL = strSQL & " ,A.TANI    "            '単位
        strSQL = strSQL & " ,A.TEIKA   "            '定価
        strSQL = strSQL & " ,A.IDKIN   "            '一律商品金額
        strSQL = strSQL & " ,A.SIIRE   "            '仕入先コード
        strSQL = strSQL & " ,A.UKINS   "            '売上金額税込
        strSQL = strSQL & " ,A.UKIN    "            '売上金額税抜
        strSQL = strSQL & " ,A.DKINS   "            '入出荷金額税込
        strSQL = strSQL & " ,A.DKIN    "            '入出荷金額税抜
        strSQL = strSQL & " ,A.TUKINS  "            '在庫金額税込
        strSQL = strSQL & " ,A.TUKIN   "            '在庫金額税抜
        strSQL = strSQL & " ,A.TDKINS  "            '移動金額税込
        strSQL = strSQL & " ,A.TDKIN   "            '移動金額税抜
        strSQL = strSQL & " ,A.SIIRE1  "            '仕入先コード
        strSQL = strSQL & " ,A.UKINS1  "            '売上金額税込
        strSQL = strSQL & " ,A.UKIN1   "            '売上金額税抜
        strSQL = strSQL & " ,A.DKINS1  "            '入出荷金額税込
        strSQL = strSQL & " ,A.DKIN1   "            '入出荷金額税抜
        strSQL = strSQL & " ,A.SIIRE2  "            '仕入先コード
        strSQL = strSQL & " ,A.UKINS2  "            '売上金額税込
        strSQL = strSQL & " ,A.UKIN2   "            '売上金額税抜
        strSQL = strSQL & " ,A.DKINS2  "            '入出荷金額税込
        strSQL = strSQL & " ,A.DKIN2   "            '入出荷金額税抜
        strSQL = strSQL & " ,A.KUKIN1  "            '個別商品金額税込
        strSQL = strSQL & " ,A.KUKIN2  "            '個別商品金額税込
        strSQL = strSQL & " ,A.KUKIN3  "            '個別商品金額税込
        strSQL = strSQL & " ,A.UDATE   "            '更新日付
        strSQL = strSQL & " ,A.SETDATE "            '設定日付  
        strSQL = strSQL & " ,A.HENDATE "            '変更日付  
        strSQL = strSQL & " ,A.DELDATE "            '削除日付  
        strSQL = strSQL & " ,A.KOSDATE "            '更新日付  
        strSQL = strSQL & " ,A.KOSTIME "            '更新時刻
        strSQL = strSQL & " ,A.TNMTNO  "            '端末番号  
        strSQL = strSQL & " ,A.PGMID   "            'プログラムID
        strSQL = strSQL & " ,A.SSDATE  "            '初売開始年月日(税率改定)  
        strSQL = strSQL & " ,A.ESDATE  "            '初売終了年月日(税率改定)
        strSQL = strSQL & " ,A.COLONO  "            '色管理NO  
        strSQL = strSQL & " ,A.SIZENO  "            'サイズ管理NO  
        strSQL = strSQL & " ,A.KISETU  "            '季節  
        strSQL = strSQL & " ,A.GENKA   "            '原価  
        strSQL = strSQL & " ,A.PRES    "            'プレスリリース  
        strSQL = strSQL & " ,A.KIKAKCD1"            '規格コード1
        strSQL = strSQL & " ,A.KIKAKCD2"            '規格コード2
        strSQL = strSQL & " ,A.KIKAKCD3"            '規格コード3
        strSQL = strSQL & " ,A.KIKAKCD4"            '規格コード4
        strSQL = strSQL & " ,A.KIKAKCD5"            '規格コード5
        strSQL = strSQL & " ,A.KIKAKCD6"            '規格コード6
        strSQL = strSQL & " ,A.HINKUBN1"            '品群コード1
        strSQL = strSQL & " ,A.HINKUBN2"            '品群コード2
        strSQL = strSQL & " ,A.ZKOSU   "            '前期売上個数   
        strSQL = strSQL & " ,A.ZDKEI   "            '前期入出荷個数 
        strSQL = strSQL & " ,A.ZUKEI   "            '前期売上高     
        strSQL = strSQL & " ,A.OPEN1   "            'OPEN1 
        strSQL = strSQL & " ,A.KINKYU "            '緊急区分(資材)
        strSQL = strSQL & " ,A.KDATE "            '商品発注日(資材)
        strSQL = strSQL & " ,A.HUkin1    "            '金額１
        strSQL = strSQL & " ,A.HUkin1S   "            '金額１_開始日
        strSQL = strSQL & " ,A.HUkin2    "            '金額２
        strSQL = strSQL & " ,A.HUkin2S   "            '金額２_開始日
        strSQL = strSQL & " ,A.HUkin3    "            '金額３
        strSQL = strSQL & " ,A.HUkin3S   "            '金額３_開始日
        strSQL = strSQL & " ,A.HUkin4    "            '金額４
        strSQL = strSQL & " ,A.HUkin4S   "            '金額４_開始日
        strSQL = strSQL & " ,A.HUkin5    "            '金額５
        strSQL = strSQL & " ,A.HUkin5S   "            '金額５_開始日
        strSQL = strSQL & " ,A.HUkin6    "            '金額６
        strSQL = strSQL & " ,A.HUkin6S   "            '金額６_開始日
        strSQL = strSQL & " ,A.HUkin7    "            '金額７
        strSQL = strSQL & " ,A.HUkin7S   "            '金額７_開始日
        strSQL = strSQL & " ,A.HUkin8    "            '金額８
        strSQL = strSQL & " ,A.HUkin8S   "            '金額８_開始日
        strSQL = strSQL & " ,A.HUkin9    "            '金額９
        strSQL = strSQL & " ,A.HUkin9S   "            '金額９_開始日
        strSQL = strSQL & " ,A.HUkin10   "            '金額１０
        strSQL = strSQL & " ,A.HUkin10S  "            '金額１０_開始日
        strSQL = strSQL & " ,A.HTDATE "           '変更年月日
        strSQL = strSQL & " ,A.SMDATE "           '処理月
        strSQL = strSQL & " ,A.MEMO "           '資材Memo
        strSQL = strSQL & " ,A.NBRITU "           '値入率ベース数
        strSQL = strSQL & " ,A.HMINSUU "           '発注数量＿最低
        strSQL = strSQL & " ,A.HMAXSUU "           '発注数量＿最大
        strSQL = strSQL & " ,A.GAZOU "           '代表画像パス
        strSQL = strSQL & " ,A.HINBAN_N"           '規格名称
        strSQL = strSQL & " ,A.COLOR_N "           '色名称
        strSQL = strSQL & " ,A.HKOSU   "           '前期発注個数   
        strSQL = strSQL & " ,A.HCDATE "           '変更日付
        strSQL = strSQL & " ,A.BHDATE "           '部分値下引当日付
        strSQL = strSQL & " ,A.MENKUBN "           '免許区分
        strSQL = strSQL & " ,A.HIRYONO "           '備品NO
        strSQL = strSQL & " ,A.GEKIBUTU "           '劇物区分
        strSQL = strSQL & " ,A.YUKIN "           '有金単価
        strSQL = strSQL & " ,A.YUKINS "           '有金単価(税込み)
        strSQL = strSQL & " ,A.KIUKIN "           '規定売単価
        strSQL = strSQL & " ,A.KIUKINS "           '規定売単価(税込み)
        strSQL = strSQL & " ,A.TANABAN2 "           '棚番(2)
        strSQL = strSQL & " ,A.TANABAN3 "           '棚番(3)
        strSQL = strSQL & " ,A.OYACD "           '親コード
        strSQL = strSQL & " ,A.MKUBN "           '見切り区分
        strSQL = strSQL & " ,A.FPOINT "           'フレッシュポイント
        strSQL = strSQL & " ,A.TAXNO_D "        '消費税率CD
        strSQL = strSQL & " ,A.TAXNO "        '消費税率№（消費増税）
        strSQL = strSQL & " ,A.TAXNO2 "        '消費税率№（消費増税(新)）
        strSQL = strSQL & " ,A.UKINS_K2 "        '個別売上金額税込（消費増税(新)）
        strSQL = strSQL & " ,A.UKIN_K2 "        '個別売上金額税抜（消費増税(新)）
        strSQL = strSQL & " ,A.UKINS1_K2 "        '個別売上金額１税込（消費増税(新)）
        strSQL = strSQL & " ,A.UKIN1_K2 "        '個別売上金額１税抜（消費増税(新)）
        strSQL = strSQL & " ,A.UKINS2_K2 "        '個別売上金額２税込（消費増税(新)）
        strSQL = strSQL & " ,A.UKIN2_K2 "        '個別売上金額２税抜（消費増税(新)）
        ' This literal pairs with DELFLAG, the last column in the INSERT list, so every inserted
        ' row starts with DELFLAG 0.
        strSQL = strSQL & " ,0       "
        ' Source rows come from A, but the mix and deletion filters sit in subquery Z. A row is
        ' chosen only because some row with the same store and code passes those filters.
        strSQL = strSQL & " FROM SYOHN A"
        strSQL = strSQL & " INNER JOIN "
        strSQL = strSQL & "  ( SELECT X.TENPO AS TENPO , X.CD AS CD "
        strSQL = strSQL & "      FROM SYOHN X "
        ' intMix is an Integer, so it is written into the SQL as plain digits; for intMix = 3 this
        ' line adds "AND X.MIX = 3".
        strSQL = strSQL & "     WHERE X.KAISYA = " & mintKaisya
        strSQL = strSQL & "       AND X.MIX    = " & intMix
        ' DELDATE = 0 limits only Z. Rows in A are not tested for DELDATE themselves, only matched
        ' on TENPO and CD.
        strSQL = strSQL & "       AND X.DELDATE = 0 ) Z "
        ' An A row is inserted once for each matching Z row. For example, the A rows for store 1
        ' and code 100 are copied when some store 1, code 100 row has MIX equal to intMix and
        ' DELDATE 0.
        strSQL = strSQL & "    ON ( Z.TENPO = A.TENPO And Z.CD = A.CD )"
        strSQL = strSQL & "  WHERE "
        ' The outer filter keeps A to the same company as Z, since the join condition itself
        ' compares only store and code.
        strSQL = strSQL & "        A.KAISYA = " & mintKaisya

        ' This call runs on this object's own FncSQL_write_Exec_No, not on mobjSSyohn, and its
        ' Boolean becomes the function's result.
        Fnc商品_TO_送信商品_NIS = FncSQL_write_Exec_No(strSQL)

    End Function

    '**********************************************************************
    '処 理 名：商品存在チェック
    '関 数 名：Fnc商品チェック_NIS
    '機能　　：
    '**********************************************************************
    Public Function Fnc商品チェック_NIS(ByRef dtbWork As DataTable, ByVal strTenpo As String, ByVal strSyohn As String) As Boolean

        ' Reads the product rows of company mintKaisya for the comma-separated store list strTenpo
        ' and code list strSyohn into dtbWork. It returns False without querying when either list
        ' fails validation.
        Fnc商品チェック_NIS = True

        Dim strSQL As String = ""
        Dim strTenpoList As String = ""
        Dim strSyohnList As String = ""

        ' OrElse skips the second check once the first fails. For example, strTenpo = "1,x"
        ' returns False before strSyohn is looked at, and dtbWork is left untouched.
        If Not Fnc数値リスト作成(strTenpo, strTenpoList) OrElse Not Fnc数値リスト作成(strSyohn, strSyohnList) Then
            Fnc商品チェック_NIS = False
            Exit Function
        End If

        strSQL = ""
        strSQL = strSQL & " SELECT "
        ' Coalesce turns NULL into 0 in every output column. A product with no matching MIXMT row
        ' therefore reads ENDDATE 0, and one with no BUMON row reads URITAX_BMN 0. CD is returned
        ' under the name JAN, so readers of dtbWork must use that column name.
        strSQL = strSQL & "   Coalesce(A.TENPO   ,0  ) AS TENPO "
        strSQL = strSQL & "  ,Coalesce(A.CD      ,0  ) AS JAN "
        strSQL = strSQL & "  ,Coalesce(A.UKIN    ,0  ) AS UKIN "
        strSQL = strSQL & "  ,Coalesce(A.MIX     ,0  ) AS MIX "
        strSQL = strSQL & "  ,Coalesce(B.ENDDATE ,0  ) AS ENDDATE "
        strSQL = strSQL & "  ,Coalesce(A.URITAX   ,0  ) AS URITAX "
        strSQL = strSQL & "  ,Coalesce(A.UKINS    ,0  ) AS UKINS "
        strSQL = strSQL & "  ,Coalesce(C.URITAX   ,0  ) AS URITAX_BMN "
        strSQL = strSQL & " FROM SYOHN A "
        ' LEFT JOIN keeps products that have no mix or department entry. MIXMT is matched on the
        ' product's MIX value as its CD within the same company and store, and BUMON is matched on
        ' the product's department.
        strSQL = strSQL & "      LEFT JOIN MIXMT B ON ( B.KAISYA = A.KAISYA AND B.TENPO = A.TENPO AND B.CD = A.MIX ) "
        strSQL = strSQL & "      LEFT JOIN BUMON C ON (A.KAISYA = C.KAISYA AND A.BUMON = C.CD) "
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        ' Both lists come from Fnc数値リスト作成, so each item in these IN clauses is an integer literal,
        ' bare or in single quotes.
        strSQL = strSQL & "   AND A.TENPO IN ( " & strTenpoList & ") "
        strSQL = strSQL & "   AND A.CD    IN ( " & strSyohnList & ") "
        ' Rows come back sorted by store and then by code.
        strSQL = strSQL & " ORDER BY A.TENPO , A.CD "

        ' The read result decides both the return value and whether dtbWork is refreshed.
        Fnc商品チェック_NIS = fncSQL_Read_Exec(strSQL)
        '//==========================================================
        '//結果取得
        '//==========================================================
        If Fnc商品チェック_NIS = True Then
            ' Clear drops rows from any earlier call before the new ones are loaded from drdMate.
            ' OverwriteChanges makes loaded values replace both the current and original values of
            ' any row with the same key.
            dtbWork.Clear()
            dtbWork.Load(drdMate, LoadOption.OverwriteChanges)
        End If

    End Function

    '**********************************************************************
    '処 理 名：数値リスト作成
    '関 数 名：Fnc数値リスト作成
    '機能　　：カンマ区切りの各項目が整数値であることを確認し、IN句用リストを作成
    '**********************************************************************
    Private Function Fnc数値リスト作成(ByVal strList As String, ByRef strResult As String) As Boolean

        ' Checks that each comma-separated item in strList is an integer, with or without one pair
        ' of single quotes around it, and rebuilds the list for an IN clause. strResult is written
        ' only when every item passes.
        Dim lstItem As New List(Of String)
        ' Nothing fails at once and leaves strResult as the caller passed it.
        If strList Is Nothing Then Return False

        ' An empty string still splits into one empty item, which fails the parse below. The same
        ' happens for a trailing or doubled comma, as in "1,,2", so none of these yields an empty
        ' list.
        For Each strItem As String In strList.Split(","c)
            Dim strValue As String = strItem.Trim()
            Dim strNum As String = strValue
            ' Quotes are removed only for the numeric check. The length test means a lone "'" is
            ' not stripped and then fails the parse, while "''" strips to an empty string and
            ' fails too.
            If strNum.Length >= 2 AndAlso strNum.StartsWith("'") AndAlso strNum.EndsWith("'") Then
                strNum = strNum.Substring(1, strNum.Length - 2)
            End If
            Dim lngValue As Long
            ' NumberStyles.Integer accepts surrounding white space and a leading sign but no
            ' decimal point or thousands separator, and values outside the Long range fail. So
            ' "-7" passes, while "12.5" and "1,000" fail ("1,000" is already split at its comma).
            If Not Long.TryParse(strNum, NumberStyles.Integer, CultureInfo.InvariantCulture, lngValue) Then
                Return False
            End If
            ' The trimmed item is kept as written, including any quotes. For example, " 1 , '2' "
            ' becomes the items 1 and '2'.
            lstItem.Add(strValue)
        Next

        ' Items are joined with bare commas, so the example above gives "1,'2'".
        strResult = String.Join(",", lstItem)
        Return True

    End Function

    '**********************************************************************
    '処 理 名：Fnc送信商品ファイル処理
    '関 数 名：Fnc送信商品ファイル処理  
    '機能　　：商品マスタテーブル処理　SELECT処理実行 
    '**********************************************************************
    Public Function Fnc送信商品ファイル処理(ByVal intMode As Integer) As Boolean

        '//==========================================================
        '// メンバー変数コピー
        '//==========================================================
        mobjSSyohn.mcnnMate = mcnnMate
        ' Along with the connection copied just above, this gives mobjSSyohn this object's command
        ' object and Oracle transaction. The copy happens before the mode is chosen because every
        ' routine below runs its SQL through mobjSSyohn, so its work joins the same transaction.
        mobjSSyohn.mobjcommDB = mobjcommDB
        mobjSSyohn.mtrnOracle = mtrnOracle

        ' The two flags are passed into mobjSSyohn before any mode runs, so whatever it does with
        ' them sees this object's current settings.
        mobjSSyohn.mblnSSyohn_Hukin_Chk = mblnSSYOHN_Hukin_Chk      '送信商品 負金額フラグ移送
        mobjSSyohn.mblnSSyohn_DATE2_Chk = mblnSSYOHN_Date2_Chk      '送信商品 DATE2管理

        '//==========================================================
        '// 処理モード別
        '//==========================================================
        Select Case intMode
            ' Mode 1 replaces the send rows for the product in mudtSYOHN(0), mode 3 runs the
            ' delete-target statement, and mode 4 runs the delete statement. Any other value, 2
            ' included, matches no Case, so the function returns the Boolean default False.
            Case 1
                Fnc送信商品ファイル処理 = Fnc商品_TO_送信商品()
            Case 3
                Fnc送信商品ファイル処理 = Sub送信商品_削除対象()
            Case 4
                Fnc送信商品ファイル処理 = Sub送信商品_削除()
        End Select


    End Function
    '**********************************************************************
    '処 理 名：送信商品ファイル 新規処理
    '関 数 名：Sub送信商品_新規()  
    '機能　　：送信商品マスタテーブル処理
    '**********************************************************************
    Private Function Sub送信商品_新規() As Boolean

        ' Returns True without doing any database work.
        Sub送信商品_新規 = True



    End Function
    '**********************************************************************
    '処 理 名：送信商品ファイル 削除対象処理
    '関 数 名：Sub送信商品_削除対象()  
    '機能　　：送信商品マスタテーブル処理
    '**********************************************************************
    Private Function Sub送信商品_削除対象() As Boolean

        ' Takes its key from the first element of mudtSYOHN, so that array must hold at least one
        ' record. The returned value is the result of mobjSSyohn's write call.
        Sub送信商品_削除対象 = True                                 '復帰値セット

        Dim strSQL As String = ""
        With mobjSSyohn
            .mintKaisya = mudtSYOHN(0).mintKAISYA                       '会社コード セット
            .mintTenpo = mudtSYOHN(0).mintTENPO                        '店舗コード セット
            .mlngCd = mudtSYOHN(0).mlngCD                           '商品コード セット
            ' The statement is built by mobjSSyohn from the key fields assigned just above, so
            ' those assignments must come before this call. The call fills strSQL, which is
            ' executed on the next line.
            .Sub削除対象_SQL_作成(strSQL)                               'SQL文作成
            Sub送信商品_削除対象 = .FncSQL_write_Exec_No(strSQL)
            If Sub送信商品_削除対象 = False Then

            End If
        End With
    End Function

    '**********************************************************************
    '処 理 名：送信商品ファイル 削除処理
    '関 数 名：Sub送信商品_削除()  
    '機能　　：送信商品マスタテーブル処理
    '**********************************************************************
    Private Function Sub送信商品_削除() As Boolean

        ' Works like Sub送信商品_削除対象, but with a different statement builder and a different key
        ' source.
        Sub送信商品_削除 = True                                 '復帰値セット


        Dim strSQL As String = ""
        With mobjSSyohn
            ' The key comes from this object's own mintKaisya, mintTenpo and mlngCd fields, not
            ' from mudtSYOHN(0), so those fields must be set before mode 4 runs.
            .mintKaisya = mintKaisya                       '会社コード セット
            .mintTenpo = mintTenpo                        '店舗コード セット
            .mlngCd = mlngCd                           '商品コード セット
            .Sub削除_SQL_作成(strSQL)                               'SQL文作成
            ' The result of the write on mobjSSyohn's connection is this method's return value.
            Sub送信商品_削除 = .FncSQL_write_Exec_No(strSQL)
            If Sub送信商品_削除 = False Then

            End If
        End With
    End Function

    '**********************************************************************
    '処 理 名：Fnc商品_TO_送信商品
    '関 数 名：Fnc商品_TO_送信商品  
    '機能　　：商品マスタテーブル処理　SELECT処理実行 
    '**********************************************************************
    Private Function Fnc商品_TO_送信商品() As Boolean

        ' Replaces the SSYOHN rows for one product in two steps: first it deletes the rows for the
        ' company, store and code in mudtSYOHN(0), then it runs the insert built by
        ' sub商品_To_送信商品_SQL. Because the delete comes first, those rows are replaced rather than
        ' added to.
        Fnc商品_TO_送信商品 = True

        Dim strSQL As String = ""
        With mobjSSyohn

            strSQL = ""
            strSQL = strSQL & " DELETE FROM SSYOHN "
            strSQL = strSQL & "  WHERE "
            ' The key values from mudtSYOHN(0) are concatenated straight into the WHERE clause.
            ' The array must hold at least one record when this runs.
            strSQL = strSQL & "        KAISYA = " & mudtSYOHN(0).mintKAISYA
            strSQL = strSQL & "    AND TENPO  = " & mudtSYOHN(0).mintTENPO
            strSQL = strSQL & "    AND CD     = " & mudtSYOHN(0).mlngCD

            ' The insert runs only after the delete call reports success, and both go through
            ' mobjSSyohn and so share the connection and transaction copied in Fnc送信商品ファイル処理.
            If .FncSQL_write_Exec_No(strSQL) = True Then

                ' strSQL is reused, and the statement this call writes into it is the one executed
                ' next.
                Call sub商品_To_送信商品_SQL(strSQL)

                Fnc商品_TO_送信商品 = .FncSQL_write_Exec_No(strSQL)


            Else

                ' A failed delete returns False, and no insert is attempted.
                Fnc商品_TO_送信商品 = False

            End If

        End With
    End Function
End Class
