' Builds and runs Oracle SQL against the SYOHN item table for one company (mintKaisya) and item
' code (mlngCd) held in class fields. sub店間コピー_SQL_1 only writes an INSERT ... SELECT into its
' ByRef argument, for the caller to execute; the statement copies one existing row of the item
' into store mintTenpo. Fnc在庫売価原価取得 reads one store's prices and attributes into mudtSYOHN(0) and
' overwrites mintTenpo with the store it found. The two Fnc格下格上適用_UpDate overloads then rewrite
' the prices of the row keyed by mintKaisya, mintTenpo and mlngCd, so calling the read first
' points the update at the store it found. Every value is concatenated into the SQL text rather
' than passed as a parameter.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Imports clsCommDB.clsCommDB
Imports clsSSYOHN.clsSSYOHN
Imports cls共通処理.cls共通処理

Partial Public Class mclsSYOHN
    ''' <summary>
    ''' Produces the statement text only and executes nothing. Most columns are copied unchanged
    ''' from the source row, while the store, the date and time stamps, the stock totals and KINKYU
    ''' are replaced with values from class fields, constants or the clock.
    ''' </summary>
    Public Sub sub店間コピー_SQL_1(ByRef strSQL As String)

        ' Reset first because strSQL is ByRef and may arrive holding an earlier statement; every
        ' line below appends to it.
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
        ' 2012/02/06 緊急配信対応
        strSQL = strSQL & " ,KINKYU "
        strSQL = strSQL & " ,KDATE "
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
        ' The SELECT list is matched to the INSERT column list purely by position. Any column
        ' added to or removed from one list must be added or removed at the same place in the
        ' other, or values land in the wrong columns or the statement fails on a count mismatch.
        strSQL = strSQL & " SELECT  "
        strSQL = strSQL & "  KAISYA  "
        strSQL = strSQL & " , " & mintTenpo             '// TENPO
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
        ' These six values fill UDATE, SETDATE, HENDATE, DELDATE, KOSDATE and KOSTIME in that
        ' order. The copy gets zeroed update and delete dates, today as an eight-digit yyyyMMdd
        ' number for its registration and write dates, and the current time as a six-digit HHmmss
        ' number.
        strSQL = strSQL & " , 0 "
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " , 0 "
        strSQL = strSQL & " , 0 "
        strSQL = strSQL & " , " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & " , " & Format(Now, "HHmmss")
        ' TNMTNO and PGMID are carried over from the source row rather than set for this copy.
        strSQL = strSQL & " ,TNMTNO  "
        strSQL = strSQL & " ,PGMID   "
        ' SSDATE and ESDATE start at 0 in the new row.
        strSQL = strSQL & " , 0 "
        strSQL = strSQL & " , 0 "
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
        ' ZKOSU, ZDKEI, ZUKEI and OPEN1 are zeroed, so the new store's row starts with no stock
        ' count and no stock totals even when the source row has stock.
        strSQL = strSQL & " ,0       "
        strSQL = strSQL & " ,0       "
        strSQL = strSQL & " ,0       "
        strSQL = strSQL & " ,0       "
        strSQL = strSQL & " , " & mintKinkyu            '// KINKYU
        ' KDATE starts at 0, right after KINKYU is taken from mintKinkyu.
        strSQL = strSQL & " ,0       "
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
        strSQL = strSQL & " ,BHDATE "   '// BHディスカウント開始日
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
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & "  WHERE "
        strSQL = strSQL & "        KAISYA = " & mintKaisya
        If mintTenpo_S <> 0 Then
            strSQL = strSQL & "    AND TENPO  = " & mintTenpo_S     '// 呼び元で指定された場合以外抽出条件に入れない
        End If
        strSQL = strSQL & "    AND CD     = " & mlngCd
        ' When mintTenpo_S is 0, several stores can hold the same CD. ROWNUM = 1 limits the insert
        ' to one row, and because there is no ORDER BY, any one of those rows may be the source.
        ' If no row matches, the INSERT adds nothing and raises no error.
        strSQL = strSQL & "    AND ROWNUM = 1 "


    End Sub

    ''' <summary>
    ''' 店間・品番補充時に、先頭の在庫のある店舗のBaigaを取得
    ''' </summary>
    Public Function Fnc在庫売価原価取得() As Boolean

        Dim blnRtn As Boolean = True

        Dim strSQL As String = ""

        strSQL = " SELECT * FROM ( SELECT "
        ' NVL gives numeric columns 0 and text columns a single space when they are null. This
        ' also covers every SIIRE column when the outer join finds no supplier row, so none of the
        ' assignments below receives DBNull.
        strSQL = strSQL & "  NVL(A.ZKOSU, 0 ) AS ZKOSU "
        strSQL = strSQL & " ,NVL(A.UKIN , 0 ) AS UKIN  "
        strSQL = strSQL & " ,NVL(A.UKINS, 0 ) AS UKINS "
        strSQL = strSQL & " ,NVL(A.DKIN , 0 ) AS DKIN  "
        strSQL = strSQL & " ,NVL(A.DKINS, 0 ) AS DKINS "
        strSQL = strSQL & " ,NVL(A.TENPO, 0 ) AS TENPO "
        strSQL = strSQL & " ,NVL(A.BUMON, 0 ) AS BUMON "
        strSQL = strSQL & " ,NVL(A.SIIRE, 0 ) AS SIIRE "
        strSQL = strSQL & " ,NVL(A.MAKER, 0 ) AS MAKER "
        strSQL = strSQL & " ,NVL(A.HINBAN ,' ') AS HINBAN "
        strSQL = strSQL & " ,NVL(A.COLOR  ,' ') AS COLOR "
        strSQL = strSQL & " ,NVL(A.SSIZE  ,' ') AS SSIZE "
        strSQL = strSQL & " ,NVL(A.COLONO, 0 ) AS COLONO "
        strSQL = strSQL & " ,NVL(A.SIZENO, 0 ) AS SIZENO "
        strSQL = strSQL & " ,NVL(A.KISETU, 0 ) AS KISETU "
        strSQL = strSQL & " ,NVL(A.ITAK   ,0  ) AS ITAK "
        strSQL = strSQL & " ,NVL(A.SIRTAX ,0  ) AS SIRTAX "
        strSQL = strSQL & " ,NVL(B.SOUGAKU,0  ) AS SOUGAKU "
        strSQL = strSQL & " ,NVL(B.TAXKUBN,0  ) AS TAXKUBN "
        strSQL = strSQL & " ,NVL(B.CYOUAI ,0  ) AS CYOUAI "
        strSQL = strSQL & " FROM SYOHN A , SIIRE B "
        strSQL = strSQL & " WHERE "

        strSQL = strSQL & "       A.KAISYA = " & mintKaisya
        ' A positive mintTenpo pins the read to that store, whether or not it has stock. A value
        ' of 0 or less searches every store and keeps only rows with stock. Example: with
        ' mintTenpo = 0, store 1 at ZKOSU 0, store 3 at 5 and store 7 at 2, the query returns
        ' store 3, the lowest store number with stock.
        If mintTenpo > 0 Then
            strSQL = strSQL & "   AND A.TENPO  = " & mintTenpo
        Else
            strSQL = strSQL & "   AND A.ZKOSU  > 0 "
        End If
        strSQL = strSQL & "   AND A.CD     = " & mlngCd
        ' This Oracle (+) outer join is on company and supplier code. An item whose SIIRE code has
        ' no row in the SIIRE table is still returned, with SOUGAKU, TAXKUBN and CYOUAI coming
        ' back as 0.
        strSQL = strSQL & "   AND A.KAISYA  = B.KAISYA(+) "
        strSQL = strSQL & "   AND A.SIIRE   = B.CD(+) "
        ' ROWNUM = 1 outside the sorted query keeps the first store's row.
        strSQL = strSQL & "   ORDER BY A.TENPO ) WHERE ROWNUM = 1 "

        ' State is cleared only after the SQL text is built, because the WHERE clause above has to
        ' read mintTenpo before it is reset here.
        sub商品_Clear_All()
        mdecZKOSU = 0
        ' If no row is found, mintTenpo and mdecZKOSU both stay 0, and a later price update then
        ' uses 0 as the store in its WHERE clause.
        mintTenpo = 0

        ' fncSQL_Read_Exec leaves the open reader in drdMate. A False result skips the read
        ' entirely and becomes the function's return value.
        blnRtn = fncSQL_Read_Exec(strSQL)

        If Not blnRtn Then
            'エラー時
        Else
            'データ有
            With drdMate
                ' Only the first row is read, which is all the outer ROWNUM = 1 allows. When no
                ' row comes back the function still returns True, so a caller must check mintTenpo
                ' or mdecZKOSU to tell that nothing was found.
                If (.Read = True) Then

                    mdecZKOSU = .Item("ZKOSU")
                    ' mintTenpo now holds the store that was actually found, and Fnc格下格上適用_UpDate
                    ' uses it to choose the row it updates.
                    mintTenpo = .Item("TENPO")

                    mudtSYOHN(0).mdecUKIN = .Item("UKIN")
                    mudtSYOHN(0).mdecUKINS = .Item("UKINS")
                    mudtSYOHN(0).mdecDKIN = .Item("DKIN")
                    mudtSYOHN(0).mdecDKINS = .Item("DKINS")
                    mudtSYOHN(0).mintBUMON = .Item("BUMON")
                    mudtSYOHN(0).mintSIIRE = .Item("SIIRE")
                    mudtSYOHN(0).mintMAKER = .Item("MAKER")
                    mudtSYOHN(0).mstrHINBAN = .Item("HINBAN")
                    mudtSYOHN(0).mstrCOLOR = .Item("COLOR")
                    mudtSYOHN(0).mstrSSIZE = .Item("SSIZE")
                    mudtSYOHN(0).mintCOLONO = .Item("COLONO")
                    mudtSYOHN(0).mintSIZENO = .Item("SIZENO")
                    mudtSYOHN(0).mintKISETU = .Item("KISETU")
                    mudtSYOHN(0).mintITAK = .Item("ITAK")
                    mudtSYOHN(0).mintSIRTAX = .Item("SIRTAX")
                    ' The supplier table's SOUGAKU, TAXKUBN and CYOUAI are stored in the KIKAKCD1
                    ' to KIKAKCD3 slots of mudtSYOHN(0). Code that reads those slots after this
                    ' call gets supplier values, not the item's own KIKAKCD columns.
                    mudtSYOHN(0).mintKIKAKCD1 = .Item("SOUGAKU")
                    mudtSYOHN(0).mintKIKAKCD2 = .Item("TAXKUBN")
                    mudtSYOHN(0).mintKIKAKCD3 = .Item("CYOUAI")

                End If
            End With
        End If

        '接続クローズ
        If drdMate IsNot Nothing Then drdMate.Close()

        ' The reader was closed just above whenever one exists, on both the success and failure
        ' paths, so the reader is closed before the result is returned.
        Return blnRtn


    End Function

    ''' <summary>
    '''  格下/値上げ適用品_UpDate
    ''' </summary>
    Public Function Fnc格下格上適用_UpDate(ByVal decUKINS As Decimal, ByVal decUKIN As Decimal, ByVal decDKINS As Decimal, ByVal decDkin As Decimal, ByVal blnUKIN As Boolean, ByVal blnDkin As Boolean, ByVal decSDKIN As Decimal, ByVal decSDKINS As Decimal) As Boolean

        ' This initial True is always replaced by the write result at the end.
        Fnc格下格上適用_UpDate = True

        ' 値段更新
        Dim strSQL As String = ""
        strSQL = strSQL & " UPDATE SYOHN SET "
        ' The three stamps are written on every call, so a call with both flags False updates only
        ' HENDATE, KOSDATE and KOSTIME.
        strSQL = strSQL & "   HENDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSTIME = " & Format(Now, "HHmmss")
        ' The sale price pair is set only when blnUKIN is True. Each optional assignment can start
        ' with a comma because the SET list always begins with HENDATE.
        If blnUKIN = True Then
            strSQL = strSQL & "  ,UKINS  = " & decUKINS
            strSQL = strSQL & "  ,UKIN   = " & decUKIN
            ' ZUKEI is computed in the database from the row's current ZKOSU, not from a value
            ' held in this class. Example: decUKIN = 120 and ZKOSU = 5 gives ZUKEI = 600.
            strSQL = strSQL & "  ,ZUKEI   = " & decUKIN & " * ZKOSU "
        End If
        ' This block follows the same pattern for DKINS and DKIN with ZDKEI, and both blocks can
        ' apply in one statement.
        If blnDkin = True Then
            strSQL = strSQL & "  ,DKINS  = " & decDKINS
            strSQL = strSQL & "  ,DKIN   = " & decDkin
            strSQL = strSQL & "  ,ZDKEI   = " & decDkin & " * ZKOSU "
        End If
        ' The row is keyed by class fields, so mintKaisya, mintTenpo and mlngCd must already name
        ' the target, for example after Fnc在庫売価原価取得 has set mintTenpo to the store it found.
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND CD     = " & mlngCd

        ' The function returns whatever FncSQL_write_Exec_No reports for this statement.
        Fnc格下格上適用_UpDate = FncSQL_write_Exec_No(strSQL)

    End Function

    ' 2014.11.18 表一般単価自動更新対応 s -------------------------------------------
    ''' <summary>
    '''  格下/値上げ適用品_UpDate
    ''' </summary>
    Public Function Fnc格下格上適用_UpDate(ByVal decUKINS As Decimal, ByVal decUKIN As Decimal, ByVal decDKINS As Decimal, ByVal decDkin As Decimal, ByVal blnUKIN As Boolean, ByVal blnDkin As Boolean) As Boolean

        ' This overload builds the same UPDATE as the eight-argument one, with the same stamps,
        ' flags, ZKOSU-based totals and key fields, so the two statements must be kept in step
        ' when either changes.
        Fnc格下格上適用_UpDate = True

        ' 値段更新
        Dim strSQL As String = ""
        strSQL = strSQL & " UPDATE SYOHN SET "
        strSQL = strSQL & "   HENDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL = strSQL & "  ,KOSTIME = " & Format(Now, "HHmmss")
        ' With blnUKIN True, UKINS, UKIN and ZUKEI are written together, so the stored total
        ' always follows the new price at the current stock count.
        If blnUKIN = True Then
            strSQL = strSQL & "  ,UKINS  = " & decUKINS
            strSQL = strSQL & "  ,UKIN   = " & decUKIN
            strSQL = strSQL & "  ,ZUKEI   = " & decUKIN & " * ZKOSU "
        End If
        If blnDkin = True Then
            strSQL = strSQL & "  ,DKINS  = " & decDKINS
            strSQL = strSQL & "  ,DKIN   = " & decDkin
            strSQL = strSQL & "  ,ZDKEI   = " & decDkin & " * ZKOSU "
        End If
        strSQL = strSQL & " WHERE "
        strSQL = strSQL & "       KAISYA = " & mintKaisya
        strSQL = strSQL & "   AND TENPO  = " & mintTenpo
        strSQL = strSQL & "   AND CD     = " & mlngCd

        ' Overwrites the initial True with the write result, exactly as the other overload does.
        Fnc格下格上適用_UpDate = FncSQL_write_Exec_No(strSQL)

    End Function
    ' 2014.11.18 表一般単価自動更新対応 e -------------------------------------------

End Class
