Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Imports clsCommDB

Partial Public Class mclsSYOHN

#Region "■在庫数・在庫金額・在庫売価金額を反映"
    '********************************************************************************
    '*  処理概要         :   商品SYOHNテーブルを設定
    '*  引数            :   DataRow Row（設定するデータ）
    '*  戻り値           :   True - OK, False - NG
    '*
    '*  機能説明          :   Row("FLAG") = True  -> 在庫数・在庫金額・在庫売価金額を更新
    '*                       Row("FLAG") = False -> 同一商品を複写して店舗に新規登録
    '*
    '*  備考             :
    '*
    '*  作成日/作成者       :   2020/12/22
    '*
    '********************************************************************************
    Public Function Fnc商品在庫_設定(ByVal Row As DataRow) As Boolean

        Dim strSQL As String
        Dim flgSTATUS As Boolean
        Dim curZDKEI As Decimal
        Dim curZKOSU As Decimal
        Dim curZUKEI As Decimal
        Dim intTENPO_WK As Integer
        Dim lngMODOSIBAN_WK As Long

        ' The result starts as True. It becomes False only when the UPDATE fails, or when the
        ' INSERT branch's statement or its follow-up call fails.
        Fnc商品在庫_設定 = True

        ' Under Option Strict Off, each Row value is converted implicitly. A DBNull or non-numeric
        ' TENPO, CD or FLAG throws here, and nothing in this method catches it, so the exception
        ' reaches the caller.
        intTENPO_WK = Row.Item("TENPO")
        lngMODOSIBAN_WK = Row.Item("CD")
        ' FLAG picks the branch. True overwrites the totals of a row that already exists for this
        ' store. False builds that store's row by copying another store's row for the same
        ' product.
        flgSTATUS = Row.Item("FLAG")


        ' Both branches use all three totals. The UPDATE writes them over the existing row, and
        ' the INSERT puts them into the new row in place of the source row's values.
        curZKOSU = Row.Item("ZKOSU")
        curZDKEI = Row.Item("ZDKEI")
        curZUKEI = Row.Item("ZUKEI")

        ' Only the INSERT branch records the key in mudtSYOHN(0) and runs Fnc送信商品ファイル処理. The
        ' UPDATE branch returns straight after the write.
        If flgSTATUS = True Then
            ' The row is found by company, store and code. Numbers are inlined as unquoted text,
            ' so the database treats them as numbers, not strings.
            strSQL = " UPDATE SYOHN SET  "
            strSQL = strSQL & "  ZKOSU  = " & curZKOSU
            strSQL = strSQL & " ,ZDKEI  = " & curZDKEI
            strSQL = strSQL & " ,ZUKEI  = " & curZUKEI
            ' KOSDATE is eight digits year-month-day. KOSTIME is six digits HHmmss, so 14:30:00
            ' becomes 143000. Being unquoted, a time before 10:00 loses its leading zero.
            strSQL = strSQL & " ,KOSDATE = " & Format(Now, "yyyyMMdd")
            strSQL = strSQL & " ,KOSTIME = " & Format(Now, "HHmmss")
            strSQL = strSQL & " WHERE "
            strSQL = strSQL & "       KAISYA = " & mintKaisya
            strSQL = strSQL & "   AND TENPO  = " & intTENPO_WK
            strSQL = strSQL & "   AND CD     = " & lngMODOSIBAN_WK

            ' On failure the method returns False at once, and the row keeps its previous totals.
            If FncSQL_write_Exec_No(strSQL) = False Then
                Fnc商品在庫_設定 = False
                Exit Function
            End If
        Else
            ' This is an INSERT ... SELECT, so no row values travel through the client. The
            ' database copies the chosen source row and swaps in the literals written below. The
            ' column list and the select list pair up by position only, so every entry added or
            ' removed in one list must go at the same place in the other. Any table column left
            ' out of both lists takes the database default for that column.
            strSQL = ""
            strSQL = strSQL & "INSERT INTO SYOHN ("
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
            strSQL = strSQL & " ,OPEN1   "
            strSQL = strSQL & " ,KINKYU  "
            ' KINKYU and KDATE are listed here. In the select list, KINKYU is replaced by a
            ' constant while KDATE is copied.
            strSQL = strSQL & " ,KDATE  "

            ' The HUkin1 to HUkin10 pairs, each a value and its S companion, are copied unchanged
            ' from the source row.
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

            strSQL = strSQL & " ,TAXNO_D "
            strSQL = strSQL & " ,TAXNO "
            strSQL = strSQL & " ,TAXNO2 "

            strSQL = strSQL & " ,UKINS_K2 "
            strSQL = strSQL & " ,UKIN_K2 "

            strSQL = strSQL & " ,UKINS1_K2 "
            strSQL = strSQL & " ,UKIN1_K2 "

            strSQL = strSQL & " ,UKINS2_K2 "
            strSQL = strSQL & " ,UKIN2_K2 "
            strSQL = strSQL & " ) "

            ' Most select items name the source column, so the new row inherits them. Only the
            ' store, the dates, TNMTNO, PGMID, the three totals and KINKYU get new values.
            strSQL = strSQL & " SELECT  "
            strSQL = strSQL & "  KAISYA  "
            ' The target store from Row replaces the source row's TENPO. Because the WHERE clause
            ' does not filter by store, this literal is the only thing that places the copy in a
            ' store.
            strSQL = strSQL & " ," & intTENPO_WK & " AS TENPO "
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
            ' UDATE, HENDATE, DELDATE, SSDATE and ESDATE restart at 0 in the new row. SETDATE and
            ' KOSDATE take today's date.
            strSQL = strSQL & " , 0 AS UDATE   "
            strSQL = strSQL & " ," & Format(Now, "yyyyMMdd") & " AS SETDATE "
            strSQL = strSQL & " ,0 AS HENDATE "
            strSQL = strSQL & " ,0 AS DELDATE "
            strSQL = strSQL & " ," & Format(Now, "yyyyMMdd") & " AS KOSDATE "
            strSQL = strSQL & " ," & Format(Now, "HHmmss") & " AS KOSTIME "
            ' TNMTNO and PGMID come from mudtSYOHN(0), not from the source row, so the copy
            ' records whoever made it. Any single quote in PGMID is doubled inside the quoted
            ' literal, so ab'c is written as 'ab''c' and stays text.
            strSQL = strSQL & " ," & mudtSYOHN(0).mintTNMTNO & " AS TNMTNO  "
            strSQL = strSQL & " ,'" & Replace(mudtSYOHN(0).mstrPGMID, "'", "''") & "' AS PGMID "
            strSQL = strSQL & " ,0 AS SSDATE  "
            strSQL = strSQL & " ,0 AS ESDATE  "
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
            ' The totals come from Row, the same values the UPDATE branch would have written, so a
            ' new row starts with stock already set.
            strSQL = strSQL & " ," & curZKOSU & " AS ZKOSU "
            strSQL = strSQL & " ," & curZDKEI & " AS ZDKEI "
            strSQL = strSQL & " ," & curZUKEI & " AS ZUKEI "
            strSQL = strSQL & " ,OPEN1"
            ' KINKYU is always set to 5 in the copy, whatever the source row held.
            strSQL = strSQL & " ,5 AS KINKYU"
            strSQL = strSQL & " ,KDATE"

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

            strSQL = strSQL & " ,TAXNO_D "
            strSQL = strSQL & " ,TAXNO "
            strSQL = strSQL & " ,TAXNO2 "

            strSQL = strSQL & " ,UKINS_K2 "
            strSQL = strSQL & " ,UKIN_K2 "

            strSQL = strSQL & " ,UKINS1_K2 "
            strSQL = strSQL & " ,UKIN1_K2 "

            strSQL = strSQL & " ,UKINS2_K2 "
            strSQL = strSQL & " ,UKIN2_K2 "

            ' The source row is chosen by company and code only, so any store holding the product
            ' can serve as source. DELDATE = 0 skips rows whose DELDATE is set.
            strSQL = strSQL & " FROM SYOHN "
            strSQL = strSQL & "  WHERE "
            strSQL = strSQL & "        KAISYA = " & mintKaisya
            strSQL = strSQL & "    AND CD = " & lngMODOSIBAN_WK
            ' ROWNUM = 1 stops the copy at the first row that passes the other conditions. Without
            ' it, one new row would be inserted per store holding the product. There is no ORDER
            ' BY, so which store supplies the row is not fixed. If no undeleted row exists, the
            ' INSERT adds nothing.
            strSQL = strSQL & "    AND ROWNUM = 1 "
            strSQL = strSQL & "    AND DELDATE = 0 "

            ' After the insert, the new row's key is written into mudtSYOHN(0) before
            ' Fnc送信商品ファイル処理(1) runs. That call's result becomes this method's result.
            If FncSQL_write_Exec_No(strSQL) = True Then
                mudtSYOHN(0).mintKAISYA = mintKaisya
                mudtSYOHN(0).mintTENPO = intTENPO_WK
                mudtSYOHN(0).mlngCD = lngMODOSIBAN_WK
                Fnc商品在庫_設定 = Fnc送信商品ファイル処理(1)
            Else
                Fnc商品在庫_設定 = False
            End If
        End If

    End Function
