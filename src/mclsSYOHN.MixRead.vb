' Loads every SYOHN product row for one company, store and MIX value into the shared array
' mudtSYOHN. Each row also gets tax settings resolved against the product's department in BUMON.
' The method builds one SELECT, passes it to fncSQL_Read_Exec, then walks the reader drdMate row
' by row, copying each column into a new array element. The fields mintKaisya, mintTenpo and
' mintMix must be set before the call, and mobjcommDB.MultipleTax decides how the tax-number
' columns are computed. With Option Strict Off, each reader value is converted implicitly into the
' field's declared type, which is why the query replaces every null with 0 or a single space.
Option Strict Off
Option Explicit On

Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports Oracle.DataAccess.Client
Imports Oracle.DataAccess.Types
Imports clsCommDB

Partial Public Class mclsSYOHN

    ''' <summary>
    ''' Returns the result of fncSQL_Read_Exec: True when the query ran, even if it matched no rows,
    ''' and False when it did not. The array is resized only inside the read loop. When no row
    ''' matches, mudtSYOHN keeps whatever an earlier call left in it. When at least one row matches,
    ''' the first ReDim cuts the array to one element, so an earlier call's extra entries are
    ''' dropped; for example, 5 old rows followed by 2 new ones leaves an upper bound of 1.
    ''' </summary>
    Public Function fnc商品複数MIX_get() As Boolean
        '************************************************************************************************
        'NAME           fnc商品複数MIX_get
        'Parameter      なし
        'Description    全選択商品情報取得
        '************************************************************************************************
        Dim strSQLBuf As String = ""

        Dim blnRtn As Boolean = False
        ' i is the index of the element being filled, and after the loop it equals the number of
        ' rows copied.
        Dim i As Integer = 0

        '=== メイン処理 ===

        'ワーク変数初期化
        strSQLBuf = " SELECT "
        ' The first 73 columns, indexes 0 to 72 ending at KDATE, are read back below by position.
        ' Their order here must therefore match the .Item(n) indexes exactly, and inserting or
        ' removing a column before KDATE shifts every later index. NVL turns nulls into 0 for
        ' numbers and a single space for text, so the implicit conversion into typed fields never
        ' receives DBNull.
        strSQLBuf += "  NVL(SYOHN.CD         ,0   ) "         '#商品.コード                    1
        strSQLBuf += " ,NVL(SYOHN.SCD        ,0   ) "         '#商品.サブコード                2
        strSQLBuf += " ,NVL(SYOHN.NM         ,' ' ) "         '#商品.名称漢字                  3
        strSQLBuf += " ,NVL(SYOHN.KANA       ,' ' ) "         '#商品.名称カナ                  4
        strSQLBuf += " ,NVL(SYOHN.KIKAKU     ,' ' ) "         '#商品.規格                      5
        strSQLBuf += " ,NVL(SYOHN.BUMON      ,0   ) "         '#商品.部門コード                6
        strSQLBuf += " ,NVL(SYOHN.MAKER      ,0   ) "         '#商品.メーカー　　　　　　      7
        strSQLBuf += " ,NVL(SYOHN.CLASS      ,0   ) "         '#商品.クラス                    8
        strSQLBuf += " ,NVL(SYOHN.REPOT      ,0   ) "         '#商品.レポート分類              9
        strSQLBuf += " ,NVL(SYOHN.HINBAN     ,' ' ) "         '#商品.品番                     10
        strSQLBuf += " ,NVL(SYOHN.COLOR      ,' ' ) "         '#商品.色　　　　　　　　　　　 11
        strSQLBuf += " ,NVL(SYOHN.SSIZE      ,' ' ) "         '#商品.サイズ　　　　　　　　　 12
        ' These are the raw product tax classes as stored; the resolved rates come from the
        ' EffectiveUriTax and EffectiveSirTax CASE columns further down.
        strSQLBuf += " ,NVL(SYOHN.URITAX     ,0   ) "         '#商品.売上消費税　　　　　　　 14
        strSQLBuf += " ,NVL(SYOHN.SIRTAX     ,0   ) "         '#商品.仕入消費税　　　　　　　 15
        strSQLBuf += " ,NVL(SYOHN.ITAK       ,0   ) "         '#商品.委託区分　　　　　　　　 16
        strSQLBuf += " ,NVL(SYOHN.SETKUB     ,0   ) "         '#商品.特売設定区分　　　　　　 17
        strSQLBuf += " ,NVL(SYOHN.NKUBN1     ,0   ) "         '#商品.値入区分１　　　　　　　 18
        strSQLBuf += " ,NVL(SYOHN.NKUBN2     ,0   ) "         '#商品.値入区分２　　　　　　　 19
        strSQLBuf += " ,NVL(SYOHN.PBAISU     ,0   ) "         '#商品.パック倍数　　　　　　　 20
        ' MIX is also used in the WHERE filter. A null MIX never equals mintMix, so every loaded
        ' row has mintMIX equal to mintMix.
        strSQLBuf += " ,NVL(SYOHN.MIX        ,0   ) "         '#商品.価格一括パック区分　　　 21
        strSQLBuf += " ,NVL(SYOHN.TANABAN    ,0   ) "         '#商品.棚番　　　　　　　　　　 22
        strSQLBuf += " ,NVL(SYOHN.TANTO      ,0   ) "         '#商品.担当者コード　　　　　　 23
        strSQLBuf += " ,NVL(SYOHN.SYUKYU     ,0   ) "         '#商品.出庫区分　　　　　　　　 24
        strSQLBuf += " ,NVL(SYOHN.DOSUU      ,0   ) "         '#商品.数量単位　　　　　　　　 25
        strSQLBuf += " ,NVL(SYOHN.YOURYOU    ,0   ) "         '#商品.容量　　　　　　　　　　 26
        strSQLBuf += " ,NVL(SYOHN.IRISUU     ,0   ) "         '#商品.入数　　　　　　　　　　 27
        strSQLBuf += " ,NVL(SYOHN.TANI       ,0   ) "         '#商品.単位　　　　　　　　　　 28
        strSQLBuf += " ,NVL(SYOHN.TEIKA      ,0   ) "         '#商品.定価　　　　　　　　　　 29
        strSQLBuf += " ,NVL(SYOHN.IDKIN      ,0   ) "         '#商品.移動金額　　　　　　　　 30
        strSQLBuf += " ,NVL(SYOHN.SIIRE      ,0   ) "         '#商品.主仕入先　　　　　　　　 31
        strSQLBuf += " ,NVL(SYOHN.UKINS      ,0   ) "         '#商品.通常売上数　　　　　　　 32
        strSQLBuf += " ,NVL(SYOHN.UKIN       ,0   ) "         '#商品.通常売上金額　　　　　　 33
        strSQLBuf += " ,NVL(SYOHN.DKINS      ,0   ) "         '#商品.通常売上返品数　　　　　 34
        strSQLBuf += " ,NVL(SYOHN.DKIN       ,0   ) "         '#商品.通常売上返品金額　　　　 35
        strSQLBuf += " ,NVL(SYOHN.TUKINS     ,0   ) "         '#商品.通常売上数　　　　　　　 36
        strSQLBuf += " ,NVL(SYOHN.TUKIN      ,0   ) "         '#商品.通常売上金額　　　　　　 37
        strSQLBuf += " ,NVL(SYOHN.TDKINS     ,0   ) "         '#商品.通常売上返品数　　　　　 36
        strSQLBuf += " ,NVL(SYOHN.TDKIN      ,0   ) "         '#商品.通常売上返品金額　　　　 37

        strSQLBuf += " ,NVL(SYOHN.SIIRE1     ,0   ) "         '#商品.副１仕入先　　　　　　　 38
        strSQLBuf += " ,NVL(SYOHN.UKINS1     ,0   ) "         '#商品.副１通常売上数　　　　　 39
        strSQLBuf += " ,NVL(SYOHN.UKIN1      ,0   ) "         '#商品.副１通常売上金額　　　　 40
        strSQLBuf += " ,NVL(SYOHN.DKINS1     ,0   ) "         '#商品.副１通常売上数　　　　　 41
        strSQLBuf += " ,NVL(SYOHN.DKIN1      ,0   ) "         '#商品.副１通常売上金額　　　　 42
        strSQLBuf += " ,NVL(SYOHN.SIIRE2     ,0   ) "         '#商品.副２仕入先　　　　　　　 43
        strSQLBuf += " ,NVL(SYOHN.UKINS2     ,0   ) "         '#商品.副２通常売上数　　　　　 44
        strSQLBuf += " ,NVL(SYOHN.UKIN2      ,0   ) "         '#商品.副２通常売上金額　　　　 45
        strSQLBuf += " ,NVL(SYOHN.DKINS2     ,0   ) "         '#商品.副２通常売上数　　　　　 46
        strSQLBuf += " ,NVL(SYOHN.DKIN2      ,0   ) "         '#商品.副２通常売上金額　　　　 47

        strSQLBuf += " ,NVL(SYOHN.KUKIN1     ,0   ) "         '#商品.定価値入金額１　　　　　 48
        strSQLBuf += " ,NVL(SYOHN.KUKIN2     ,0   ) "         '#商品.定価値入金額２　　　　　 49
        strSQLBuf += " ,NVL(SYOHN.KUKIN3     ,0   ) "         '#商品.定価値入金額３　　　　　 50
        strSQLBuf += " ,NVL(SYOHN.UDATE      ,0   ) "         '#商品.売上日付　　　　　　　　 51
        strSQLBuf += " ,NVL(SYOHN.SSDATE      ,0   ) "         '#商品.一時売上日付　　　　　　 52
        strSQLBuf += " ,NVL(SYOHN.ESDATE      ,0   ) "         '#商品.一時売上終了日　　　　　 53
        strSQLBuf += " ,NVL(SYOHN.COLONO     ,0   ) "         '#商品.色ＮＯ　　　　　　　　　 54
        strSQLBuf += " ,NVL(SYOHN.SIZENO     ,0   ) "         '#商品.サイズＮＯ　　　　　　　 55
        strSQLBuf += " ,NVL(SYOHN.KISETU     ,0   ) "         '#商品.季節　　　　　　　　　　 56
        strSQLBuf += " ,NVL(SYOHN.GENKA      ,0   ) "         '#商品.原価　　　　　　　　　　 57
        strSQLBuf += " ,NVL(SYOHN.PRES       ,0   ) "         '#商品.在庫管理区分　　　　　　 58
        strSQLBuf += " ,NVL(SYOHN.KIKAKCD1   ,0   ) "         '#商品.基本規格コード１　　　　 59
        strSQLBuf += " ,NVL(SYOHN.KIKAKCD2   ,0   ) "         '#商品.基本規格コード２　　　　 60
        strSQLBuf += " ,NVL(SYOHN.KIKAKCD3   ,0   ) "         '#商品.基本規格コード３　　　　 61
        strSQLBuf += " ,NVL(SYOHN.KIKAKCD4   ,0   ) "         '#商品.基本規格コード４　　　　 62
        strSQLBuf += " ,NVL(SYOHN.KIKAKCD5   ,0   ) "         '#商品.基本規格コード５　　　　 63
        strSQLBuf += " ,NVL(SYOHN.KIKAKCD6   ,0   ) "         '#商品.基本規格コード６　　　　 64
        strSQLBuf += " ,NVL(SYOHN.HINKUBN1   ,0   ) "         '#商品.品区分１
        strSQLBuf += " ,NVL(SYOHN.HINKUBN2   ,0   ) "         '#商品.品区分２

        strSQLBuf += " ,NVL(SYOHN.ZKOSU      ,0   ) "         '#商品.酒税個数　　　　　　　　 69
        strSQLBuf += " ,NVL(SYOHN.ZDKEI      ,0   ) "         '#商品.酒税出庫計　　　　　　　 70
        strSQLBuf += " ,NVL(SYOHN.ZUKEI      ,0   ) "         '#商品.酒税売上計　　　　　　　 71
        strSQLBuf += " ,NVL(SYOHN.OPEN1      ,' ' ) "         '#商品.拡張項目入力１　　　　　 72
        strSQLBuf += " ,NVL(SYOHN.KINKYU     ,0   ) "         '#商品.緊急区分 
        strSQLBuf += " ,NVL(SYOHN.KDATE    ,0   ) "           '#商品.企画終了日
        ' From here on, columns carry aliases and are read by name, so their position no longer
        ' matters. Each alias must still match the string passed to .Item below.
        strSQLBuf += " ,NVL(SYOHN.HUKIN1    ,0   ) AS HUKIN1  "          '副金金額１
        strSQLBuf += " ,NVL(SYOHN.HUKIN1S   ,0   ) AS HUKIN1S "          '副金金額１数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN2    ,0   ) AS HUKIN2  "          '副金金額２
        strSQLBuf += " ,NVL(SYOHN.HUKIN2S   ,0   ) AS HUKIN2S "          '副金金額２数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN3    ,0   ) AS HUKIN3  "          '副金金額３
        strSQLBuf += " ,NVL(SYOHN.HUKIN3S   ,0   ) AS HUKIN3S "          '副金金額３数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN4    ,0   ) AS HUKIN4  "          '副金金額４
        strSQLBuf += " ,NVL(SYOHN.HUKIN4S   ,0   ) AS HUKIN4S "          '副金金額４数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN5    ,0   ) AS HUKIN5  "          '副金金額５
        strSQLBuf += " ,NVL(SYOHN.HUKIN5S   ,0   ) AS HUKIN5S "          '副金金額５数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN6    ,0   ) AS HUKIN6  "          '副金金額６
        strSQLBuf += " ,NVL(SYOHN.HUKIN6S   ,0   ) AS HUKIN6S "          '副金金額６数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN7    ,0   ) AS HUKIN7  "          '副金金額７
        strSQLBuf += " ,NVL(SYOHN.HUKIN7S   ,0   ) AS HUKIN7S "          '副金金額７数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN8    ,0   ) AS HUKIN8  "          '副金金額８
        strSQLBuf += " ,NVL(SYOHN.HUKIN8S   ,0   ) AS HUKIN8S "          '副金金額８数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN9    ,0   ) AS HUKIN9  "          '副金金額９
        strSQLBuf += " ,NVL(SYOHN.HUKIN9S   ,0   ) AS HUKIN9S "          '副金金額９数量
        strSQLBuf += " ,NVL(SYOHN.HUKIN10   ,0   ) AS HUKIN10 "          '副金金額１０
        strSQLBuf += " ,NVL(SYOHN.HUKIN10S  ,0   ) AS HUKIN10S"          '副金金額１０数量

        ' The string columns in this block (MEMO, GAZOU, MEMO2, MEMO3) default to a single space,
        ' and unlike COLOR and SSIZE that space is not cleared after reading.
        strSQLBuf += " ,NVL(SYOHN.HTDATE    ,0   ) AS HTDATE "          '発注停止期間
        strSQLBuf += " ,NVL(SYOHN.SMDATE    ,0   ) AS SMDATE "          '係数,安全第係数
        strSQLBuf += " ,NVL(SYOHN.MEMO      ,' ' ) AS MEMO"          'メモ
        strSQLBuf += " ,NVL(SYOHN.NBRITU    ,0   ) AS NBRITU "          '値入率
        strSQLBuf += " ,NVL(SYOHN.HMINSUU   ,0   ) AS HMINSUU "          '豆類最低数量
        strSQLBuf += " ,NVL(SYOHN.HMAXSUU   ,0   ) AS HMAXSUU "          '豆類最大数量
        strSQLBuf += " ,NVL(SYOHN.GAZOU      ,' ' ) AS GAZOU"          '画像パス
        strSQLBuf += " ,NVL(SYOHN.HINBAN_N ,0   ) AS HINBAN_N"          '品番数
        strSQLBuf += " ,NVL(SYOHN.COLOR_N  ,0   ) AS COLOR_N "          '色数
        strSQLBuf += " ,NVL(SYOHN.HKOSU    ,0   ) AS HKOSU  "          '表示個数
        strSQLBuf += " ,NVL(SYOHN.HCDATE   ,0   ) AS HCDATE "          '発注中止日
        strSQLBuf += " ,NVL(SYOHN.BHDATE   ,0   ) AS BHDATE "          '物流発注停止日
        strSQLBuf += " ,NVL(SYOHN.MENKUBN  ,0   ) AS MENKUBN "          '免責区分
        strSQLBuf += ",NVL(SYOHN.HIRYONO   ,0   ) AS HIRYONO "   '備量番号
        strSQLBuf += ",NVL(SYOHN.GEKIBUTU  ,0   ) AS GEKIBUTU "   'げき物
        strSQLBuf += ",NVL(SYOHN.YUKIN     ,0   ) AS YUKIN "   '有金
        strSQLBuf += ",NVL(SYOHN.YUKINS    ,0   ) AS YUKINS "
        strSQLBuf += ",NVL(SYOHN.KIUKIN    ,0   ) AS KIUKIN "   '企画
        strSQLBuf += ",NVL(SYOHN.KIUKINS   ,0   ) AS KIUKINS "
        strSQLBuf += ",NVL(SYOHN.TANABAN2  ,0   ) AS TANABAN2 "   '棚番
        strSQLBuf += ",NVL(SYOHN.TANABAN3  ,0   ) AS TANABAN3 "   '棚番
        strSQLBuf += ",NVL(SYOHN.OYACD     ,0   ) AS OYACD "   '親コード
        strSQLBuf += ",NVL(SYOHN.MKUBN     ,0   ) AS MKUBN "   '春秋区分
        strSQLBuf += ",NVL(SYOHN.FPOINT     ,0   ) AS FPOINT "   'Fポイント
        strSQLBuf += ",NVL(SYOHN.MEMO2     ,' '  ) AS MEMO2 "   'メモ2
        strSQLBuf += ",NVL(SYOHN.MEMO3     ,' '  ) AS MEMO3 "   'メモ3
        ' COALESCE with two arguments behaves like NVL here. These three are the product's own tax
        ' numbers, kept alongside the resolved Effective columns built below.
        strSQLBuf += ",COALESCE(SYOHN.TAXNO_D, 0) AS TAXNO_D "
        strSQLBuf += ",COALESCE(SYOHN.TAXNO, 0) AS TAXNO "
        strSQLBuf += ",COALESCE(SYOHN.TAXNO2, 0) AS TAXNO2 "
        strSQLBuf += ",COALESCE(SYOHN.UKINS_K2, 0) AS UKINS_K2 "   '消費税計(軽)
        strSQLBuf += ",COALESCE(SYOHN.UKIN_K2, 0) AS UKIN_K2 "   '消費税額(軽)
        strSQLBuf += ",COALESCE(SYOHN.UKINS1_K2, 0) AS UKINS1_K2 "   '消費税計(標)
        strSQLBuf += ",COALESCE(SYOHN.UKIN1_K2, 0) AS UKIN1_K2 "   '消費税額(標)
        strSQLBuf += ",COALESCE(SYOHN.UKINS2_K2, 0) AS UKINS2_K2 "   '消費税計(内)
        strSQLBuf += ",COALESCE(SYOHN.UKIN2_K2, 0) AS UKIN2_K2 "   '消費税額(内)
        'V19.08 Effective Tax Rate (wieviel Mehrwertsteuer anzeigen) 10%, 8%, 5% oder wie sonst immer/アクティブな消費税率(何パーセントの消費税を表示するか)
        strSQLBuf += " , CASE "
        ' A product URITAX of 9 means the sales tax class comes from the department. For example,
        ' SYOHN.URITAX = 9 with BUMON.URITAX = 2 yields 2, while SYOHN.URITAX = 1 yields 1
        ' whatever the department holds. A product with no matching department row has a null
        ' BUMON.URITAX, so a 9 then resolves to 0.
        strSQLBuf += "   WHEN SYOHN.URITAX = 9 THEN COALESCE(BUMON.URITAX, 0) "
        strSQLBuf += "   ELSE COALESCE(SYOHN.URITAX, 0) "
        strSQLBuf += "   END EffectiveUriTax "
        strSQLBuf += " , CASE "
        ' Same rule for the purchase tax class: 9 defers to BUMON.SIRTAX (0 when missing), and any
        ' other value is used as is.
        strSQLBuf += "   WHEN SYOHN.SIRTAX = 9 THEN COALESCE(BUMON.SIRTAX, 0) "
        strSQLBuf += "   ELSE COALESCE(SYOHN.SIRTAX, 0) "
        strSQLBuf += "   END EffectiveSirTax "
        ' Both branches emit the columns EffectiveTaxNoD, EffectiveTaxNo1 and EffectiveTaxNo2, so
        ' the reader code below works whichever branch ran; only how the values are derived
        ' differs.
        If mobjcommDB.MultipleTax = 1 Then
            'V20.1.2 No Tax Z16R01(25)
            strSQLBuf += " , CASE "
            ' The value falls back in this order, taking the first nonzero: product TAXNO_D, then
            ' department TAXNO_D, then department TAXNO, and otherwise 1. For example, product 0,
            ' department TAXNO_D 0 and department TAXNO 3 gives 3, while all three 0 or null gives
            ' 1. CASE takes the first WHEN that matches, so the uncoalesced BUMON values in the
            ' THEN parts are reached only after earlier tests showed them nonzero, and the result
            ' is never null.
            strSQLBuf += "   WHEN COALESCE(SYOHN.TAXNO_D, 0) = 0 AND COALESCE(BUMON.TAXNO_D, 0) = 0 AND COALESCE(BUMON.TAXNO, 0) = 0 THEN 1 "
            strSQLBuf += "   WHEN COALESCE(SYOHN.TAXNO_D, 0) = 0 AND COALESCE(BUMON.TAXNO_D, 0) = 0 THEN BUMON.TAXNO "
            strSQLBuf += "   WHEN COALESCE(SYOHN.TAXNO_D, 0) = 0 THEN BUMON.TAXNO_D "
            strSQLBuf += "   ELSE SYOHN.TAXNO_D "
            strSQLBuf += "   END EffectiveTaxNoD "
            'V20.1.2 No Tax Z16R01(25)
            strSQLBuf += " , CASE "
            ' The value is product TAXNO if nonzero, else department TAXNO if nonzero, else 1. For
            ' example, product 0 and department 2 gives 2, and both 0 or null gives 1.
            strSQLBuf += "   WHEN COALESCE(SYOHN.TAXNO, 0) = 0 AND COALESCE(BUMON.TAXNO, 0) = 0 THEN 1 "
            strSQLBuf += "   WHEN COALESCE(SYOHN.TAXNO, 0) = 0 THEN BUMON.TAXNO "
            strSQLBuf += "   ELSE SYOHN.TAXNO "
            strSQLBuf += "   END EffectiveTaxNo1 "
            'V20.1.2 No Tax Z16R01(02)
            strSQLBuf += " , CASE "
            ' Unlike the two columns above, there is no default of 1. The value is product TAXNO2
            ' if nonzero, otherwise the department's TAXNO2, which becomes 0 when null or when the
            ' product has no department.
            strSQLBuf += "   WHEN COALESCE(SYOHN.TAXNO2, 0) = 0 THEN COALESCE(BUMON.TAXNO2, 0) "
            strSQLBuf += "   ELSE SYOHN.TAXNO2 "
            strSQLBuf += "   END EffectiveTaxNo2 "
        Else
            ' Without multiple tax, the product's own tax numbers are ignored. EffectiveTaxNoD and
            ' EffectiveTaxNo1 both come from the department's TAXNO, 0 if missing, and
            ' EffectiveTaxNo2 is fixed at 0.
            strSQLBuf += " , COALESCE(BUMON.TAXNO, 0) AS EffectiveTaxNoD "
            strSQLBuf += " , COALESCE(BUMON.TAXNO, 0) AS EffectiveTaxNo1 "
            strSQLBuf += " , 0 AS EffectiveTaxNo2 " ' <- V20.1.2 No Tax Z16R01(02)
        End If
        strSQLBuf += " FROM SYOHN "
        ' The LEFT JOIN keeps products whose department code has no BUMON row in the same company.
        ' For those products every BUMON column is null, which the COALESCE calls above turn into
        ' 0.
        strSQLBuf += "      LEFT JOIN BUMON ON (BUMON.KAISYA = SYOHN.KAISYA AND BUMON.CD = SYOHN.BUMON) "
        strSQLBuf += " WHERE "
        ' The filter values are concatenated straight into the SQL text. mintKaisya, mintTenpo and
        ' mintMix must therefore hold their intended values before this method is called.
        strSQLBuf += "       SYOHN.KAISYA  = " & mintKaisya  '会社
        strSQLBuf += "   AND SYOHN.TENPO   = " & mintTenpo   '店NO
        '  V19.08（V19.10 broken） 同時MIX切り替え
        strSQLBuf += "   AND SYOHN.MIX     = " & mintMix
        ' ORDER BY 1 sorts by the first selected column, the product code with null read as 0, so
        ' mudtSYOHN is filled in ascending code order.
        strSQLBuf += " ORDER BY 1 "

        ' The rows are read from drdMate only when this call returns True; on False the array is
        ' left untouched.
        blnRtn = fncSQL_Read_Exec(strSQLBuf)
        If blnRtn = True Then
            With drdMate
                While .Read
                    ' ReDim Preserve grows the array by one element per row while keeping earlier
                    ' rows. With 3 rows, i runs 0, 1, 2 and the final upper bound is 2. Each
                    ' resize copies the whole array, so the cost rises with the square of the row
                    ' count.
                    ReDim Preserve mudtSYOHN(i)

                    ' Positional reads from here to KDATE rely on the column order of the SELECT
                    ' above. Each field's declared type decides the implicit conversion of the
                    ' reader value.
                    mudtSYOHN(i).mlngCD = .Item(0)                                         '１   コード
                    mudtSYOHN(i).mlngSCD = .Item(1)                                         '２   サブコード
                    mudtSYOHN(i).mstrNM = .Item(2)                                         '３   名称漢字
                    mudtSYOHN(i).mstrKANA = .Item(3)                                         '４   名称カナ
                    mudtSYOHN(i).mstrKIKAKU = .Item(4)                                         '５   規格
                    mudtSYOHN(i).mintBUMON = .Item(5)                                         '６   部門コード
                    mudtSYOHN(i).mintMAKER = .Item(6)                                         '７   メーカー　　　　　　
                    mudtSYOHN(i).mintCLASS = .Item(7)                                         '８   クラス
                    mudtSYOHN(i).mintREPOT = .Item(8)                                         '９   レポート分類
                    mudtSYOHN(i).mstrHINBAN = .Item(9)                                         '１０　品番
                    mudtSYOHN(i).mstrCOLOR = .Item(10)                                        '１１　色　　　　　　　　　　　
                    mudtSYOHN(i).mstrSSIZE = .Item(11)                                        '１２　サイズ　　　　　　　　　
                    ' NVL returned a single space for a null colour or size, and these two fields
                    ' turn it back into an empty string. The other text fields, such as NM, KANA
                    ' and KIKAKU, keep the space.
                    If mudtSYOHN(i).mstrCOLOR = " " Then mudtSYOHN(i).mstrCOLOR = ""      '色はスペースなら文字無い
                    If mudtSYOHN(i).mstrSSIZE = " " Then mudtSYOHN(i).mstrSSIZE = ""      'サイズはスペースなら文字無い
                    mudtSYOHN(i).mintURITAX = .Item(12)                                        '１３　売上消費税　　　　　　　
                    mudtSYOHN(i).mintSIRTAX = .Item(13)                                        '１４　仕入消費税　　　　　　　
                    mudtSYOHN(i).mintITAK = .Item(14)                                        '１５　委託区分　　　　　　　　
                    mudtSYOHN(i).mintSETKUB = .Item(15)                                        '１６　特売設定区分　　　　　　
                    mudtSYOHN(i).mintNKUBN1 = .Item(16)                                        '１７　値入区分１　　　　　　　
                    mudtSYOHN(i).mintNKUBN2 = .Item(17)                                        '１８　値入区分２　　　　　　　
                    mudtSYOHN(i).mintPBAISU = .Item(18)                                        '１９　パック倍数　　　　　　　
                    mudtSYOHN(i).mintMIX = .Item(19)                                        '２０　価格一括パック区分　　　
                    mudtSYOHN(i).mintTANABAN = .Item(20)                                        '２１　棚番　　　　　　　　　　
                    mudtSYOHN(i).mlngTANTO = .Item(21)                                        '２１　担当者コード　　　　　　
                    mudtSYOHN(i).mintSYUKYU = .Item(22)                                        '２２　出庫区分　　　　　　　　
                    mudtSYOHN(i).mdecDOSUU = .Item(23)                                        '２３　数量単位　　　　　　　　
                    mudtSYOHN(i).mdecYOURYOU = .Item(24)                                        '２４　容量　　　　　　　　　　
                    mudtSYOHN(i).mdecIRISUU = .Item(25)                                        '２５　入数　　　　　　　　　　
                    mudtSYOHN(i).mintTANI = .Item(26)                                        '２６　単位　　　　　　　　　　
                    mudtSYOHN(i).mdecTEIKA = .Item(27)                                        '２７　定価　　　　　　　　　　
                    mudtSYOHN(i).mdecIDKIN = .Item(28)                                        '２８　移動金額　　　　　　　　
                    mudtSYOHN(i).mintSIIRE = .Item(29)                                        '２９　主仕入先　　　　　　　　
                    mudtSYOHN(i).mdecUKINS = .Item(30)                                        '３０　通常売上数　　　　　　　
                    mudtSYOHN(i).mdecUKIN = .Item(31)                                        '３１　通常売上金額　　　　　　
                    mudtSYOHN(i).mdecDKINS = .Item(32)                                        '３２　通常売上返品数　　　　　
                    mudtSYOHN(i).mdecDKIN = .Item(33)                                        '３３　通常売上返品金額　　　　
                    ' Unlike their neighbours, TUKINS and TDKINS are read at indexes held in the
                    ' constants C_売上取引 and C_仕入取引. The columns they receive therefore depend on
                    ' those constants' values, not on the order of the SELECT.
                    mudtSYOHN(i).mdecTUKINS = .Item(C_売上取引)                      '３０　通常売上数　　　　　　　
                    mudtSYOHN(i).mdecTUKIN = .Item(35)                                        '３１　通常売上金額　　　　　　
                    mudtSYOHN(i).mdecTDKINS = .Item(C_仕入取引)                      '３２　通常売上返品数　　　　　
                    mudtSYOHN(i).mdecTDKIN = .Item(37)                                        '３３　通常売上返品金額　　　　

                    mudtSYOHN(i).mintSIIRE1 = .Item(38)                                        '３４　副１仕入先　　　　　　　
                    mudtSYOHN(i).mdecUKINS1 = .Item(39)                                        '３５　副１通常売上数　　　　　
                    mudtSYOHN(i).mdecUKIN1 = .Item(40)                                        '３６　副１通常売上金額　　　　
                    mudtSYOHN(i).mdecDKINS1 = .Item(41)                                        '３７　副１通常売上数　　　　　
                    mudtSYOHN(i).mdecDKIN1 = .Item(42)                                        '３８　副１通常売上金額　　　　
                    mudtSYOHN(i).mintSIIRE2 = .Item(43)                                        '３９　副２仕入先　　　　　　　
                    mudtSYOHN(i).mdecUKINS2 = .Item(44)                                        '４０　副２通常売上数　　　　　
                    mudtSYOHN(i).mdecUKIN2 = .Item(45)                                        '４１　副２通常売上金額　　　　
                    mudtSYOHN(i).mdecDKINS2 = .Item(46)                                        '４０　副２通常売上数　　　　　
                    mudtSYOHN(i).mdecDKIN2 = .Item(47)                                        '４１　副２通常売上金額　　　　

                    mudtSYOHN(i).mdecKUKIN1 = .Item(48)                                        '４２　定価値入金額１　　　　　
                    mudtSYOHN(i).mdecKUKIN2 = .Item(49)                                        '４３　定価値入金額２　　　　　
                    mudtSYOHN(i).mdecKUKIN3 = .Item(50)                                        '４４　定価値入金額３　　　　　
                    mudtSYOHN(i).mintUDATE = .Item(51)                                        '４５　売上日付　　　　　　　　
                    mudtSYOHN(i).mintSSDATE = .Item(52)                                        '４６　一時売上日付　　　　　　
                    mudtSYOHN(i).mintESDATE = .Item(53)                                        '４７　一時売上終了日　　　　　
                    mudtSYOHN(i).mintCOLONO = .Item(54)                                        '４８　色ＮＯ　　　　　　　　　
                    mudtSYOHN(i).mintSIZENO = .Item(55)                                        '４９　サイズＮＯ　　　　　　　
                    mudtSYOHN(i).mintKISETU = .Item(56)                                        '４９　季節　　　　　　　　　　
                    mudtSYOHN(i).mintGENKA = .Item(57)                                        '５１　原価　　　　　　　　　　
                    mudtSYOHN(i).mintPRES = .Item(58)                                        '５２　在庫管理区分　　　　　　
                    mudtSYOHN(i).mintKIKAKCD1 = .Item(59)                                        '５３　基本規格コード１　　　　
                    mudtSYOHN(i).mintKIKAKCD2 = .Item(60)                                        '５４　基本規格コード２　　　　
                    mudtSYOHN(i).mintKIKAKCD3 = .Item(61)                                        '５５　基本規格コード３　　　　
                    mudtSYOHN(i).mintKIKAKCD4 = .Item(62)                                        '５５　基本規格コード４　　　　
                    mudtSYOHN(i).mintKIKAKCD5 = .Item(63)                                        '５５　基本規格コード５　　　　
                    mudtSYOHN(i).mintKIKAKCD6 = .Item(64)                                        '５５　基本規格コード６　　　　
                    mudtSYOHN(i).mintHINKUBN1 = .Item(65)                                        '５５　品区分１
                    mudtSYOHN(i).mintHINKUBN2 = .Item(66)                                        '５５　品区分２

                    mudtSYOHN(i).mdecZKOSU = .Item(67)                                        '６５　酒税個数　　　　　　　　
                    mudtSYOHN(i).mdecZDKEI = .Item(68)                                        '６５　酒税出庫計　　　　　　　
                    mudtSYOHN(i).mdecZUKEI = .Item(69)                                        '６５　酒税売上計　　　　　　　
                    mudtSYOHN(i).mstrOPEN1 = .Item(70)                                        '６６　拡張項目入力１　　　　　

                    mudtSYOHN(i).mintKINKYU = .Item(71)                                        '６５　緊急区分

                    ' KDATE is the last positional column, index 72. Every column after it is read
                    ' by alias, so adding a column later in the SELECT does not shift these
                    ' indexes.
                    mudtSYOHN(i).mintKDATE = .Item(72)                                        '７２　企画終了日

                    ' .Item with a string looks up the alias given in the SELECT, so a misspelled
                    ' or missing alias fails at run time on the first row read.
                    mudtSYOHN(i).mdecHUkin1 = .Item("HUKIN1")                                       '副区分名称

                    mudtSYOHN(i).mdecHUkin1S = .Item("HUKIN1S")                                      '副区分数量名称

                    mudtSYOHN(i).mdecHUkin2 = .Item("HUKIN2")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin2S = .Item("HUKIN2S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin3 = .Item("HUKIN3")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin3S = .Item("HUKIN3S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin4 = .Item("HUKIN4")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin4S = .Item("HUKIN4S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin5 = .Item("HUKIN5")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin5S = .Item("HUKIN5S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin6 = .Item("HUKIN6")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin6S = .Item("HUKIN6S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin7 = .Item("HUKIN7")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin7S = .Item("HUKIN7S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin8 = .Item("HUKIN8")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin8S = .Item("HUKIN8S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin9 = .Item("HUKIN9")                                       '副区分名称
                    mudtSYOHN(i).mdecHUkin9S = .Item("HUKIN9S")                                      '副区分数量名称
                    mudtSYOHN(i).mdecHUkin10 = .Item("HUKIN10")                                      '副区分名称
                    mudtSYOHN(i).mdecHUkin10S = .Item("HUKIN10S")                                     '副区分数量名称

                    mudtSYOHN(i).mintHTDATE = .Item("HTDATE")                                      '発注停止期間
                    mudtSYOHN(i).mintSMDATE = .Item("SMDATE")                                      '係数,安全第係数
                    mudtSYOHN(i).mstrMEMO = .Item("MEMO")                                        'メモ
                    mudtSYOHN(i).mintNBRitu = .Item("NBRITU")                                       '値入率
                    mudtSYOHN(i).mintHMINSUU = .Item("HMINSUU")                                      '豆類最低数量
                    mudtSYOHN(i).mintHMAXSUU = .Item("HMAXSUU")                                      '豆類最大数量
                    mudtSYOHN(i).mstrGAZOU = .Item("GAZOU")                                        '画像パス
                    mudtSYOHN(i).mintHINBAN_N = .Item("HINBAN_N")                                     '品番数
                    mudtSYOHN(i).mintCOLOR_N = .Item("COLOR_N")                                      '色数
                    mudtSYOHN(i).mintHKOSU = .Item("HKOSU")                                        '表示個数
                    mudtSYOHN(i).mintHCDATE = .Item("HCDATE")                                      '発注中止日
                    mudtSYOHN(i).mintBHDATE = .Item("BHDATE")                                      '物流発注停止日
                    mudtSYOHN(i).mintMENKUBN = .Item("MENKUBN")                                     '免責区分
                    mudtSYOHN(i).mintHIRYONO = .Item("HIRYONO")
                    mudtSYOHN(i).mintGEKIBUTU = .Item("GEKIBUTU")
                    mudtSYOHN(i).mdecYUKIN = .Item("YUKIN")
                    mudtSYOHN(i).mdecYUKINS = .Item("YUKINS")
                    mudtSYOHN(i).mdecKIUKIN = .Item("KIUKIN")
                    mudtSYOHN(i).mdecKIUKINS = .Item("KIUKINS")
                    mudtSYOHN(i).mintTANABAN2 = .Item("TANABAN2")
                    mudtSYOHN(i).mintTANABAN3 = .Item("TANABAN3")
                    mudtSYOHN(i).mlngOYACD = .Item("OYACD")
                    mudtSYOHN(i).mintMKUBN = .Item("MKUBN")
                    mudtSYOHN(i).mintFPOINT = .Item("FPOINT")
                    mudtSYOHN(i).mstrMemo2 = .Item("MEMO2")                                        'メモ2
                    mudtSYOHN(i).mstrMemo3 = .Item("MEMO3")                                        'メモ3
                    ' These are the raw product tax numbers, 0 when null; the resolved values
                    ' follow below.
                    mudtSYOHN(i).mintTAXNO_D = .Item("TAXNO_D")
                    mudtSYOHN(i).mintTAXNO = .Item("TAXNO")
                    mudtSYOHN(i).mintTAXNO2 = .Item("TAXNO2")
                    mudtSYOHN(i).mdecUKINS_K2 = .Item("UKINS_K2")   '消費税計(軽)
                    mudtSYOHN(i).mdecUKIN_K2 = .Item("UKIN_K2")   '消費税額(軽)
                    mudtSYOHN(i).mdecUKINS1_K2 = .Item("UKINS1_K2")  '消費税計(標)
                    mudtSYOHN(i).mdecUKIN1_K2 = .Item("UKIN1_K2")  '消費税額(標)
                    mudtSYOHN(i).mdecUKINS2_K2 = .Item("UKINS2_K2")  '消費税計(内)
                    mudtSYOHN(i).mdecUKIN2_K2 = .Item("UKIN2_K2")  '消費税額(内)
                    ' These are the tax values resolved by the CASE expressions. They exist
                    ' whichever MultipleTax branch ran, and none can be null, because each CASE
                    ' outcome is either coalesced or reached only after its value tested nonzero.
                    mudtSYOHN(i).EffectiveUriTax = .Item("EffectiveUriTax") 'V19.10 Effective now the shows the correct value for (Mehrwertsteuer 8%, 13% oder wie immer)/アクティブな消費税率(何パーセントの消費税を表示するか)
                    mudtSYOHN(i).EffectiveSirTax = .Item("EffectiveSirTax") 'V19.10 Effective now the shows the correct value for (Mehrwertsteuer 8%, 13% oder wie immer)/アクティブな消費税率(何パーセントの消費税を表示するか)
                    mudtSYOHN(i).EffectiveTaxNoD = .Item("EffectiveTaxNoD") 'V19.10
                    mudtSYOHN(i).EffectiveTaxNo1 = .Item("EffectiveTaxNo1") 'V19.10
                    mudtSYOHN(i).EffectiveTaxNo2 = .Item("EffectiveTaxNo2") 'V20.1.2 No Tax Z16R01(02)
                    ' Moves to the next element; once the loop ends, i equals the number of rows
                    ' copied.
                    i = i + 1
                    blnRtn = True
                End While
            End With
        End If
        ' The reader is closed on both the success and failure paths whenever it exists, freeing
        ' it before the result is returned.
        If drdMate IsNot Nothing Then drdMate.Close()
        ' True means only that the query ran; it does not mean any row was found, and on zero rows
        ' the array still holds its earlier contents.
        Return blnRtn

    End Function

End Class
