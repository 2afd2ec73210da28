' Builds SQL for the SYOHN product table and runs reads against it, working through the class's
' shared record array mudtSYOHN and the reader drdMate. One routine turns the first element of
' mudtSYOHN into a complete INSERT statement and hands it back through its ByRef argument without
' running it. Text fields go through fncSqlText so that embedded single quotes are doubled. The
' two query routines build SELECT statements by concatenation, run them through fncSQL_Read_Exec,
' take the first row from drdMate and close it before returning. The caller must fill mudtSYOHN(0)
' before calling the insert builder or fnc商品_get_sub, which writes its result back into that same
' element.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Partial Public Class mclsSYOHN

#Region "商品関係"
    '************************************************************************************************
    '関数名     :subSYOHN_Insert_SQL
    '機能       :商品マスタテーブル(SYOHN)の追加用SQL(INSERT)を返す
    '                                              
    '
    '
    '引数       :引数1 : strSQL  : 追加用SQL(INSERT)
    '
    '戻り値     :なし
    '
    '機能説明   :商品マスターの構造体(mudtSYOHN)のデータをもとにINSERT文を作成する
    '
    '備考       :
    '************************************************************************************************
    Public Sub subSYOHN_Insert_SQL(ByRef strSQL As String)

        ' Only element 0 of mudtSYOHN is read, so a caller inserting several products must load
        ' each one into element 0 and call this routine once per product.
        With mudtSYOHN(0)
            ' Assigning rather than appending discards whatever the caller passed in strSQL, so
            ' the same variable can be reused between calls. The column list built here and the
            ' VALUES list built later are matched purely by position. Any column added, removed or
            ' moved here must be changed at the same position in the VALUES part, or the statement
            ' fails on a count mismatch or stores values in the wrong columns.
            strSQL = "INSERT INTO SYOHN("
            '会社コード    KAISYA    Number(2,0)
            strSQL = strSQL & "  KAISYA"
            '商品店舗コード  TENPO
            strSQL = strSQL & " ,TENPO"
            '商品コード  CD 
            strSQL = strSQL & " ,CD"
            '商品枝番コード SCD
            strSQL = strSQL & " ,SCD"
            '商品名  NM 
            strSQL = strSQL & " ,NM"
            '商品名(カナ)    KANA 
            strSQL = strSQL & " ,KANA"
            '商品規格    KIKAKU 
            strSQL = strSQL & " ,KIKAKU"
            '商品部門コード    BUMON
            strSQL = strSQL & " ,BUMON"
            '商品メーカーコード    MAKER
            strSQL = strSQL & " ,MAKER"
            '商品クラスコード    CLASS
            strSQL = strSQL & " ,CLASS"
            '商品レポートコード   REPOT 
            strSQL = strSQL & " ,REPOT"
            '商品品番    HINBAN
            strSQL = strSQL & " ,HINBAN"
            '商品色    COLOR 
            strSQL = strSQL & " ,COLOR"
            '商品サイズ   SSIZE 
            strSQL = strSQL & " ,SSIZE"
            '商品税込区分    URITAX
            strSQL = strSQL & " ,URITAX"
            '仕入計上区分 SIRTAX
            strSQL = strSQL & " ,SIRTAX"
            '商品移動区分    ITAK
            strSQL = strSQL & " ,ITAK"
            '商品セットマニア区分    SETKUB
            strSQL = strSQL & " ,SETKUB"
            '商品内場区分１   NKUBN1
            strSQL = strSQL & " ,NKUBN1"
            '商品内場区分２   NKUBN2 
            strSQL = strSQL & " ,NKUBN2"
            '商品パック倍数    PBAISU
            strSQL = strSQL & " ,PBAISU"
            '商品ＭＩＸ区分    MIX
            strSQL = strSQL & " ,MIX"
            '商品棚番 TANABAN 
            strSQL = strSQL & " ,TANABAN"
            '商品担当者(入力No)  TANTO 
            strSQL = strSQL & " ,TANTO"
            '商品出庫区分    SYUKYU
            strSQL = strSQL & " ,SYUKYU"
            '商品度数    DOSUU  
            strSQL = strSQL & " ,DOSUU"
            '商品容量    YOURYOU    
            strSQL = strSQL & " ,YOURYOU"
            '商品入数    IRISUU 
            strSQL = strSQL & " ,IRISUU"
            '商品単位   TANI
            strSQL = strSQL & " ,TANI"
            '商品定価   TEIKA
            strSQL = strSQL & " ,TEIKA"
            '商品I値金額    IDKIN
            strSQL = strSQL & " ,IDKIN"
            '商品仕入先  SIIRE
            strSQL = strSQL & " ,SIIRE"
            '商品売価　上代(Salse   U価) UKINS 
            strSQL = strSQL & " ,UKINS"
            '商品売価　上代(Salse    U価) UKIN
            strSQL = strSQL & " ,UKIN"
            '商品売価　下代(Salse   D価) DKINS
            strSQL = strSQL & " ,DKINS"
            '商品売価 下代(sales     D価) DKIN
            strSQL = strSQL & " ,DKIN"
            '商品売価　上代(Salse   U価) UKINS 
            strSQL = strSQL & " ,TUKINS"
            '商品売価　上代(Salse    U価) UKIN
            strSQL = strSQL & " ,TUKIN"
            '商品売価　下代(Salse   D価) DKINS
            strSQL = strSQL & " ,TDKINS"
            '商品売価 下代(sales     D価) DKIN
            strSQL = strSQL & " ,TDKIN"
            '商品第2仕入先  SIIRE1    
            strSQL = strSQL & " ,SIIRE1"
            '商品仕入先第2売上単価明細(税抜)  UKINS1
            strSQL = strSQL & " ,UKINS1"
            '商品仕入先第2売上単価      UKIN1
            strSQL = strSQL & " ,UKIN1"
            '商品仕入先第2下代単価明細(税抜)  DKINS1
            strSQL = strSQL & " ,DKINS1"
            '商品仕入先第2下代単価      DKIN1
            strSQL = strSQL & " ,DKIN1"
            '商品第3仕入先  SIIRE2   
            strSQL = strSQL & " ,SIIRE2"
            '商品仕入先第3売上単価明細(税抜)  UKINS2
            strSQL = strSQL & " ,UKINS2"
            '商品仕入先第3売上単価 UKIN2
            strSQL = strSQL & " ,UKIN2"
            '商品仕入先第3下代仕入単価明細(税抜)  DKINS2
            strSQL = strSQL & " ,DKINS2"
            '商品仕入先第3下代仕入単価 DKIN2
            strSQL = strSQL & " ,DKIN2"
            '内掛引額１  KUKIN1 
            strSQL = strSQL & " ,KUKIN1"
            '内掛引額２  KUKIN2
            strSQL = strSQL & " ,KUKIN2"
            '内掛引額３  KUKIN3
            strSQL = strSQL & " ,KUKIN3"
            '更新日  UDATE
            strSQL = strSQL & " ,UDATE"
            '作成担当者 SETDATE
            strSQL = strSQL & " ,SETDATE"
            '変更担当者 HENDATE
            strSQL = strSQL & " ,HENDATE"
            '削除担当者 DELDATE
            strSQL = strSQL & " ,DELDATE"
            '更新日 KOSDATE   
            strSQL = strSQL & " ,KOSDATE"
            '更新時間  KOSTIME  
            strSQL = strSQL & " ,KOSTIME"
            'データ作成追番  TNMTNO
            strSQL = strSQL & " ,TNMTNO"
            '更新ＰＧＭＩＤ  PGMID
            strSQL = strSQL & " ,PGMID"
            '一覧開始日付  SSDATE  
            strSQL = strSQL & " ,SSDATE"
            '一覧終了日付  ESDATE   
            strSQL = strSQL & " ,ESDATE"
            ' From here the column names carry no notes of their own, but each still pairs by
            ' position with a value in the second block, which starts with mintCOLONO. COLONO
            ' takes mintCOLONO, SIZENO takes mintSIZENO, and so on down to CROSSMALL. The trailing
            ' spaces inside these literals are ignored by SQL.
            strSQL = strSQL & " ,COLONO    "
            strSQL = strSQL & " ,SIZENO    "
            strSQL = strSQL & " ,KISETU    "
            strSQL = strSQL & " ,GENKA     "
            strSQL = strSQL & " ,PRES      "
            strSQL = strSQL & " ,KIKAKCD1   "
            strSQL = strSQL & " ,KIKAKCD2   "
            strSQL = strSQL & " ,KIKAKCD3   "
            strSQL = strSQL & " ,KIKAKCD4   "
            strSQL = strSQL & " ,KIKAKCD5   "
            strSQL = strSQL & " ,KIKAKCD6   "
            strSQL = strSQL & " ,HINKUBN1    "
            strSQL = strSQL & " ,HINKUBN2    "
            strSQL = strSQL & " ,ZKOSU       "
            strSQL = strSQL & " ,ZDKEI       "
            strSQL = strSQL & " ,ZUKEI       "
            strSQL = strSQL & " ,OPEN1       "
            strSQL = strSQL & " ,KINKYU "
            strSQL = strSQL & " ,KDATE "
            ' HUkin1 to HUkin10 each have an S partner, listed in the order 1, 1S, 2, 2S and so
            ' on, and the values further down follow exactly the same interleaving.
            strSQL = strSQL & " ,HUkin1    "
            strSQL = strSQL & " ,HUkin1S   "
            strSQL = strSQL & " ,HUkin2    "
            strSQL = strSQL & " ,HUkin2S   "
            strSQL = strSQL & " ,HUkin3    "
            strSQL = strSQL & " ,HUkin3S   "
            strSQL = strSQL & " ,HUkin4    "
            strSQL = strSQL & " ,HUkin4S   "
            strSQL = strSQL & " ,HUkin5    "
            strSQL = strSQL & " ,HUkin5S   "
            strSQL = strSQL & " ,HUkin6    "
            strSQL = strSQL & " ,HUkin6S   "
            strSQL = strSQL & " ,HUkin7    "
            strSQL = strSQL & " ,HUkin7S   "
            strSQL = strSQL & " ,HUkin8    "
            strSQL = strSQL & " ,HUkin8S   "
            strSQL = strSQL & " ,HUkin9    "
            strSQL = strSQL & " ,HUkin9S   "
            strSQL = strSQL & " ,HUkin10   "
            strSQL = strSQL & " ,HUkin10S  "
            strSQL = strSQL & " ,HTDATE "
            strSQL = strSQL & " ,SMDATE "
            strSQL = strSQL & " ,MEMO "
            strSQL = strSQL & " ,NBRITU "
            strSQL = strSQL & " ,HMINSUU "
            strSQL = strSQL & " ,HMAXSUU "
            strSQL = strSQL & " ,GAZOU "
            strSQL = strSQL & " ,HINBAN_N"
            strSQL = strSQL & " ,COLOR_N "
            strSQL = strSQL & " ,HKOSU   "
            strSQL = strSQL & " ,HCDATE "
            strSQL = strSQL & " ,BHDATE "
            strSQL = strSQL & " ,MENKUBN "
            strSQL = strSQL & " ,HIRYONO "
            strSQL = strSQL & " ,GEKIBUTU "
            strSQL = strSQL & " ,YUKIN "
            strSQL = strSQL & " ,YUKINS "
            strSQL = strSQL & " ,KIUKIN "
            strSQL = strSQL & " ,KIUKINS "
            strSQL = strSQL & " ,TANABAN2 "
            strSQL = strSQL & " ,TANABAN3 "
            strSQL = strSQL & " ,OYACD "
            strSQL = strSQL & " ,MKUBN "
            strSQL = strSQL & " ,FPOINT "
            strSQL = strSQL & " ,MEMO2 "
            strSQL = strSQL & " ,MEMO3 "
            strSQL = strSQL & " ,TAXNO_D "
            strSQL = strSQL & " ,TAXNO "
            strSQL = strSQL & " ,TAXNO2 "
            strSQL = strSQL & " ,UKINS_K2 "
            strSQL = strSQL & " ,UKIN_K2 "
            strSQL = strSQL & " ,UKINS1_K2 "
            strSQL = strSQL & " ,UKIN1_K2 "
            strSQL = strSQL & " ,UKINS2_K2 "
            strSQL = strSQL & " ,UKIN2_K2 "
            strSQL = strSQL & " ,CROSSMALL "
            ' The column list is closed and VALUES is opened in one literal. Everything after this
            ' line must append exactly one value per column named above, in the same order, each
            ' preceded by a comma.
            strSQL = strSQL & ") " _
                            & "VALUES("
            '会社コード    KAISYA    Number(2,0)
            strSQL = strSQL & mudtSYOHN(0).mintKAISYA
            '商品店舗コード  TENPO     
            strSQL = strSQL & "," & mudtSYOHN(0).mintTENPO
            '商品コード  CD 
            strSQL = strSQL & "," & mudtSYOHN(0).mlngCD
            '商品枝番コード SCD
            strSQL = strSQL & "," & mudtSYOHN(0).mlngSCD
            '商品名  NM 
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrNM)) & "'"
            '商品名(カナ)    KANA 
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrKANA)) & "'"
            '商品規格    KIKAKU 
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrKIKAKU)) & "'"
            '商品部門コード    BUMON 
            strSQL = strSQL & "," & mudtSYOHN(0).mintBUMON
            '商品メーカーコード    MAKER 
            strSQL = strSQL & "," & mudtSYOHN(0).mintMAKER
            '商品クラスコード    CLASS 
            strSQL = strSQL & "," & mudtSYOHN(0).mintCLASS
            '商品レポートコード   REPOT 
            strSQL = strSQL & "," & mudtSYOHN(0).mintREPOT
            '商品品番    HINBAN    
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrHINBAN)) & "'"
            '商品色    COLOR 
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrCOLOR)) & "'"
            '商品サイズ   SSIZE  
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrSSIZE)) & "'"
            '商品税込区分    URITAX
            strSQL = strSQL & "," & mudtSYOHN(0).mintURITAX
            '仕入計上区分 SIRTAX
            strSQL = strSQL & "," & mudtSYOHN(0).mintSIRTAX
            '商品移動区分    ITAK 
            strSQL = strSQL & "," & mudtSYOHN(0).mintITAK
            '商品セットマニア区分    SETKUB 
            strSQL = strSQL & "," & mudtSYOHN(0).mintSETKUB
            '商品内場区分１   NKUBN1 
            strSQL = strSQL & "," & mudtSYOHN(0).mintNKUBN1
            '商品内場区分２   NKUBN2 
            strSQL = strSQL & "," & mudtSYOHN(0).mintNKUBN2
            '商品パック倍数    PBAISU 
            strSQL = strSQL & "," & mudtSYOHN(0).mintPBAISU
            '商品ＭＩＸ区分    MIX 
            strSQL = strSQL & "," & mudtSYOHN(0).mintMIX
            '商品棚番 TANABAN 
            strSQL = strSQL & "," & mudtSYOHN(0).mintTANABAN
            '商品担当者(入力No)  TANTO 
            strSQL = strSQL & "," & mudtSYOHN(0).mlngTANTO
            '商品出庫区分    SYUKYU
            strSQL = strSQL & "," & mudtSYOHN(0).mintSYUKYU
            '商品度数    DOSUU  
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDOSUU
            '商品容量    YOURYOU 
            strSQL = strSQL & "," & mudtSYOHN(0).mdecYOURYOU
            '商品入数    IRISUU 
            strSQL = strSQL & "," & mudtSYOHN(0).mdecIRISUU
            '商品単位   TANI   
            strSQL = strSQL & "," & mudtSYOHN(0).mintTANI
            '商品定価   TEIKA 
            strSQL = strSQL & "," & mudtSYOHN(0).mdecTEIKA
            '商品I値金額    IDKIN 
            strSQL = strSQL & "," & mudtSYOHN(0).mdecIDKIN
            '商品仕入先  SIIRE 
            strSQL = strSQL & "," & mudtSYOHN(0).mintSIIRE
            '商品売価　上代(Salse   U価) UKINS  
            strSQL = strSQL & "," & mudtSYOHN(0).mdecUKINS
            '商品売価　上代(Salse    U価) UKIN   
            strSQL = strSQL & "," & mudtSYOHN(0).mdecUKIN
            '商品売価　下代(Salse   D価) DKINS 
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDKINS
            '商品売価 下代(sales     D価) DKIN     
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDKIN
            '商品売価　上代(Salse   U価) UKINS  
            strSQL = strSQL & "," & mudtSYOHN(0).mdecTUKINS
            '商品売価　上代(Salse    U価) UKIN   
            strSQL = strSQL & "," & mudtSYOHN(0).mdecTUKIN
            '商品売価　下代(Salse   D価) DKINS 
            strSQL = strSQL & "," & mudtSYOHN(0).mdecTDKINS
            '商品売価 下代(sales     D価) DKIN     
            strSQL = strSQL & "," & mudtSYOHN(0).mdecTDKIN
            '商品第2仕入先  SIIRE1    
            strSQL = strSQL & "," & mudtSYOHN(0).mintSIIRE1
            '商品仕入先第2売上単価明細(税抜)  UKINS1
            strSQL = strSQL & "," & mudtSYOHN(0).mdecUKINS1
            '商品仕入先第2売上単価      UKIN1
            strSQL = strSQL & "," & mudtSYOHN(0).mdecUKIN1
            '商品仕入先第2下代単価明細(税抜)  DKINS1
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDKINS1
            '商品仕入先第2下代単価      DKIN1
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDKIN1
            '商品第3仕入先  SIIRE2
            strSQL = strSQL & "," & mudtSYOHN(0).mintSIIRE2
            '商品第3仕入先第3売上単価明細(税抜) UKINS2
            strSQL = strSQL & "," & mudtSYOHN(0).mdecUKINS2
            '商品第3仕入先第3売上単価          UKIN2
            strSQL = strSQL & "," & mudtSYOHN(0).mdecUKIN2
            '商品第3仕入先第3下代単価明細(税抜) DKINS2
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDKINS2
            '商品第3仕入先第3下代単価          DKIN2
            strSQL = strSQL & "," & mudtSYOHN(0).mdecDKIN2
            '内掛引額１  KUKIN1  
            strSQL = strSQL & "," & mudtSYOHN(0).mdecKUKIN1
            '内掛引額２  KUKIN2
            strSQL = strSQL & "," & mudtSYOHN(0).mdecKUKIN2
            '内掛引額３  KUKIN3
            strSQL = strSQL & "," & mudtSYOHN(0).mdecKUKIN3
            '更新日  UDATE
            strSQL = strSQL & "," & mudtSYOHN(0).mintUDATE
            '作成担当者 SETDATE
            strSQL = strSQL & "," & mobjcommDB.mintSYSDATE
            '変更担当者 HENDATE
            strSQL = strSQL & ",0"
            '削除担当者 DELDATE
            strSQL = strSQL & ",0"
            '更新日 KOSDATE   
            strSQL = strSQL & "," & mobjcommDB.mintSYSDATE
            '更新時間  KOSTIME  
            strSQL = strSQL & "," & mobjcommDB.mintSYSDATE_Time
            'データ作成追番  TNMTNO
            strSQL = strSQL & "," & mudtSYOHN(0).mintTNMTNO
            '更新ＰＧＭＩＤ  PGMID 
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrPGMID)) & "'"
            '一覧開始日付  SSDATE 
            strSQL = strSQL & "," & mudtSYOHN(0).mintSSDATE
            '一覧終了日付  ESDATE 
            strSQL = strSQL & "," & mudtSYOHN(0).mintESDATE
            ' Numeric members are appended bare through the & operator, while text members such as
            ' OPEN1, MEMO, GAZOU, MEMO2 and MEMO3 are wrapped in single quotes. The separator
            ' varies between ",", " ," and " , ", but SQL ignores the spaces, so any of these
            ' forms works when adding a column.
            strSQL = strSQL & " ," & mudtSYOHN(0).mintCOLONO
            strSQL = strSQL & " ," & mudtSYOHN(0).mintSIZENO
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKISETU
            strSQL = strSQL & " ," & mudtSYOHN(0).mintGENKA
            strSQL = strSQL & " ," & mudtSYOHN(0).mintPRES
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKIKAKCD1
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKIKAKCD2
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKIKAKCD3
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKIKAKCD4
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKIKAKCD5
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKIKAKCD6
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHINKUBN1
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHINKUBN2
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecZKOSU
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecZDKEI
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecZUKEI
            ' OPEN1 is the only text value here not passed through Trim, so its leading and
            ' trailing spaces are stored as given; its quotes are still doubled by fncSqlText.
            strSQL = strSQL & " ,'" & fncSqlText(mudtSYOHN(0).mstrOPEN1) & "'"
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKINKYU
            strSQL = strSQL & " ," & mudtSYOHN(0).mintKDATE
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin1
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin1S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin2
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin2S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin3
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin3S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin4
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin4S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin5
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin5S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin6
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin6S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin7
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin7S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin8
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin8S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin9
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin9S
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin10
            strSQL = strSQL & " ," & mudtSYOHN(0).mdecHUkin10S
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHTDATE
            strSQL = strSQL & " ," & mudtSYOHN(0).mintSMDATE
            ' Worked example: if mstrMEMO holds " it's new ", Trim gives "it's new" and fncSqlText
            ' gives "it''s new". The appended text is then ,'it''s new', which Oracle stores as
            ' it's new.
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrMEMO)) & "'"
            strSQL = strSQL & " ," & mudtSYOHN(0).mintNBRitu
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHMINSUU
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHMAXSUU
            strSQL = strSQL & ",'" & fncSqlText(Trim(mudtSYOHN(0).mstrGAZOU)) & "'"
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHINBAN_N
            strSQL = strSQL & " ," & mudtSYOHN(0).mintCOLOR_N
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHKOSU
            strSQL = strSQL & " ," & mudtSYOHN(0).mintHCDATE
            strSQL = strSQL & " ," & mudtSYOHN(0).mintBHDATE
            strSQL = strSQL & " ," & mudtSYOHN(0).mintMENKUBN
            strSQL = strSQL & " , " & mudtSYOHN(0).mintHIRYONO
            strSQL = strSQL & " , " & mudtSYOHN(0).mintGEKIBUTU
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecYUKIN
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecYUKINS
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecKIUKIN
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecKIUKINS
            strSQL = strSQL & " , " & mudtSYOHN(0).mintTANABAN2
            strSQL = strSQL & " , " & mudtSYOHN(0).mintTANABAN3
            strSQL = strSQL & " , " & mudtSYOHN(0).mlngOYACD
            strSQL = strSQL & " , " & mudtSYOHN(0).mintMKUBN
            strSQL = strSQL & " , " & mudtSYOHN(0).mintFPOINT
            strSQL = strSQL & " ,'" & fncSqlText(Trim(mudtSYOHN(0).mstrMemo2)) & "'"
            strSQL = strSQL & " ,'" & fncSqlText(Trim(mudtSYOHN(0).mstrMemo3)) & "'"
            strSQL = strSQL & " , " & mudtSYOHN(0).mintTAXNO_D
            strSQL = strSQL & " , " & mudtSYOHN(0).mintTAXNO
            strSQL = strSQL & " , " & mudtSYOHN(0).mintTAXNO2
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecUKINS_K2
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecUKIN_K2
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecUKINS1_K2
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecUKIN1_K2
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecUKINS2_K2
            strSQL = strSQL & " , " & mudtSYOHN(0).mdecUKIN2_K2
            ' CROSSMALL is the last column in the name list, so its value must stay last here. A
            ' new column goes just before the closing parenthesis in both lists.
            strSQL = strSQL & " , " & mudtSYOHN(0).mintCrossMall
            ' The finished statement is only returned through strSQL and nothing here executes it,
            ' so running it and any commit are left to the caller.
            strSQL = strSQL & ")"
        End With

    End Sub
    '****************************************************************************
    '機能      :商品マスタを参照(キー指定)
    '
    '返り値    :True - データあり、False - データなし、エラー
    '
    '機能説明  :商品マスタから１件のデータを取得する
    '
    '            
    '
    '備考      :

    '****************************************************************************
    Public Function fnc商品_get_sub() As Boolean
        Dim strSQL As String            'SQL文
        strSQL = ""

        ' The result defaults to not found. It is then overwritten by the execution result and
        ' afterwards by whether a row could be read, so True means both steps succeeded.
        fnc商品_get_sub = False

        'SQLの設定
        strSQL = " SELECT " & _
                 " NVL(SSDATE     ,0   ) " & _
                 " FROM SYOHN " & _
                 " WHERE " & _
                 "       KAISYA  = " & mudtSYOHN(0).mintKAISYA
        ' A store code of 0 or below leaves the store out of the filter, so the lookup matches the
        ' product code under any store of the company. For example, mintKAISYA 1, mintTENPO 0 and
        ' mlngCD 500 give WHERE KAISYA = 1 AND CD = 500 AND ROWNUM = 1.
        If mudtSYOHN(0).mintTENPO > 0 Then
            strSQL = strSQL & _
                     "   AND TENPO   = " & mudtSYOHN(0).mintTENPO
        End If
        ' The branch code SCD is not part of the filter, so when several rows share the same CD
        ' the query can match more than one of them.
        strSQL = strSQL & _
                 "   AND CD      = " & mudtSYOHN(0).mlngCD
        ' ROWNUM = 1 stops Oracle after the first matching row. There is no ORDER BY, so which of
        ' several matching rows supplies SSDATE is not fixed.
        strSQL = strSQL & _
                     "   AND ROWNUM = 1 "

        '読込み
        fnc商品_get_sub = fncSQL_Read_Exec(strSQL)
        ' drdMate is read only when execution reported success; at that point it holds the rows of
        ' the query just run.
        If fnc商品_get_sub = True Then
            With drdMate
                ' Only the first row is read. NVL in the query turns a null SSDATE into 0, so the
                ' value assigned to mudtSYOHN(0).mintSSDATE is never DBNull. The other members of
                ' the record keep whatever the caller set.
                If .Read = True Then

                    '商品情報

                    '一覧開始日付  SSDATE 
                    mudtSYOHN(0).mintSSDATE = .Item(0)

                    fnc商品_get_sub = True

                Else
                    ' The query ran but matched nothing, so mintSSDATE keeps its previous value.
                    fnc商品_get_sub = False
                End If
            End With
        End If
        ' The reader is closed on every path where one exists, including failed execution and no
        ' matching row, so it is not left open after this function returns.
        If drdMate IsNot Nothing Then drdMate.Close()
    End Function
    '2017/08/24 MOD START テンポラリーテーブルの作成数制限解消のため
    ''' <summary>
    ''' 商品マスタテーブルから対象部分類の品番数を取得する
    ''' </summary>
    ''' <param name="intTENPO"></param>
    ''' <param name="intBUNRIFrom"></param>
    ''' <param name="intBUNRITo"></param>
    ''' <param name="intBUMONFrom"></param>
    ''' <param name="intBUMONTo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncSyohn_Kosu_Check(intTENPO As Integer, intBUNRIFrom As Integer, intBUNRITo As Integer, _
                                    intBUMONFrom As Integer, intBUMONTo As Integer) As Integer
        ' When mintSyohnTenpoLock is 1, the store argument is ignored and store 0 is counted
        ' instead. intTENPO is passed by value, so the caller's variable is unchanged.
        If mintSyohnTenpoLock = 1 Then
            intTENPO = 0
        End If
        Dim strSQL As String
        strSQL = ""
        Dim result As Boolean = True    'ファンクションリターン値
        ' The count stays 0 when execution fails or no row is read. A return of 0 therefore covers
        ' both "no matching products" and "query failed", and the return value alone does not tell
        ' them apart.
        Dim intCount As Integer = 0

        strSQL = " SELECT " & _
                 "  COUNT(*) AS COUNT "
        ' SYOHN is joined to BUMON with Oracle's (+) outer-join syntax, matching on company and on
        ' department code (A.BUMON = B.CD).
        strSQL = strSQL & " FROM  SYOHN A , BUMON B"

        ' The company comes from the class field mintKaisya, not from mudtSYOHN(0), so this count
        ' does not depend on the loaded product record.
        strSQL = strSQL & " WHERE A.KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND A.TENPO  = " & intTENPO
        ' Both ranges are inclusive: intBUNRIFrom 1 and intBUNRITo 3 accept GRUP 1, 2 and 3. A
        ' product whose BUMON has no BUMON row gets a null GRUP from the outer join, and null
        ' fails BETWEEN, so such products are not counted. A From value greater than its To value
        ' matches nothing, giving a count of 0.
        strSQL = strSQL & "   AND B.GRUP   BETWEEN " & intBUNRIFrom & " AND " & intBUNRITo
        strSQL = strSQL & "   AND A.BUMON  BETWEEN " & intBUMONFrom & " AND " & intBUMONTo
        strSQL = strSQL & "   AND A.KAISYA  = B.KAISYA(+) "
        strSQL = strSQL & "   AND A.BUMON   = B.CD(+) "

        '読込み
        result = fncSQL_Read_Exec(strSQL)
        If result = True Then
            With drdMate
                If .Read = True Then
                    ' COUNT(*) without GROUP BY returns exactly one row, so Read succeeds whenever
                    ' the query ran. The value is taken by its alias COUNT and converted to
                    ' Integer on assignment.
                    intCount = .Item("COUNT")
                End If
            End With
        End If
        ' The reader is closed whether or not a count was read, before the result is returned.
        If drdMate IsNot Nothing Then drdMate.Close()

        Return intCount
    End Function
    '2017/08/24 MOD END

    '文字列リテラル内の単一引用符を二重化する
    Private Function fncSqlText(ByVal strValue As String) As String
        ' Nothing is returned unchanged instead of reaching Replace. When concatenated with &, it
        ' adds no characters, so the surrounding quotes produce an empty literal.
        If strValue Is Nothing Then
            Return strValue
        End If
        ' Doubling each single quote is how Oracle escapes it inside a quoted literal: O'Neil
        ' becomes O''Neil and is stored as O'Neil. Every call in this file places the result
        ' between single quotes.
        Return strValue.Replace("'", "''")
    End Function
#End Region


End Class