#End Region
#Region "■商品速報在庫取得"
    '********************************************************************************
    '*  処理概要         :   商品速報在庫取得
    '*  引数            :   ref  dtbTable      - 出力用DatTableオブジェクト
    '*                  :       blnTenpo_Str_Flag - 店条件を文字列で指定する/しない
    '*                  :       blnZaiko       - 在庫= 0の処理する/しない
    '*                  :       strTENPO       - Where条件
    '*                  :       intTENPO_S     - 店         （開始）
    '*                  :       intTENPO_E     - 店         （終了）
    '*                  :       intBUNRI_S     - 分類全体   （開始）
    '*                  :       intBUNRI_E     - 分類全体   （終了）
    '*                  :       intBUMON_S     - 部門       （開始）
    '*                  :       intBUMON_E     - 部門       （終了）
    '*                  :       intSIIRE_S     - 仕入先     （開始）
    '*                  :       intSIIRE_E     - 仕入先     （終了）
    '*                  :       intMAKER_S     - メーカー   （開始）
    '*                  :       intMAKER_E     - メーカー   （終了）
    '*                  :       lngSYOHN_S     - 商品       （開始）
    '*                  :       lngSYOHN_E     - 商品       （終了）
    '*  戻り値           :   True - OK, False - NG
    '*
    '*  機能説明          :
    '*  備考             :
    '*
    '*  作成日/作成者       :   2020/12/22
    '*
    '********************************************************************************
    Public Function Fnc商品速報在庫取得(ByRef dtbTable As DataTable, _
                                 ByVal blnTenpo_Str_Flag As Boolean, _
                                 ByVal blnZaiko As Boolean, _
                                 ByVal strTENPO As String, _
                                 ByVal intTENPO_S As Integer, _
                                 ByVal intTENPO_E As Integer, _
                                 ByVal intBUNRI_S As Integer, _
                                 ByVal intBUNRI_E As Integer, _
                                 ByVal intBUMON_S As Integer, _
                                 ByVal intBUMON_E As Integer, _
                                 ByVal intSIIRE_S As Integer, _
                                 ByVal intSIIRE_E As Integer, _
                                 ByVal intMAKER_S As Integer, _
                                 ByVal intMAKER_E As Integer, _
                                 ByVal lngSYOHN_S As Long, _
                                 ByVal lngSYOHN_E As Long) As Boolean

        ' The result stays True unless the query throws. The catch block is the only place that
        ' sets False.
        Fnc商品速報在庫取得 = True

        Dim strSQL_WK As String
        strSQL_WK = ""
        ' NVL turns nulls into 0, so the loaded table never holds DBNull in these columns. BUNRI
        ' comes from the outer-joined BUMON table, so a product whose department has no BUMON row
        ' shows BUNRI 0.
        strSQL_WK = strSQL_WK & " SELECT "
        strSQL_WK = strSQL_WK & "   NVL(A.TENPO  ,0 ) AS TENPO "
        strSQL_WK = strSQL_WK & "  ,NVL(A.CD     ,0 ) AS CD "
        strSQL_WK = strSQL_WK & "  ,NVL(A.NM     ,0 ) AS NM "
        strSQL_WK = strSQL_WK & "  ,NVL(A.ZKOSU  ,0 ) AS ZKOSU "

        strSQL_WK = strSQL_WK & "  ,NVL(B.GRUP   ,0 ) AS BUNRI "
        strSQL_WK = strSQL_WK & "  ,NVL(A.BUMON  ,0 ) AS BUMON "
        strSQL_WK = strSQL_WK & "  ,NVL(A.MAKER  ,0 ) AS MAKER "

        ' The (+) marks are Oracle outer-join syntax. Every SYOHN row of the company is kept even
        ' when BUMON has no matching department row.
        strSQL_WK = strSQL_WK & " FROM SYOHN A , BUMON B  "
        strSQL_WK = strSQL_WK & "  WHERE A.KAISYA = " & mintKaisya
        strSQL_WK = strSQL_WK & "    AND A.KAISYA = B.KAISYA(+)"
        strSQL_WK = strSQL_WK & "    AND A.BUMON  = B.CD(+)"

        ' When the flag is set, strTENPO is appended right after "A.TENPO", so it must begin with
        ' its own operator, such as "IN (1,2,3)" or "= 5". The numeric store range is then
        ' ignored.
        If blnTenpo_Str_Flag = True Then
            strSQL_WK = strSQL_WK & " AND A.TENPO " & strTENPO
        Else
            ' Each filter follows the same pattern. The exact pair 0 and that column's top value
            ' adds no condition, equal ends add "=", and anything else adds an inclusive BETWEEN.
            ' For example, stores 10 and 20 give "AND A.TENPO BETWEEN 10 AND 20", while 0 and
            ' 99998 still add a BETWEEN.
            If intTENPO_S = 0 And intTENPO_E = 99999 Then
            ElseIf intTENPO_S = intTENPO_E Then
                strSQL_WK = strSQL_WK & " AND A.TENPO = " & intTENPO_S
            Else
                strSQL_WK = strSQL_WK & " AND A.TENPO BETWEEN " & intTENPO_S & " AND " & intTENPO_E
            End If
        End If

        ' This filters on B.GRUP. A product with no BUMON match has a null GRUP and fails both =
        ' and BETWEEN, so such products appear only when the group range is left at 0 to 9999.
        If intBUNRI_S = 0 And intBUNRI_E = 9999 Then
        ElseIf intBUNRI_S = intBUNRI_E Then
            strSQL_WK = strSQL_WK & " AND B.GRUP = " & intBUNRI_S
        Else
            strSQL_WK = strSQL_WK & " AND B.GRUP  BETWEEN " & intBUNRI_S & " AND " & intBUNRI_E
        End If

        If intBUMON_S = 0 And intBUMON_E = 9999 Then
        ElseIf intBUMON_S = intBUMON_E Then
            strSQL_WK = strSQL_WK & " AND A.BUMON = " & intBUMON_S
        Else
            strSQL_WK = strSQL_WK & " AND A.BUMON BETWEEN " & intBUMON_S & " AND " & intBUMON_E
        End If

        ' SIIRE can narrow the rows even though it is not among the selected columns.
        If intSIIRE_S = 0 And intSIIRE_E = 999999 Then
        ElseIf intSIIRE_S = intSIIRE_E Then
            strSQL_WK = strSQL_WK & " AND A.SIIRE = " & intSIIRE_S
        Else
            strSQL_WK = strSQL_WK & " AND A.SIIRE BETWEEN " & intSIIRE_S & " AND " & intSIIRE_E
        End If

        If intMAKER_S = 0 And intMAKER_E = 999999999 Then
        ElseIf intMAKER_S = intMAKER_E Then
            strSQL_WK = strSQL_WK & " AND A.MAKER = " & intMAKER_S
        Else
            strSQL_WK = strSQL_WK & " AND A.MAKER BETWEEN " & intMAKER_S & " AND " & intMAKER_E
        End If

        ' The top value 9999999999999 is too large for Integer and is compared as a Long. Only the
        ' exact pair 0 and 9999999999999 skips the code filter.
        If lngSYOHN_S = 0 And lngSYOHN_E = 9999999999999 Then
        ElseIf lngSYOHN_S = lngSYOHN_E Then
            strSQL_WK = strSQL_WK & " AND A.CD    = " & lngSYOHN_S
        Else
            strSQL_WK = strSQL_WK & " AND A.CD    BETWEEN " & lngSYOHN_S & " AND " & lngSYOHN_E
        End If

        ' With blnZaiko False, rows with zero stock are dropped. A null ZKOSU also fails "<> 0",
        ' so those rows are dropped too, even though the select list would have shown them as 0.
        If blnZaiko = False Then
            strSQL_WK = strSQL_WK & "  AND A.ZKOSU <>  0 "
        End If

        ' The sort is by select-list position: CD first, then TENPO. Reordering the select list
        ' changes the sort.
        strSQL_WK = strSQL_WK & " ORDER BY 2 , 1 "

        ' The table is emptied before the query, so if the query throws the caller gets an empty
        ' table along with False.
        dtbTable.Clear()

        Try
            ' The command, connection and reader are class fields shared with this class's other
            ' methods. Each call overwrites the command text.
            With mcmdMate
                .CommandText = strSQL_WK
                .Connection = mcnnMate
            End With

            drdMate = mcmdMate.ExecuteReader
            dtbTable.Clear()
            ' Because the table was just cleared, OverwriteChanges finds no existing rows to
            ' merge, and every result row is added as new. Load also creates any columns the table
            ' does not have yet, named after the aliases above.
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)
            Fnc商品速報在庫取得 = True

        Catch ex As Exception
            ' Only the program id and the SQL text are passed to the log. The exception itself is
            ' not rethrown, so the caller sees only False.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL_WK, Nothing)
            Fnc商品速報在庫取得 = False
        End Try

        ' The reader is closed after the Try block, whether the load succeeded or failed. The
        ' IsNot Nothing test covers the case where no reader was ever assigned.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then drdMate.Close()

    End Function
