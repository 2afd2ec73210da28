' Builds one SQL INSERT ... SELECT statement that copies a product row of the SYOHN table from a
' source store into a target store of the same company, and hands the text back through strSQL.
' The inserted column list and the SELECT list run in parallel, position by position. Most columns
' are copied from the source row as they stand; TENPO takes the target store number, and several
' date and counter columns are reset to 0 or to the current date and time. Class fields decide
' which row is read and which store receives it. After the text is built, the method calls
' Fnc商品変更履歴_処理(1), so that routine runs before the caller receives the statement.
Option Strict Off
Option Explicit On

Imports clsCommDB.clsKyotuDB
Imports cls共通処理.cls共通処理
Imports System
Imports clsCommDB
Imports clsSNAME

Partial Public Class mclsSYOHN


    '===============================================
    '  機能：商品店間コピー   SQL文作成
    '  返値：
    '  引数：strSQL            : 組み立てたSQL文
    '  備考：
    '===============================================
    Public Sub sub店間コピー_SQL(ByRef strSQL As String)
        ' One reading of the clock feeds SETDATE, KOSDATE and KOSTIME.
        Dim dtmNow As DateTime = Now

        ' strSQL is ByRef, so clearing it throws away whatever text the caller passed in, and the
        ' method always returns a statement built from scratch.
        strSQL = ""
        ' The INSERT column list and the SELECT list further down are matched by position, not by
        ' name. A column added, removed or moved here must change at the same position in the
        ' SELECT list, or values land in the wrong columns or the counts differ and the statement
        ' fails. Each fragment after this one starts with a space, so concatenation never joins
        ' two tokens together.
        strSQL = "" & strSQL & "INSERT INTO SYOHN ("
        strSQL = "" & strSQL & "  KAISYA  "
        ' TENPO is the one key column whose value is not copied; the SELECT puts the target store
        ' number in its place.
        strSQL = "" & strSQL & " ,TENPO   "
        strSQL = "" & strSQL & " ,CD      "
        strSQL = "" & strSQL & " ,SCD     "
        strSQL = "" & strSQL & " ,NM      "
        strSQL = "" & strSQL & " ,KANA    "
        strSQL = "" & strSQL & " ,KIKAKU  "
        strSQL = "" & strSQL & " ,BUMON   "
        strSQL = "" & strSQL & " ,MAKER   "
        strSQL = "" & strSQL & " ,CLASS   "
        strSQL = "" & strSQL & " ,REPOT   "
        strSQL = "" & strSQL & " ,HINBAN  "
        strSQL = "" & strSQL & " ,COLOR   "
        strSQL = "" & strSQL & " ,SSIZE   "
        strSQL = "" & strSQL & " ,URITAX  "
        strSQL = "" & strSQL & " ,SIRTAX  "
        strSQL = "" & strSQL & " ,ITAK    "
        strSQL = "" & strSQL & " ,SETKUB  "
        strSQL = "" & strSQL & " ,NKUBN1  "
        strSQL = "" & strSQL & " ,NKUBN2  "
        strSQL = "" & strSQL & " ,PBAISU  "
        strSQL = "" & strSQL & " ,MIX     "
        strSQL = "" & strSQL & " ,TANABAN "
        strSQL = "" & strSQL & " ,TANTO   "
        strSQL = "" & strSQL & " ,SYUKYU  "
        strSQL = "" & strSQL & " ,DOSUU   "
        strSQL = "" & strSQL & " ,YOURYOU "
        strSQL = "" & strSQL & " ,IRISUU  "
        strSQL = "" & strSQL & " ,TANI    "
        strSQL = "" & strSQL & " ,TEIKA   "
        strSQL = "" & strSQL & " ,IDKIN   "
        strSQL = "" & strSQL & " ,SIIRE   "
        strSQL = "" & strSQL & " ,UKINS   "
        strSQL = "" & strSQL & " ,UKIN    "
        strSQL = "" & strSQL & " ,DKINS   "
        strSQL = "" & strSQL & " ,DKIN    "
        strSQL = "" & strSQL & " ,TUKINS  "
        strSQL = "" & strSQL & " ,TUKIN   "
        strSQL = "" & strSQL & " ,TDKINS  "
        strSQL = "" & strSQL & " ,TDKIN   "
        strSQL = "" & strSQL & " ,SIIRE1  "
        strSQL = "" & strSQL & " ,UKINS1  "
        strSQL = "" & strSQL & " ,UKIN1   "
        strSQL = "" & strSQL & " ,DKINS1  "
        strSQL = "" & strSQL & " ,DKIN1   "
        strSQL = "" & strSQL & " ,SIIRE2  "
        strSQL = "" & strSQL & " ,UKINS2  "
        strSQL = "" & strSQL & " ,UKIN2   "
        strSQL = "" & strSQL & " ,DKINS2  "
        strSQL = "" & strSQL & " ,DKIN2   "
        strSQL = "" & strSQL & " ,KUKIN1  "
        strSQL = "" & strSQL & " ,KUKIN2  "
        strSQL = "" & strSQL & " ,KUKIN3  "
        ' UDATE through KOSTIME are not copied from the source row: the SELECT fills them with
        ' zeros or with the current date and time, so the new row starts with fresh dates.
        strSQL = "" & strSQL & " ,UDATE   "
        strSQL = "" & strSQL & " ,SETDATE "
        strSQL = "" & strSQL & " ,HENDATE "
        strSQL = "" & strSQL & " ,DELDATE "
        strSQL = "" & strSQL & " ,KOSDATE "
        strSQL = "" & strSQL & " ,KOSTIME "
        strSQL = "" & strSQL & " ,TNMTNO  "
        strSQL = "" & strSQL & " ,PGMID   "
        ' SSDATE and ESDATE are also reset to 0 in the SELECT rather than copied.
        strSQL = "" & strSQL & " ,SSDATE  "
        strSQL = "" & strSQL & " ,ESDATE  "
        strSQL = "" & strSQL & " ,COLONO  "
        strSQL = "" & strSQL & " ,SIZENO  "
        strSQL = "" & strSQL & " ,KISETU  "
        strSQL = "" & strSQL & " ,GENKA   "
        strSQL = "" & strSQL & " ,PRES    "
        strSQL = "" & strSQL & " ,KIKAKCD1"
        strSQL = "" & strSQL & " ,KIKAKCD2"
        strSQL = "" & strSQL & " ,KIKAKCD3"
        strSQL = "" & strSQL & " ,KIKAKCD4"
        strSQL = "" & strSQL & " ,KIKAKCD5"
        strSQL = "" & strSQL & " ,KIKAKCD6"
        strSQL = "" & strSQL & " ,HINKUBN1"
        strSQL = "" & strSQL & " ,HINKUBN2"
        ' ZKOSU, ZDKEI and ZUKEI are not carried over; the SELECT starts them at 0 for the new
        ' store's row.
        strSQL = "" & strSQL & " ,ZKOSU   "
        strSQL = "" & strSQL & " ,ZDKEI   "
        strSQL = "" & strSQL & " ,ZUKEI   "
        strSQL = "" & strSQL & " ,OPEN1   "
        strSQL = "" & strSQL & " ,KINKYU "
        strSQL = "" & strSQL & " ,KDATE "
        strSQL = "" & strSQL & " ,HUkin1    "
        strSQL = "" & strSQL & " ,HUkin1S   "
        strSQL = "" & strSQL & " ,HUkin2    "
        strSQL = "" & strSQL & " ,HUkin2S   "
        strSQL = "" & strSQL & " ,HUkin3    "
        strSQL = "" & strSQL & " ,HUkin3S   "
        strSQL = "" & strSQL & " ,HUkin4    "
        strSQL = "" & strSQL & " ,HUkin4S   "
        strSQL = "" & strSQL & " ,HUkin5    "
        strSQL = "" & strSQL & " ,HUkin5S   "
        strSQL = "" & strSQL & " ,HUkin6    "
        strSQL = "" & strSQL & " ,HUkin6S   "
        strSQL = "" & strSQL & " ,HUkin7    "
        strSQL = "" & strSQL & " ,HUkin7S   "
        strSQL = "" & strSQL & " ,HUkin8    "
        strSQL = "" & strSQL & " ,HUkin8S   "
        strSQL = "" & strSQL & " ,HUkin9    "
        strSQL = "" & strSQL & " ,HUkin9S   "
        strSQL = "" & strSQL & " ,HUkin10   "
        strSQL = "" & strSQL & " ,HUkin10S  "
        strSQL = "" & strSQL & " ,HTDATE "
        strSQL = "" & strSQL & " ,SMDATE "
        strSQL = "" & strSQL & " ,MEMO "
        strSQL = "" & strSQL & " ,NBRITU "
        strSQL = "" & strSQL & " ,HMINSUU "
        strSQL = "" & strSQL & " ,HMAXSUU "
        strSQL = "" & strSQL & " ,GAZOU "
        strSQL = "" & strSQL & " ,HINBAN_N"
        strSQL = "" & strSQL & " ,COLOR_N "
        strSQL = "" & strSQL & " ,HKOSU   "
        strSQL = "" & strSQL & " ,HCDATE "
        strSQL = "" & strSQL & " ,BHDATE "
        strSQL = "" & strSQL & " ,MENKUBN "
        strSQL = "" & strSQL & " ,HIRYONO "
        strSQL = "" & strSQL & " ,GEKIBUTU "
        strSQL = "" & strSQL & " ,YUKIN "
        strSQL = "" & strSQL & " ,YUKINS "
        strSQL = "" & strSQL & " ,KIUKIN "
        strSQL = "" & strSQL & " ,KIUKINS "
        strSQL = "" & strSQL & " ,TANABAN2 "
        strSQL = "" & strSQL & " ,TANABAN3 "
        strSQL = "" & strSQL & " ,OYACD "
        strSQL = "" & strSQL & " ,MKUBN "
        strSQL = "" & strSQL & " ,FPOINT "
        strSQL = "" & strSQL & " ,BUDUMI_P "
        strSQL = "" & strSQL & " ,BUDUMI_PKIN "
        strSQL = "" & strSQL & " ,BUDUMI_PKIN1 "
        strSQL = "" & strSQL & " ,BUDUMI_PKIN2 "
        strSQL = "" & strSQL & " ,BUDUMI_TPKIN "
        strSQL = "" & strSQL & " ,BUDUMI_KIN "
        strSQL = "" & strSQL & " ,SDKIN "
        strSQL = "" & strSQL & " ,SDKINS "
        strSQL = "" & strSQL & " ,SDKIN1 "
        strSQL = "" & strSQL & " ,SDKINS1 "
        strSQL = "" & strSQL & " ,SDKIN2 "
        strSQL = "" & strSQL & " ,SDKINS2 "
        strSQL = "" & strSQL & " ,TSDKIN "
        strSQL = "" & strSQL & " ,TSDKINS "
        strSQL = "" & strSQL & " ,BUDUMI_FLG "
        strSQL = "" & strSQL & " ,TAXNO_D "
        strSQL = "" & strSQL & " ,TAXNO "
        strSQL = "" & strSQL & " ,TAXNO2 "
        strSQL = "" & strSQL & " ,UKINS_K2 "
        strSQL = "" & strSQL & " ,UKIN_K2 "
        strSQL = "" & strSQL & " ,UKINS1_K2 "
        strSQL = "" & strSQL & " ,UKIN1_K2 "
        strSQL = "" & strSQL & " ,UKINS2_K2 "
        strSQL = "" & strSQL & " ,UKIN2_K2 "
        strSQL = "" & strSQL & " ,CROSSMALL "
        strSQL = "" & strSQL & " ) "

        ' The SELECT reads from the same SYOHN table the statement inserts into, so it yields one
        ' new row for each matching source row. If nothing matches, the INSERT adds no rows, and
        ' no error comes from that alone.
        strSQL = "" & strSQL & " SELECT  "
        ' KAISYA comes from the source row, which the WHERE clause restricts to mintKaisya, so the
        ' copy stays within the same company.
        strSQL = "" & strSQL & "  KAISYA  "
        ' mintTenpo is joined as bare text, not as a parameter or a quoted string, so its string
        ' form must be a valid numeric literal. For example, a value of 5 makes this item read ",
        ' 5", and 5 becomes TENPO of the new row.
        strSQL = "" & strSQL & " , " & mintTenpo
        strSQL = "" & strSQL & " ,CD      "
        strSQL = "" & strSQL & " ,SCD     "
        strSQL = "" & strSQL & " ,NM      "
        strSQL = "" & strSQL & " ,KANA    "
        strSQL = "" & strSQL & " ,KIKAKU  "
        strSQL = "" & strSQL & " ,BUMON   "
        strSQL = "" & strSQL & " ,MAKER   "
        strSQL = "" & strSQL & " ,CLASS   "
        strSQL = "" & strSQL & " ,REPOT   "
        strSQL = "" & strSQL & " ,HINBAN  "
        strSQL = "" & strSQL & " ,COLOR   "
        strSQL = "" & strSQL & " ,SSIZE   "
        strSQL = "" & strSQL & " ,URITAX  "
        strSQL = "" & strSQL & " ,SIRTAX  "
        strSQL = "" & strSQL & " ,ITAK    "
        strSQL = "" & strSQL & " ,SETKUB  "
        strSQL = "" & strSQL & " ,NKUBN1  "
        strSQL = "" & strSQL & " ,NKUBN2  "
        strSQL = "" & strSQL & " ,PBAISU  "
        strSQL = "" & strSQL & " ,MIX     "
        strSQL = "" & strSQL & " ,TANABAN "
        strSQL = "" & strSQL & " ,TANTO   "
        strSQL = "" & strSQL & " ,SYUKYU  "
        strSQL = "" & strSQL & " ,DOSUU   "
        strSQL = "" & strSQL & " ,YOURYOU "
        strSQL = "" & strSQL & " ,IRISUU  "
        strSQL = "" & strSQL & " ,TANI    "
        strSQL = "" & strSQL & " ,TEIKA   "
        strSQL = "" & strSQL & " ,IDKIN   "
        strSQL = "" & strSQL & " ,SIIRE   "
        strSQL = "" & strSQL & " ,UKINS   "
        strSQL = "" & strSQL & " ,UKIN    "
        strSQL = "" & strSQL & " ,DKINS   "
        strSQL = "" & strSQL & " ,DKIN    "
        strSQL = "" & strSQL & " ,TUKINS  "
        strSQL = "" & strSQL & " ,TUKIN   "
        strSQL = "" & strSQL & " ,TDKINS  "
        strSQL = "" & strSQL & " ,TDKIN   "
        strSQL = "" & strSQL & " ,SIIRE1  "
        strSQL = "" & strSQL & " ,UKINS1  "
        strSQL = "" & strSQL & " ,UKIN1   "
        strSQL = "" & strSQL & " ,DKINS1  "
        strSQL = "" & strSQL & " ,DKIN1   "
        strSQL = "" & strSQL & " ,SIIRE2  "
        strSQL = "" & strSQL & " ,UKINS2  "
        strSQL = "" & strSQL & " ,UKIN2   "
        strSQL = "" & strSQL & " ,DKINS2  "
        strSQL = "" & strSQL & " ,DKIN2   "
        strSQL = "" & strSQL & " ,KUKIN1  "
        strSQL = "" & strSQL & " ,KUKIN2  "
        strSQL = "" & strSQL & " ,KUKIN3  "
        ' UDATE, HENDATE and DELDATE get the literal 0, so the copied row carries none of the
        ' source row's update or delete dates.
        strSQL = "" & strSQL & " , 0 " 'UDATE
        ' Format with "yyyyMMdd" gives an eight-digit number in year, month, day order, inserted
        ' without quotes, so SETDATE receives a plain number in that layout.
        strSQL = "" & strSQL & " , " & Format(dtmNow, "yyyyMMdd") 'SETDATE
        strSQL = "" & strSQL & " , 0 " 'HENDATE
        strSQL = "" & strSQL & " , 0 " 'DELDATE
        ' KOSDATE and the KOSTIME value that follows use the 24-hour "HH" pattern, so 2:30:00 PM
        ' becomes 143000, and ordering by KOSDATE and then KOSTIME follows the clock.
        strSQL = "" & strSQL & " , " & Format(dtmNow, "yyyyMMdd") 'KOSDATE
        ' An unquoted value loses its leading zero, so 9:05:07 formats as 090507 and is stored as
        ' 90507.
        strSQL = "" & strSQL & " , " & Format(dtmNow, "HHmmss") 'KOSTIME
        ' TNMTNO and PGMID are copied from the source row as they stand; they are not set from the
        ' current session.
        strSQL = "" & strSQL & " ,TNMTNO  "
        strSQL = "" & strSQL & " ,PGMID   "
        ' SSDATE and ESDATE are filled with 0 here, in step with their positions in the column
        ' list.
        strSQL = "" & strSQL & " , 0 " 'SSDATE
        strSQL = "" & strSQL & " , 0 " 'ESDATE
        strSQL = "" & strSQL & " ,COLONO  "
        strSQL = "" & strSQL & " ,SIZENO  "
        strSQL = "" & strSQL & " ,KISETU  "
        strSQL = "" & strSQL & " ,GENKA   "
        strSQL = "" & strSQL & " ,PRES    "
        strSQL = "" & strSQL & " ,KIKAKCD1"
        strSQL = "" & strSQL & " ,KIKAKCD2"
        strSQL = "" & strSQL & " ,KIKAKCD3"
        strSQL = "" & strSQL & " ,KIKAKCD4"
        strSQL = "" & strSQL & " ,KIKAKCD5"
        strSQL = "" & strSQL & " ,KIKAKCD6"
        strSQL = "" & strSQL & " ,HINKUBN1"
        strSQL = "" & strSQL & " ,HINKUBN2"
        ' The three zeros fill ZKOSU, ZDKEI and ZUKEI, so the new store does not take over the
        ' source store's figures in these columns.
        strSQL = "" & strSQL & " ,0       " 'ZKOSU
        strSQL = "" & strSQL & " ,0       " 'ZDKEI
        strSQL = "" & strSQL & " ,0       " 'ZUKEI
        ' From OPEN1 through CROSSMALL every value is copied from the source row, in the same
        ' order as the column list.
        strSQL = "" & strSQL & " ,OPEN1   "
        strSQL = "" & strSQL & " ,KINKYU "
        strSQL = "" & strSQL & " ,KDATE "
        strSQL = "" & strSQL & " ,HUkin1    "
        strSQL = "" & strSQL & " ,HUkin1S   "
        strSQL = "" & strSQL & " ,HUkin2    "
        strSQL = "" & strSQL & " ,HUkin2S   "
        strSQL = "" & strSQL & " ,HUkin3    "
        strSQL = "" & strSQL & " ,HUkin3S   "
        strSQL = "" & strSQL & " ,HUkin4    "
        strSQL = "" & strSQL & " ,HUkin4S   "
        strSQL = "" & strSQL & " ,HUkin5    "
        strSQL = "" & strSQL & " ,HUkin5S   "
        strSQL = "" & strSQL & " ,HUkin6    "
        strSQL = "" & strSQL & " ,HUkin6S   "
        strSQL = "" & strSQL & " ,HUkin7    "
        strSQL = "" & strSQL & " ,HUkin7S   "
        strSQL = "" & strSQL & " ,HUkin8    "
        strSQL = "" & strSQL & " ,HUkin8S   "
        strSQL = "" & strSQL & " ,HUkin9    "
        strSQL = "" & strSQL & " ,HUkin9S   "
        strSQL = "" & strSQL & " ,HUkin10   "
        strSQL = "" & strSQL & " ,HUkin10S  "
        strSQL = "" & strSQL & " ,HTDATE "
        strSQL = "" & strSQL & " ,SMDATE "
        strSQL = "" & strSQL & " ,MEMO "
        strSQL = "" & strSQL & " ,NBRITU "
        strSQL = "" & strSQL & " ,HMINSUU "
        strSQL = "" & strSQL & " ,HMAXSUU "
        strSQL = "" & strSQL & " ,GAZOU "
        strSQL = "" & strSQL & " ,HINBAN_N"
        strSQL = "" & strSQL & " ,COLOR_N "
        strSQL = "" & strSQL & " ,HKOSU   "
        strSQL = "" & strSQL & " ,HCDATE "
        strSQL = "" & strSQL & " ,BHDATE "
        strSQL = "" & strSQL & " ,MENKUBN "
        strSQL = "" & strSQL & " ,HIRYONO "
        strSQL = "" & strSQL & " ,GEKIBUTU "
        strSQL = "" & strSQL & " ,YUKIN "
        strSQL = "" & strSQL & " ,YUKINS "
        strSQL = "" & strSQL & " ,KIUKIN "
        strSQL = "" & strSQL & " ,KIUKINS "
        strSQL = "" & strSQL & " ,TANABAN2 "
        strSQL = "" & strSQL & " ,TANABAN3 "
        strSQL = "" & strSQL & " ,OYACD "
        strSQL = "" & strSQL & " ,MKUBN "
        strSQL = "" & strSQL & " ,FPOINT "
        strSQL = "" & strSQL & " ,BUDUMI_P "
        strSQL = "" & strSQL & " ,BUDUMI_PKIN "
        strSQL = "" & strSQL & " ,BUDUMI_PKIN1 "
        strSQL = "" & strSQL & " ,BUDUMI_PKIN2 "
        strSQL = "" & strSQL & " ,BUDUMI_TPKIN "
        strSQL = "" & strSQL & " ,BUDUMI_KIN "
        strSQL = "" & strSQL & " ,SDKIN "
        strSQL = "" & strSQL & " ,SDKINS "
        strSQL = "" & strSQL & " ,SDKIN1 "
        strSQL = "" & strSQL & " ,SDKINS1 "
        strSQL = "" & strSQL & " ,SDKIN2 "
        strSQL = "" & strSQL & " ,SDKINS2 "
        strSQL = "" & strSQL & " ,TSDKIN "
        strSQL = "" & strSQL & " ,TSDKINS "
        strSQL = "" & strSQL & " ,BUDUMI_FLG "
        strSQL = "" & strSQL & " ,TAXNO_D "
        strSQL = "" & strSQL & " ,TAXNO "
        strSQL = "" & strSQL & " ,TAXNO2 "
        strSQL = "" & strSQL & " ,UKINS_K2 "
        strSQL = "" & strSQL & " ,UKIN_K2 "
        strSQL = "" & strSQL & " ,UKINS1_K2 "
        strSQL = "" & strSQL & " ,UKIN1_K2 "
        strSQL = "" & strSQL & " ,UKINS2_K2 "
        strSQL = "" & strSQL & " ,UKIN2_K2 "
        ' CROSSMALL is the last item in both lists. A column appended at the end must follow it in
        ' both places, with a leading comma.
        strSQL = "" & strSQL & " ,CROSSMALL "


        ' Inserting into and selecting from the same table means the new row differs from the
        ' source only in TENPO and in the columns reset above.
        strSQL = "" & strSQL & " FROM SYOHN "


        ' The three conditions pick the source row. mintKaisya, mintTenpo_S and mlngCd are class
        ' fields, read at the moment of the call and joined unquoted like mintTenpo, so their
        ' values then decide which row is copied.
        strSQL = "" & strSQL & "  WHERE "
        strSQL = "" & strSQL & "        KAISYA = " & mintKaisya
        ' mintTenpo_S names the source store, while mintTenpo in the SELECT names the target. For
        ' example, with source store 3, target store 5, company 1 and code 4901, the clause reads
        ' KAISYA = 1 AND TENPO = 3 AND CD = 4901, and the new row gets TENPO 5. If both fields
        ' hold the same value, the row is copied onto its own store.
        strSQL = "" & strSQL & "    AND TENPO  = " & mintTenpo_S
        ' The statement is complete after this line. Fnc商品変更履歴_処理 is then called with 1 before the
        ' method returns, so whatever it does happens before the caller gets strSQL back.
        strSQL = "" & strSQL & "    AND CD     = " & mlngCd


        'SYOHN_HENKO_RIREKI書込み
        Call Fnc商品変更履歴_処理(1)

    End Sub


End Class
