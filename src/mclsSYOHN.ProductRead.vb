' Loads one product record for the company, store and product code held in the first element of
' mudtSYOHN, and writes the row's columns back into that same element. fnc商品_get builds an Oracle
' SELECT over SYOHN left-joined to BUMON, passes it to fncSQL_Read_Exec, then reads the shared
' reader drdMate, which it closes before returning. Alongside the raw columns it computes
' effective sales tax, purchase tax and tax-number values that fall back from the product to its
' department, and the tax-number rules change with mobjcommDB.MultipleTax. Callers must fill the
' key fields of mudtSYOHN(0) first, and a False result means either a failed query or no matching
' row.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client

Imports clsSSYOHN.mclsSSYOHN
Imports clsSNAME.mclsSNAME

Partial Public Class mclsSYOHN
	
#Region "商品レコード読込処理"
	''' <summary>
	''' Returns True only when the query ran and a row was found; in that case every selected column
	''' has been copied into mudtSYOHN(0). Returns False when fncSQL_Read_Exec reports failure or
	''' the reader yields no row, and mudtSYOHN(0) then keeps what it held before. The key fields
	''' KAISYA, TENPO and CD are never overwritten here.
	''' </summary>
	Public Function fnc商品_get() As Boolean
		
        Dim strSQL As String
		
        'パラメータ設定
        strSQL = ""
        strSQL = ""
        ' Every column is wrapped in NVL or COALESCE so that a NULL arrives as 0 for numbers or a
        ' single space for text. The assignments below copy reader values straight into typed
        ' fields, and a DBNull there would fail to convert.
        strSQL = strSQL & " SELECT "
        ' Columns up to KDATE have no alias and are read back by ordinal, starting at 0 with SCD.
        ' Inserting or removing a column anywhere in this first block shifts every later ordinal,
        ' and the read code must be changed to match.
        strSQL = strSQL & "  NVL(SYOHN.SCD        ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.NM         ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.KANA       ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKU     ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.BUMON      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.MAKER      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.CLASS      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.REPOT      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.HINBAN     ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.COLOR      ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.SSIZE      ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.URITAX     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SIRTAX     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.ITAK       ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SETKUB     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.NKUBN1     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.NKUBN2     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.PBAISU     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.MIX        ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TANABAN    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TANTO      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SYUKYU     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DOSUU      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.YOURYOU    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.IRISUU     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TANI       ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TEIKA      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.IDKIN      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SIIRE      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UKINS      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UKIN       ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DKINS      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DKIN       ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TUKINS     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TUKIN      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TDKINS     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.TDKIN      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SIIRE1     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UKINS1     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UKIN1      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DKINS1     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DKIN1      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SIIRE2     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UKINS2     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UKIN2      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DKINS2     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DKIN2      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KUKIN1     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KUKIN2     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KUKIN3     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.UDATE      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SSDATE     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.ESDATE     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SETDATE    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.HENDATE    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.DELDATE    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KOSDATE    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KOSTIME    ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.COLONO     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.SIZENO     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KISETU     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.GENKA      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.PRES       ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKCD1   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKCD2   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKCD3   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKCD4   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKCD5   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KIKAKCD6   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.HINKUBN1   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.HINKUBN2   ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.ZKOSU      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.ZDKEI      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.ZUKEI      ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.OPEN1      ,' ' ) "
        strSQL = strSQL & " ,NVL(SYOHN.KINKYU     ,0   ) "
        strSQL = strSQL & " ,NVL(SYOHN.KDATE     ,0   ) "
        ' From here on each column carries an alias and is read back by that name, so its position
        ' no longer matters to the reader code.
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN1    ,0   ) AS HUKIN1  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN1S   ,0   ) AS HUKIN1S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN2    ,0   ) AS HUKIN2  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN2S   ,0   ) AS HUKIN2S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN3    ,0   ) AS HUKIN3  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN3S   ,0   ) AS HUKIN3S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN4    ,0   ) AS HUKIN4  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN4S   ,0   ) AS HUKIN4S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN5    ,0   ) AS HUKIN5  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN5S   ,0   ) AS HUKIN5S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN6    ,0   ) AS HUKIN6  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN6S   ,0   ) AS HUKIN6S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN7    ,0   ) AS HUKIN7  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN7S   ,0   ) AS HUKIN7S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN8    ,0   ) AS HUKIN8  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN8S   ,0   ) AS HUKIN8S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN9    ,0   ) AS HUKIN9  "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN9S   ,0   ) AS HUKIN9S "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN10   ,0   ) AS HUKIN10 "
        strSQL = strSQL & " ,NVL(SYOHN.HUKIN10S  ,0   ) AS HUKIN10S"
        strSQL = strSQL & " ,NVL(SYOHN.HTDATE    ,0   ) AS HTDATE "
        strSQL = strSQL & " ,NVL(SYOHN.SMDATE    ,0   ) AS SMDATE "
        strSQL = strSQL & " ,NVL(SYOHN.MEMO     ,' ' ) AS MEMO "
        strSQL = strSQL & " ,NVL(SYOHN.NBRITU    ,0   ) AS NBRITU "
        strSQL = strSQL & " ,NVL(SYOHN.HMINSUU   ,0   ) AS HMINSUU "
        strSQL = strSQL & " ,NVL(SYOHN.HMAXSUU   ,0   ) AS HMAXSUU "
        strSQL = strSQL & " ,NVL(SYOHN.GAZOU     ,' ' ) AS GAZOU "
        strSQL = strSQL & " ,NVL(SYOHN.HINBAN_N  ,0   ) AS HINBAN_N "
        strSQL = strSQL & " ,NVL(SYOHN.COLOR_N   ,0   ) AS COLOR_N  "
        strSQL = strSQL & " ,NVL(SYOHN.HKOSU     ,0   ) AS HKOSU    "
        strSQL = strSQL & " ,NVL(SYOHN.HCDATE    ,0   ) AS HCDATE   "
        strSQL = strSQL & " ,NVL(SYOHN.BHDATE    ,0   ) AS BHDATE   "
        strSQL = strSQL & " ,NVL(SYOHN.MENKUBN   ,0   ) AS MENKUBN  "
        ' These fragments start with a comma and no leading space; the SQL stays valid only
        ' because each preceding fragment ends in a space.
        strSQL = strSQL & ",NVL(SYOHN.HIRYONO   ,0   ) AS HIRYONO "
        strSQL = strSQL & ",NVL(SYOHN.GEKIBUTU  ,0   ) AS GEKIBUTU "
        strSQL = strSQL & ",NVL(SYOHN.YUKIN     ,0   ) AS YUKIN "
        strSQL = strSQL & ",NVL(SYOHN.YUKINS    ,0   ) AS YUKINS "
        strSQL = strSQL & ",NVL(SYOHN.KIUKIN    ,0   ) AS KIUKIN "
        strSQL = strSQL & ",NVL(SYOHN.KIUKINS   ,0   ) AS KIUKINS "
        strSQL = strSQL & ",NVL(SYOHN.TANABAN2  ,0   ) AS TANABAN2 "
        strSQL = strSQL & ",NVL(SYOHN.TANABAN3  ,0   ) AS TANABAN3 "
        strSQL = strSQL & ",NVL(SYOHN.OYACD     ,0   ) AS OYACD "
        strSQL = strSQL & ",NVL(SYOHN.MKUBN     ,0   ) AS MKUBN "
        strSQL = strSQL & ",NVL(SYOHN.FPOINT     ,0   ) AS FPOINT "
        strSQL = strSQL & ",NVL(SYOHN.MEMO2     ,' '  ) AS MEMO2 "
        strSQL = strSQL & ",NVL(SYOHN.MEMO3     ,' '  ) AS MEMO3 "
        ' A two-argument COALESCE behaves like NVL here. The product's raw tax numbers are
        ' returned as stored (0 when NULL), separately from the effective values computed below.
        strSQL = strSQL & ",COALESCE(SYOHN.TAXNO_D, 0) AS TAXNO_D "
        strSQL = strSQL & ",COALESCE(SYOHN.TAXNO, 0) AS TAXNO "
        strSQL = strSQL & ",COALESCE(SYOHN.TAXNO2, 0) AS TAXNO2 "
        strSQL = strSQL & ",COALESCE(SYOHN.UKINS_K2, 0) AS UKINS_K2 "
        strSQL = strSQL & ",COALESCE(SYOHN.UKIN_K2, 0) AS UKIN_K2 "
        strSQL = strSQL & ",COALESCE(SYOHN.UKINS1_K2, 0) AS UKINS1_K2 "
        strSQL = strSQL & ",COALESCE(SYOHN.UKIN1_K2, 0) AS UKIN1_K2 "
        strSQL = strSQL & ",COALESCE(SYOHN.UKINS2_K2, 0) AS UKINS2_K2 "
        strSQL = strSQL & ",COALESCE(SYOHN.UKIN2_K2, 0) AS UKIN2_K2 "
        ' A product URITAX of 9 means the department's setting is used. For example, SYOHN.URITAX
        ' = 9 with BUMON.URITAX = 1 gives 1, while SYOHN.URITAX = 2 gives 2 whatever the
        ' department holds. With no matching department row, the LEFT JOIN leaves the BUMON
        ' columns NULL and a 9 resolves to 0.
        strSQL = strSQL & " , CASE "
        strSQL = strSQL & "   WHEN SYOHN.URITAX = 9 THEN COALESCE(BUMON.URITAX, 0) "
        strSQL = strSQL & "   ELSE COALESCE(SYOHN.URITAX, 0) "
        strSQL = strSQL & "   END EffectiveUriTax "
        ' The same rule applies to purchase tax: a SIRTAX of 9 defers to BUMON.SIRTAX, and any
        ' other value, including NULL turned into 0, is used as it is.
        strSQL = strSQL & " , CASE "
        strSQL = strSQL & "   WHEN SYOHN.SIRTAX = 9 THEN COALESCE(BUMON.SIRTAX, 0) "
        strSQL = strSQL & "   ELSE COALESCE(SYOHN.SIRTAX, 0) "
        strSQL = strSQL & "   END EffectiveSirTax "
        ' The effective tax numbers are resolved in two ways depending on mobjcommDB.MultipleTax.
        ' Only the value 1 enables the product-then-department fallback chain; any other value
        ' takes them from the department alone.
        If mobjcommDB.MultipleTax = 1 Then
                ' EffectiveTaxNoD walks a chain where 0 or NULL means unset: product TAXNO_D, then
                ' department TAXNO_D, then department TAXNO, and finally 1. For example, product
                ' 0, department TAXNO_D 0 and department TAXNO 3 give 3, and all three at 0 give
                ' 1. The WHEN order matters, because each later branch relies on the earlier ones
                ' having ruled out the zero cases, so its bare BUMON column is non-zero when
                ' reached.
                strSQL = strSQL & " , CASE "
                strSQL = strSQL & "   WHEN COALESCE(SYOHN.TAXNO_D, 0) = 0 AND COALESCE(BUMON.TAXNO_D, 0) = 0 AND COALESCE(BUMON.TAXNO, 0) = 0 THEN 1 "
                strSQL = strSQL & "   WHEN COALESCE(SYOHN.TAXNO_D, 0) = 0 AND COALESCE(BUMON.TAXNO_D, 0) = 0 THEN BUMON.TAXNO "
                strSQL = strSQL & "   WHEN COALESCE(SYOHN.TAXNO_D, 0) = 0 THEN BUMON.TAXNO_D "
                strSQL = strSQL & "   ELSE SYOHN.TAXNO_D "
                strSQL = strSQL & "   END EffectiveTaxNoD "
                ' EffectiveTaxNo1 uses the product TAXNO when non-zero, else the department TAXNO,
                ' else 1; for example, product 0 and department 2 give 2.
                strSQL = strSQL & " , CASE "
                strSQL = strSQL & "   WHEN COALESCE(SYOHN.TAXNO, 0) = 0 AND COALESCE(BUMON.TAXNO, 0) = 0 THEN 1 "
                strSQL = strSQL & "   WHEN COALESCE(SYOHN.TAXNO, 0) = 0 THEN BUMON.TAXNO "
                strSQL = strSQL & "   ELSE SYOHN.TAXNO "
                strSQL = strSQL & "   END EffectiveTaxNo1 "
                ' EffectiveTaxNo2 has no default of 1: it is the product TAXNO2 when non-zero,
                ' else the department TAXNO2, else 0.
                strSQL = strSQL & " , CASE "
                strSQL = strSQL & "   WHEN COALESCE(SYOHN.TAXNO2, 0) = 0 THEN COALESCE(BUMON.TAXNO2, 0) "
                strSQL = strSQL & "   ELSE SYOHN.TAXNO2 "
                strSQL = strSQL & "   END EffectiveTaxNo2 "
        Else
                ' Without multiple tax, EffectiveTaxNoD and EffectiveTaxNo1 both come from the
                ' department's TAXNO, ignoring the product's own tax numbers, and EffectiveTaxNo2
                ' is fixed at 0. A product without a department row gets 0 for all three. The
                ' aliases must match those of the other branch, because the reader looks them up
                ' by name.
                strSQL = strSQL & " , COALESCE(BUMON.TAXNO, 0) AS EffectiveTaxNoD "
                strSQL = strSQL & " , COALESCE(BUMON.TAXNO, 0) AS EffectiveTaxNo1 "
                strSQL = strSQL & " , 0 AS EffectiveTaxNo2 "
        End If
        strSQL = strSQL & ",COALESCE(SYOHN.CROSSMALL, 0) AS CROSSMALL "

        strSQL = strSQL & " FROM SYOHN "
        ' The LEFT JOIN keeps the product even when no department matches; the department is
        ' looked up by BUMON code within the same KAISYA.
        strSQL = strSQL & "      LEFT JOIN BUMON ON (BUMON.KAISYA = SYOHN.KAISYA AND BUMON.CD = SYOHN.BUMON) "
        strSQL = strSQL & " WHERE "
        ' The key values come from mudtSYOHN(0), which the caller fills before calling, and are
        ' concatenated into the SQL text rather than passed as parameters.
        strSQL = strSQL & "       SYOHN.KAISYA  = " & mudtSYOHN(0).mintKAISYA
        ' When mintSyohnTenpoLock is 0, a store condition is added only for TENPO values from 1 to
        ' 99998. A TENPO of 0 or less, or of 99999 or more, adds no store condition, so a row from
        ' any store with this code can match. When the lock is non-zero, only rows under TENPO 0
        ' are considered, whatever mudtSYOHN(0).mintTENPO holds.
        If mintSyohnTenpoLock = 0 Then
            If mudtSYOHN(0).mintTENPO > 0 And mudtSYOHN(0).mintTENPO < 99999 Then
                strSQL = strSQL & "   AND SYOHN.TENPO  = " & mudtSYOHN(0).mintTENPO
            End If
        Else
            strSQL = strSQL & "   AND SYOHN.TENPO  = 0 "
        End If
        ' The product code is matched on column CD, while the value read back into mlngSCD comes
        ' from column SCD.
        strSQL = strSQL & "   AND SYOHN.CD      = " & mudtSYOHN(0).mlngCD
        ' ROWNUM = 1 limits the result to at most one row. With no ORDER BY, which row is returned
        ' is not determined when several rows match, as can happen when no store condition was
        ' added.
        strSQL = strSQL & "   AND ROWNUM = 1 "
		
		' fncSQL_Read_Exec runs the query, and the code then reads drdMate directly. It therefore
		' depends on that shared member holding the reader for this statement once the call
		' returns True.
		fnc商品_get = fncSQL_Read_Exec(strSQL)
        If fnc商品_get = True Then
            With drdMate
                ' A False from Read means no product matched, and this is reported as a False
                ' result rather than as an error.
                If .Read = True Then
                    ' With Option Strict Off, each reader value, typed as Object, is converted
                    ' implicitly to the field's type. A value that cannot be converted throws an
                    ' exception instead of making the function return False.
                    mudtSYOHN(0).mlngSCD = .Item(0)                              'SCD：商品コード
                    mudtSYOHN(0).mstrNM = .Item(1)                               'NM：漢字名称
                    mudtSYOHN(0).mstrKANA = .Item(2)                             'KANA：半角カナ名称
                    mudtSYOHN(0).mstrKIKAKU = .Item(3)                           'KIKAKU：規格
                    mudtSYOHN(0).mintBUMON = .Item(4)                            'BUMON：部門コード
                    mudtSYOHN(0).mintMAKER = .Item(5)                            'MAKER：メーカーコード
                    mudtSYOHN(0).mintCLASS = .Item(6)                            'CLASS：クラスコード
                    mudtSYOHN(0).mintREPOT = .Item(7)                            'REPOT：レポートコード
                    mudtSYOHN(0).mstrHINBAN = .Item(8)                           'HINBAN：品番
                    mudtSYOHN(0).mstrCOLOR = .Item(9)                            'COLOR：カラーコード
                    mudtSYOHN(0).mstrSSIZE = .Item(10)                           'SSIZE：サイズコード
                    ' NVL turned a NULL colour or size into a single space, and these two fields
                    ' reset it to an empty string, so a stored single space also becomes empty.
                    ' Other text fields such as NM, KANA, HINBAN and MEMO keep the single space.
                    If mudtSYOHN(0).mstrCOLOR = " " Then
                        mudtSYOHN(0).mstrCOLOR = ""
                    End If
                    If mudtSYOHN(0).mstrSSIZE = " " Then
                        mudtSYOHN(0).mstrSSIZE = ""
                    End If
                    mudtSYOHN(0).mintURITAX = .Item(11)                          'URITAX：売上税区分
                    mudtSYOHN(0).mintSIRTAX = .Item(12)                          'SIRTAX：仕入税区分
                    mudtSYOHN(0).mintITAK = .Item(13)                            'ITAK：委託区分
                    mudtSYOHN(0).mintSETKUB = .Item(14)                          'SETKUB：セット区分
                    mudtSYOHN(0).mintNKUBN1 = .Item(15)                          'NKUBN1：値下区分
                    mudtSYOHN(0).mintNKUBN2 = .Item(16)                          'NKUBN2：値下率
                    mudtSYOHN(0).mintPBAISU = .Item(17)                          'PBAISU：ポイント倍数
                    mudtSYOHN(0).mintMIX = .Item(18)                             'MIX：メール転送区分
                    mudtSYOHN(0).mintTANABAN = .Item(19)                         'TANABAN：棚番
                    mudtSYOHN(0).mlngTANTO = .Item(20)                           'TANTO：担当者コード
                    mudtSYOHN(0).mintSYUKYU = .Item(21)                          'SYUKYU：終売予定区分
                    mudtSYOHN(0).mdecDOSUU = .Item(22)                           'DOSUU：与数
                    mudtSYOHN(0).mdecYOURYOU = .Item(23)                         'YOURYOU：容量
                    mudtSYOHN(0).mdecIRISUU = .Item(24)                          'IRISUU：入数
                    mudtSYOHN(0).mintTANI = .Item(25)                            'TANI：単位コード
                    mudtSYOHN(0).mdecTEIKA = .Item(26)                           'TEIKA：定価
                    mudtSYOHN(0).mdecIDKIN = .Item(27)                           'IDKIN：移動金額
                    mudtSYOHN(0).mintSIIRE = .Item(28)                           'SIIRE：主要仕入先コード
                    mudtSYOHN(0).mdecUKINS = .Item(29)                           'UKINS：売上_金_ch_在庫
                    mudtSYOHN(0).mdecUKIN = .Item(30)                            'UKIN：売上_金_ch
                    mudtSYOHN(0).mdecDKINS = .Item(31)                           'DKINS：売上_返_ch_在庫
                    mudtSYOHN(0).mdecDKIN = .Item(32)                            'DKIN：売上_返_ch
                    mudtSYOHN(0).mdecTUKINS = .Item(33)                          'TUKINS：取引_売上_金_ch_在庫
                    ' Unlike its neighbours, this read takes its ordinal from C_売上取引 rather than a
                    ' literal. TUKIN is column 34 in the SELECT, so the field lines up only while
                    ' that constant equals that position.
                    mudtSYOHN(0).mdecTUKIN = .Item(C_売上取引)                           'TUKIN：取引_売上_金_ch
                    mudtSYOHN(0).mdecTDKINS = .Item(35)                          'TDKINS：取引_売上_返_ch_在庫
                    ' This read uses the same pattern with C_仕入取引; TDKIN sits at ordinal 36 in the
                    ' SELECT.
                    mudtSYOHN(0).mdecTDKIN = .Item(C_仕入取引)                           'TDKIN：取引_売上_返_ch
                    mudtSYOHN(0).mintSIIRE1 = .Item(37)                          'SIIRE1：仕入先コード1
                    mudtSYOHN(0).mdecUKINS1 = .Item(38)                          'UKINS1：売上_金1_在庫
                    mudtSYOHN(0).mdecUKIN1 = .Item(39)                           'UKIN1：売上_金1
                    mudtSYOHN(0).mdecDKINS1 = .Item(40)                          'DKINS1：売上_返1_在庫
                    mudtSYOHN(0).mdecDKIN1 = .Item(41)                           'DKIN1：売上_返1
                    mudtSYOHN(0).mintSIIRE2 = .Item(42)                          'SIIRE2：仕入先コード2
                    mudtSYOHN(0).mdecUKINS2 = .Item(43)                          'UKINS2：売上_金2_在庫
                    mudtSYOHN(0).mdecUKIN2 = .Item(44)                           'UKIN2：売上_金2
                    mudtSYOHN(0).mdecDKINS2 = .Item(45)                          'DKINS2：売上_返2_在庫
                    mudtSYOHN(0).mdecDKIN2 = .Item(46)                           'DKIN2：売上_返2
                    mudtSYOHN(0).mdecKUKIN1 = .Item(47)                          'KUKIN1：繰越金1
                    mudtSYOHN(0).mdecKUKIN2 = .Item(48)                          'KUKIN2：繰越金2
                    mudtSYOHN(0).mdecKUKIN3 = .Item(49)                          'KUKIN3：繰越金3
                    mudtSYOHN(0).mintUDATE = .Item(50)                           'UDATE：更新日
                    mudtSYOHN(0).mintSSDATE = .Item(51)                          'SSDATE：初回仕入日
                    mudtSYOHN(0).mintESDATE = .Item(52)                          'ESDATE：最終仕入日
                    mudtSYOHN(0).mintSETDATE = .Item(53)                         'SETDATE：登録日
                    mudtSYOHN(0).mintHENDATE = .Item(54)                         'HENDATE：変更日
                    mudtSYOHN(0).mintDELDATE = .Item(55)                         'DELDATE：削除日
                    mudtSYOHN(0).mintKOSDATE = .Item(56)                         'KOSDATE：更新日
                    mudtSYOHN(0).mintKOSTIME = .Item(57)                         'KOSTIME：更新時間
                    mudtSYOHN(0).mintCOLONO = .Item(58)                          'COLONO：カラー連番
                    mudtSYOHN(0).mintSIZENO = .Item(59)                          'SIZENO：サイズ連番
                    mudtSYOHN(0).mintKISETU = .Item(60)                          '季節コード
                    mudtSYOHN(0).mintGENKA = .Item(61)                           '原価
                    mudtSYOHN(0).mintPRES = .Item(62)                            'PRES：前在庫数
                    mudtSYOHN(0).mintKIKAKCD1 = .Item(63)                        'KIKAKCD1：規格コード1
                    mudtSYOHN(0).mintKIKAKCD2 = .Item(64)                        'KIKAKCD2：規格コード2
                    mudtSYOHN(0).mintKIKAKCD3 = .Item(65)                        'KIKAKCD3：規格コード3
                    mudtSYOHN(0).mintKIKAKCD4 = .Item(66)                        'KIKAKCD4：規格コード4
                    mudtSYOHN(0).mintKIKAKCD5 = .Item(67)                        'KIKAKCD5：規格コード5
                    mudtSYOHN(0).mintKIKAKCD6 = .Item(68)                        'KIKAKCD6：規格コード6
                    mudtSYOHN(0).mintHINKUBN1 = .Item(69)                        'HINKUBN1：品区分１
                    mudtSYOHN(0).mintHINKUBN2 = .Item(70)                        'HINKUBN2：品区分２
                    mudtSYOHN(0).mdecZKOSU = .Item(71)                           'ZKOSU：前月個数
                    mudtSYOHN(0).mdecZDKEI = .Item(72)                           'ZDKEI：前月仕上高
                    mudtSYOHN(0).mdecZUKEI = .Item(73)                           'ZUKEI：前月売上高
                    mudtSYOHN(0).mstrOPEN1 = .Item(74)                           'OPEN1：商品フラグ
                    mudtSYOHN(0).mintKINKYU = .Item(75)                          '緊急性
                    mudtSYOHN(0).mintKDATE = .Item(76)                           '更新日
                    ' From here values are fetched by alias, matching the aliased columns of the
                    ' SELECT. A name that is missing from the SELECT throws at read time.
                    mudtSYOHN(0).mdecHUkin1 = .Item("HUKIN1")                     '在庫アップ金額1
                    mudtSYOHN(0).mdecHUkin1S = .Item("HUKIN1S")                   '在庫アップ上代金額1
                    mudtSYOHN(0).mdecHUkin2 = .Item("HUKIN2")                     '在庫アップ金額2
                    mudtSYOHN(0).mdecHUkin2S = .Item("HUKIN2S")                   '在庫アップ上代金額2
                    mudtSYOHN(0).mdecHUkin3 = .Item("HUKIN3")                     '在庫アップ金額3
                    mudtSYOHN(0).mdecHUkin3S = .Item("HUKIN3S")                   '在庫アップ上代金額3
                    mudtSYOHN(0).mdecHUkin4 = .Item("HUKIN4")                     '在庫アップ金額4
                    mudtSYOHN(0).mdecHUkin4S = .Item("HUKIN4S")                   '在庫アップ上代金額4
                    mudtSYOHN(0).mdecHUkin5 = .Item("HUKIN5")                     '在庫アップ金額5
                    mudtSYOHN(0).mdecHUkin5S = .Item("HUKIN5S")                   '在庫アップ上代金額5
                    mudtSYOHN(0).mdecHUkin6 = .Item("HUKIN6")                     '在庫アップ金額6
                    mudtSYOHN(0).mdecHUkin6S = .Item("HUKIN6S")                   '在庫アップ上代金額6
                    mudtSYOHN(0).mdecHUkin7 = .Item("HUKIN7")                     '在庫アップ金額7
                    mudtSYOHN(0).mdecHUkin7S = .Item("HUKIN7S")                   '在庫アップ上代金額7
                    mudtSYOHN(0).mdecHUkin8 = .Item("HUKIN8")                     '在庫アップ金額8
                    mudtSYOHN(0).mdecHUkin8S = .Item("HUKIN8S")                   '在庫アップ上代金額8
                    mudtSYOHN(0).mdecHUkin9 = .Item("HUKIN9")                     '在庫アップ金額9
                    mudtSYOHN(0).mdecHUkin9S = .Item("HUKIN9S")                   '在庫アップ上代金額9
                    mudtSYOHN(0).mdecHUkin10 = .Item("HUKIN10")                   '在庫アップ金額10
                    mudtSYOHN(0).mdecHUkin10S = .Item("HUKIN10S")                 '在庫アップ上代金額10
                    mudtSYOHN(0).mintHTDATE = .Item("HTDATE")                     '発注立ち上げ日
                    mudtSYOHN(0).mintSMDATE = .Item("SMDATE")                     '終売連動年月日
                    mudtSYOHN(0).mstrMEMO = .Item("MEMO")                         '終売メモ
                    mudtSYOHN(0).mintNBRitu = .Item("NBRITU")                     ' 新部率
                    mudtSYOHN(0).mintHMINSUU = .Item("HMINSUU")                   ' 標準発注数（最小）
                    mudtSYOHN(0).mintHMAXSUU = .Item("HMAXSUU")                   ' 標準発注数（最大）
                    mudtSYOHN(0).mstrGAZOU = .Item("GAZOU")                       ' 画像
                    mudtSYOHN(0).mintHINBAN_N = .Item("HINBAN_N")                 ' 標準品番連番
                    mudtSYOHN(0).mintCOLOR_N = .Item("COLOR_N")                   ' 標準色連番
                    mudtSYOHN(0).mintHKOSU = .Item("HKOSU")                       ' 標準発注数
                    mudtSYOHN(0).mintHCDATE = .Item("HCDATE")                     '発注変換_更新日
                    mudtSYOHN(0).mintBHDATE = .Item("BHDATE")                     '数量終了
                    mudtSYOHN(0).mintMENKUBN = .Item("MENKUBN")                     '面区分
                    mudtSYOHN(0).mintHIRYONO = .Item("HIRYONO")                     '日廃区分
                    mudtSYOHN(0).mintGEKIBUTU = .Item("GEKIBUTU")                     '劇物区分
                    mudtSYOHN(0).mdecYUKIN = .Item("YUKIN")                     '担当者手数
                    mudtSYOHN(0).mdecYUKINS = .Item("YUKINS")                     '担当者手数
                    mudtSYOHN(0).mdecKIUKIN = .Item("KIUKIN")                     'その他
                    mudtSYOHN(0).mdecKIUKINS = .Item("KIUKINS")                     'その他
                    mudtSYOHN(0).mintTANABAN2 = .Item("TANABAN2")
                    mudtSYOHN(0).mintTANABAN3 = .Item("TANABAN3")
                    mudtSYOHN(0).mlngOYACD = .Item("OYACD")
                    mudtSYOHN(0).mintMKUBN = .Item("MKUBN")
                    mudtSYOHN(0).mintFPOINT = .Item("FPOINT")
                    mudtSYOHN(0).mstrMemo2 = .Item("MEMO2")
                    mudtSYOHN(0).mstrMemo3 = .Item("MEMO3")
                    mudtSYOHN(0).mintTAXNO_D = .Item("TAXNO_D")
                    mudtSYOHN(0).mintTAXNO = .Item("TAXNO")
                    mudtSYOHN(0).mintTAXNO2 = .Item("TAXNO2")
                    mudtSYOHN(0).mdecUKINS_K2 = .Item("UKINS_K2")
                    mudtSYOHN(0).mdecUKIN_K2 = .Item("UKIN_K2")
                    mudtSYOHN(0).mdecUKINS1_K2 = .Item("UKINS1_K2")
                    mudtSYOHN(0).mdecUKIN1_K2 = .Item("UKIN1_K2")
                    mudtSYOHN(0).mdecUKINS2_K2 = .Item("UKINS2_K2")
                    mudtSYOHN(0).mdecUKIN2_K2 = .Item("UKIN2_K2")
                    ' The effective tax values come from the computed CASE or COALESCE columns,
                    ' not from the raw URITAX, SIRTAX and TAXNO fields read above. Both the stored
                    ' values and the resolved values end up in mudtSYOHN(0).
                    mudtSYOHN(0).EffectiveUriTax = .Item("EffectiveUriTax")
                    mudtSYOHN(0).EffectiveSirTax = .Item("EffectiveSirTax")
                    mudtSYOHN(0).EffectiveTaxNoD = .Item("EffectiveTaxNoD")
                    mudtSYOHN(0).EffectiveTaxNo1 = .Item("EffectiveTaxNo1")
                    mudtSYOHN(0).EffectiveTaxNo2 = .Item("EffectiveTaxNo2")
                    mudtSYOHN(0).mintCrossMall = .Item("CROSSMALL")
                    fnc商品_get = True
                Else
                    'データがなかった場合
                    fnc商品_get = False
                End If
            End With
        End If

        ' This runs whether or not a row was found, and also when fncSQL_Read_Exec returned False.
        ' The Nothing check skips the close when no reader exists.
        If drdMate IsNot Nothing Then drdMate.Close()

    End Function
	
#End Region
	
End Class