#End Region
#Region "■商品速報在庫取得"
    '********************************************************************************
    '*  処理概要         :   商品速報在庫取得（クラス条件付き）
    '*  引数            :   ref  dtbTable      - 出力用DatTableオブジェクト
    '*                  :       blnTenpo_Str_Flag - 店条件を文字列で指定する/しない
    '*                  :       blnZaiko       - 在庫= 0の処理する/しない
    '*                  :       strTENPO       - Where条件
    '*                  :       intTENPO_S     - 店         （開始）
    '*                  :       intTENPO_E     - 店         （終了）
    '*                  :       intBUNRI_S     - 分類全体   （開始）
    '*                  :       intBUNRI_E     - 分類全体   （終了）
    '*                  :       intBUMON_S     - 部門       （開始）
    '*                  :       intBUMON_E     - 部門       （終了）
    '*                  :       intSIIRE_S     - 仕入先     （開始）
    '*                  :       intSIIRE_E     - 仕入先     （終了）
    '*                  :       intMAKER_S     - メーカー   （開始）
    '*                  :       intMAKER_E     - メーカー   （終了）
    '*                  :       lngSYOHN_S     - 商品       （開始）
    '*                  :       lngSYOHN_E     - 商品       （終了）
    '*                  :       intClass_S     - クラス     （開始）
    '*                  :       intClass_E     - クラス     （終了）
    '*  戻り値           :   True - OK, False - NG
    '*
    '*  機能説明          :
    '*  備考             :
    '*
    '*  作成日/作成者       :   2020/12/22
    '*
    '********************************************************************************
    Public Function Fnc商品速報在庫取得_CLASS(ByRef dtbTable As DataTable, _
                                 ByVal blnTenpo_Str_Flag As Boolean, _
                                 ByVal blnZaiko As Boolean, _
                                 ByVal strTENPO As String, _
                                 ByVal intTENPO_S As Integer, _
                                 ByVal intTENPO_E As Integer, _
                                 ByVal intBUNRI_S As Integer, _
                                 ByVal intBUNRI_E As Integer, _
                                 ByVal intBUMON_S As Integer, _
                                 ByVal intBUMON_E As Integer, _
                                 ByVal intSIIRE_S As Integer, _
                                 ByVal intSIIRE_E As Integer, _
                                 ByVal intMAKER_S As Integer, _
                                 ByVal intMAKER_E As Integer, _
                                 ByVal lngSYOHN_S As Long, _
                                 ByVal lngSYOHN_E As Long, _
                                 ByVal intClass_S As Long, _
                                 ByVal intClass_E As Long) As Boolean

        ' This method repeats Fnc商品速報在庫取得 and adds a CLASS range filter. Any change to the shared
        ' query or filters has to be made in both methods to keep their results consistent.
        Fnc商品速報在庫取得_CLASS = True

        Dim strSQL_WK As String
        strSQL_WK = ""
        strSQL_WK = strSQL_WK & " SELECT "
        strSQL_WK = strSQL_WK & "   NVL(A.TENPO  ,0 ) AS TENPO "
        strSQL_WK = strSQL_WK & "  ,NVL(A.CD     ,0 ) AS CD "
        strSQL_WK = strSQL_WK & "  ,NVL(A.NM     ,0 ) AS NM "
        strSQL_WK = strSQL_WK & "  ,NVL(A.ZKOSU  ,0 ) AS ZKOSU "

        strSQL_WK = strSQL_WK & "  ,NVL(B.GRUP   ,0 ) AS BUNRI "
        strSQL_WK = strSQL_WK & "  ,NVL(A.BUMON  ,0 ) AS BUMON "
        strSQL_WK = strSQL_WK & "  ,NVL(A.MAKER  ,0 ) AS MAKER "

        strSQL_WK = strSQL_WK & " FROM SYOHN A , BUMON B  "
        strSQL_WK = strSQL_WK & "  WHERE A.KAISYA = " & mintKaisya
        strSQL_WK = strSQL_WK & "    AND A.KAISYA = B.KAISYA(+)"
        strSQL_WK = strSQL_WK & "    AND A.BUMON  = B.CD(+)"

        ' The store condition works exactly as in the method above: either raw text beginning with
        ' an operator, or the numeric range with its 0 to 99999 rule.
        If blnTenpo_Str_Flag = True Then
            strSQL_WK = strSQL_WK & " AND A.TENPO " & strTENPO
        Else
            If intTENPO_S = 0 And intTENPO_E = 99999 Then
            ElseIf intTENPO_S = intTENPO_E Then
                strSQL_WK = strSQL_WK & " AND A.TENPO = " & intTENPO_S
            Else
                strSQL_WK = strSQL_WK & " AND A.TENPO BETWEEN " & intTENPO_S & " AND " & intTENPO_E
            End If
        End If

        ' As above, a group filter drops products that have no BUMON match, because their GRUP is
        ' null.
        If intBUNRI_S = 0 And intBUNRI_E = 9999 Then
        ElseIf intBUNRI_S = intBUNRI_E Then
            strSQL_WK = strSQL_WK & " AND B.GRUP = " & intBUNRI_S
        Else
            strSQL_WK = strSQL_WK & " AND B.GRUP  BETWEEN " & intBUNRI_S & " AND " & intBUNRI_E
        End If

        If intBUMON_S = 0 And intBUMON_E = 9999 Then
        ElseIf intBUMON_S = intBUMON_E Then
            strSQL_WK = strSQL_WK & " AND A.BUMON = " & intBUMON_S
        Else
            strSQL_WK = strSQL_WK & " AND A.BUMON BETWEEN " & intBUMON_S & " AND " & intBUMON_E
        End If

        If intSIIRE_S = 0 And intSIIRE_E = 999999 Then
        ElseIf intSIIRE_S = intSIIRE_E Then
            strSQL_WK = strSQL_WK & " AND A.SIIRE = " & intSIIRE_S
        Else
            strSQL_WK = strSQL_WK & " AND A.SIIRE BETWEEN " & intSIIRE_S & " AND " & intSIIRE_E
        End If

        If intMAKER_S = 0 And intMAKER_E = 999999999 Then
        ElseIf intMAKER_S = intMAKER_E Then
            strSQL_WK = strSQL_WK & " AND A.MAKER = " & intMAKER_S
        Else
            strSQL_WK = strSQL_WK & " AND A.MAKER BETWEEN " & intMAKER_S & " AND " & intMAKER_E
        End If

        ' The product-code range uses the same exact 0 to 9999999999999 pair to mean no filter.
        If lngSYOHN_S = 0 And lngSYOHN_E = 9999999999999 Then
        ElseIf lngSYOHN_S = lngSYOHN_E Then
            strSQL_WK = strSQL_WK & " AND A.CD    = " & lngSYOHN_S
        Else
            strSQL_WK = strSQL_WK & " AND A.CD    BETWEEN " & lngSYOHN_S & " AND " & lngSYOHN_E
        End If

        ' Unlike the other filters, the class test uses >= rather than an exact match on the top
        ' value. So 0 with 9999 or with 12000 adds no condition, while 0 with 9998 adds "BETWEEN 0
        ' AND 9998". The class bounds are Long even though their names start with int.
        If intClass_S = 0 And intClass_E >= 9999 Then

        ElseIf intClass_S = intClass_E Then
            strSQL_WK = strSQL_WK & " AND A.CLASS = " & intClass_S
        Else
            strSQL_WK = strSQL_WK & " AND A.CLASS BETWEEN " & intClass_S & " AND " & intClass_E
        End If


        ' As in the method above, both zero and null stock are excluded when blnZaiko is False.
        If blnZaiko = False Then
            strSQL_WK = strSQL_WK & "  AND A.ZKOSU <>  0 "
        End If

        ' Rows are sorted by CD and then TENPO, by position in the select list.
        strSQL_WK = strSQL_WK & " ORDER BY 2 , 1 "

        dtbTable.Clear()

        Try
            With mcmdMate
                .CommandText = strSQL_WK
                .Connection = mcnnMate
            End With

            ' This reuses the shared command and reader, the same as Fnc商品速報在庫取得.
            drdMate = mcmdMate.ExecuteReader
            dtbTable.Clear()
            dtbTable.Load(drdMate, LoadOption.OverwriteChanges)
            Fnc商品速報在庫取得_CLASS = True

        Catch ex As Exception
            ' On failure the table stays empty, because it was cleared before the query.
            mobjcommDB.psbログ出力ERR(mstrPGMID, strSQL_WK, Nothing)
            Fnc商品速報在庫取得_CLASS = False
        End Try

        ' Closing the reader here lets the next call on the shared command open a new one.
        If drdMate IsNot Nothing AndAlso drdMate.IsClosed = False Then drdMate.Close()

    End Function
#End Region

#Region "変更履歴処理"

    '********************************************************************************
    '*  処理概要         :   商品変更履歴ファイルを設定
    '*  引数            :   ByVal  intType
    '*  戻り値           :   True - OK, False - NG
    '*
    '*  機能説明          :
    '*
    '*  備考             :
    '*
    '*  作成日/作成者       :   2020/12/22
    '*
    '********************************************************************************
    Public Function Fnc商品変更履歴_処理(ByVal intType As Integer) As Boolean

        ' True is also the result when the mode is 0 and no history is written.
        Fnc商品変更履歴_処理 = True
        ' The two check flags are copied onto mobjSYOHNPR before any history call, so the settings
        ' held by this object apply to that run.
        mobjSYOHNPR.mblnSyohnPR_HUkin_Chk = mblnSYOHNPR_Hukin_Chk       'false:桁違反ﾁｪｯｸ
        mobjSYOHNPR.mblnSyohnPR_DATE2_Chk = mblnSYOHNPR_Date2_Chk       'false:建値変更日０ﾁｪｯｸ

        ' A mode of 0 turns history off entirely. In that case even a nonzero intType writes
        ' nothing.
        If mintSyohnPR_Mode > 0 Then    ' 0：しない | 1:する
            ' An intType of 0 falls back to the configured mode, and any other value overrides it.
            ' For example, with mode 2, intType 0 runs Fnc商品変更履歴_Go(2) and intType 1 runs
            ' Fnc商品変更履歴_Go(1). sub店間コピー_SQL always passes 1.
            If intType = 0 Then
                Fnc商品変更履歴_処理 = Fnc商品変更履歴_Go(mintSyohnPR_Mode)
            Else
                Fnc商品変更履歴_処理 = Fnc商品変更履歴_Go(intType)
            End If
        End If

    End Function

#End Region

End Class
