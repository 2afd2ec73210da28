' Builds and runs Oracle SQL against the SYOHN table and its SSYOHN copy, and resets the class's
' in-memory SYOHN record. All SQL is built by string concatenation and scoped by the class field
' mintKaisya. The report-code methods update REPOT over ranges of selection values and stamp
' HENDATE, KOSDATE and KOSTIME with the current time. The check methods read the name for the code
' in mlngCd through the shared reader drdMate, leave it in mstrSyohn_Name, and then close the
' reader. Callers must set mintKaisya, mlngCd and, for the store-aware checks, mintTenpo and
' mintSyohnTenpoLock before calling.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client

Partial Public Class mclsSYOHN

	''' <summary>
	''' Writes into strSQL, without running it, an INSERT ... SELECT that copies matching SYOHN rows
	''' into SSYOHN for one maker and one part number across an inclusive store range.
	''' </summary>
	Private Sub sub商品_To_送信商品_SQL_F7036HT(ByRef strSQL As String, ByVal intTenpo_S As Integer, ByVal intTenpo_E As Integer, ByVal intMaker As Integer, ByVal strHinban As String)
		' The result comes back through the ByRef argument, so whatever the caller held in strSQL
		' is discarded first.
		strSQL = ""
		' The INSERT column list and the SELECT list below are matched by position, so a column
		' added or removed here must be changed at the same place in both lists.
		strSQL = strSQL & "INSERT INTO SSYOHN ("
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
        strSQL = strSQL & " ,DELFLAG "
        strSQL = strSQL & " ) "
		' Each SELECT column mirrors the INSERT column at the same position, except the last one,
		' which takes a literal.
		strSQL = strSQL & " SELECT  "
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
        ' DELFLAG is not read from SYOHN; every copied row gets the constant 0 in that column.
        strSQL = strSQL & " ,0       "
		strSQL = strSQL & " FROM SYOHN "
		strSQL = strSQL & "  WHERE "
		' The company filter comes from the class field mintKaisya, not from a parameter, so it
		' must be set before this is called.
		strSQL = strSQL & "        KAISYA = " & mintKaisya
		' BETWEEN includes both ends: intTenpo_S = 1 and intTenpo_E = 5 copies stores 1 through 5,
		' and a start greater than the end matches no rows.
		strSQL = strSQL & "   AND  TENPO  BETWEEN " & intTenpo_S & " AND " & intTenpo_E
		strSQL = strSQL & "   AND  MAKER   = " & intMaker
		' Single quotes are doubled so a quote stays inside the string literal: a part number AB'C
		' becomes 'AB''C'.
		strSQL = strSQL & "   AND  HINBAN  = '" & Replace(strHinban, "'", "''") & "'"
	End Sub

	''' <summary>
	''' Sets REPOT to intReport on every SYOHN row of the company that falls within the maker,
	''' part-number, color and size ranges, and returns whatever FncSQL_write_Exec_Co returns for
	''' the statement.
	''' </summary>
	Public Function FncReportCode_Set(ByVal intS_Maker As Integer, ByVal intE_Maker As Integer, ByVal strS_Hinban As String, ByVal strE_Hinban As String, ByVal intS_ColorNo As Integer, ByVal intE_ColorNO As Integer, ByVal strS_ColorNM As String, ByVal strE_ColorNM As String, ByVal intS_SizeNo As Integer, ByVal intE_SizeNO As Integer, ByVal strS_SizeNM As String, ByVal strE_SizeNM As String, ByVal intReport As Integer) As Integer
        Dim strWRITE_SQL As String = ""
        strWRITE_SQL = strWRITE_SQL & " UPDATE SYOHN SET "
        strWRITE_SQL = strWRITE_SQL & "       REPOT = " & intReport
        ' HENDATE and KOSDATE are written as unquoted eight-digit numbers and KOSTIME as a
        ' six-digit number, so those columns are compared as numbers, not text.
        strWRITE_SQL = strWRITE_SQL & "      ,HENDATE = " & Format(Now, "yyyyMMdd")
        strWRITE_SQL = strWRITE_SQL & "      ,KOSDATE = " & Format(Now, "yyyyMMdd")
        strWRITE_SQL = strWRITE_SQL & "      ,KOSTIME = " & Format(Now, "HHmmss")

        ' No store filter is applied, so matching rows in all stores are updated.
        strWRITE_SQL = strWRITE_SQL & " WHERE KAISYA = " & mintKaisya
        strWRITE_SQL = strWRITE_SQL & "   AND MAKER  BETWEEN " & intS_Maker & " AND " & intE_Maker
        ' The part-number range is compared as text, so it follows string order rather than
        ' numeric order: '10' sorts before '9'.
        strWRITE_SQL = strWRITE_SQL & "   AND HINBAN BETWEEN '" & Replace(strS_Hinban, "'", "''") & "' AND '" & Replace(strE_Hinban, "'", "''") & "'"
        ' mintColorSelect chooses the color filter: 0 filters on the COLONO number range, 1
        ' filters on the COLOR text range, and any other value adds no color filter at all.
        Select Case mintColorSelect
            Case 0
                strWRITE_SQL = strWRITE_SQL & "   AND COLONO BETWEEN " & intS_ColorNo & " AND " & intE_ColorNO
            Case 1
                ' The color names are quote-escaped in the same way as the part numbers.
                strWRITE_SQL = strWRITE_SQL & "   AND COLOR BETWEEN '" & Replace(strS_ColorNM, "'", "''") & "' AND '" & Replace(strE_ColorNM, "'", "''") & "'"
        End Select

        ' The size filter follows the same rule as the color filter, using SIZENO for 0 and the
        ' SSIZE text for 1.
        Select Case mintSizeSelect
            Case 0
                strWRITE_SQL = strWRITE_SQL & "   AND SIZENO BETWEEN " & intS_SizeNo & " AND " & intE_SizeNO
            Case 1
                strWRITE_SQL = strWRITE_SQL & "   AND SSIZE BETWEEN '" & Replace(strS_SizeNM, "'", "''") & "' AND '" & Replace(strE_SizeNM, "'", "''") & "'"
        End Select

        ' The statement runs immediately, and the Integer result is passed back to the caller
        ' unchanged.
        Return (FncSQL_write_Exec_Co(strWRITE_SQL))

    End Function

	''' <summary>
	''' Resets REPOT to 0 for the company's rows that fall inside the store, BUMON, maker and
	''' current-REPOT ranges, and returns the Boolean from fncSQL_write_Exec.
	''' </summary>
	Public Function FncReport_Clear(ByVal intS_Tenpo As Integer, ByVal intE_Tenpo As Integer, ByVal intS_Bumon As Integer, ByVal intE_Bumon As Integer, ByVal intS_Maker As Integer, ByVal intE_Maker As Integer, ByVal intS_Repot As Integer, ByVal intE_Repot As Integer) As Boolean
		' The initial True is always replaced by the result of the write call.
		Dim blnWk As Boolean = True
		Dim strWRITE_SQL As String = ""
		strWRITE_SQL = strWRITE_SQL & " UPDATE SYOHN SET "
		' Clearing means writing 0, so any row already at REPOT 0 that falls inside
		' intS_Repot..intE_Repot is updated again, along with its timestamps.
		strWRITE_SQL = strWRITE_SQL & "       REPOT = 0  "
		strWRITE_SQL = strWRITE_SQL & "      ,HENDATE = " & Format(Now, "yyyyMMdd")
		strWRITE_SQL = strWRITE_SQL & "      ,KOSDATE = " & Format(Now, "yyyyMMdd")
		strWRITE_SQL = strWRITE_SQL & "      ,KOSTIME = " & Format(Now, "HHmmss")
		' All five conditions are ANDed, so a row must fall inside every range to be cleared.
		strWRITE_SQL = strWRITE_SQL & " WHERE   KAISYA = " & mintKaisya
		strWRITE_SQL = strWRITE_SQL & "   AND   TENPO BETWEEN " & intS_Tenpo & " AND " & intE_Tenpo
		strWRITE_SQL = strWRITE_SQL & "   AND   BUMON BETWEEN " & intS_Bumon & " AND " & intE_Bumon
		strWRITE_SQL = strWRITE_SQL & "   AND   MAKER BETWEEN " & intS_Maker & " AND " & intE_Maker
		' REPOT is tested on its value before the update, so passing 3 and 3 clears only the rows
		' that currently hold 3.
		strWRITE_SQL = strWRITE_SQL & "   AND   REPOT BETWEEN " & intS_Repot & " AND " & intE_Repot

		' C_ReportClear is passed to fncSQL_write_Exec together with the SQL.
		blnWk = fncSQL_write_Exec(C_ReportClear, strWRITE_SQL)

		Return blnWk
	End Function

	'商品データ領域初期化
	Public Sub sub商品_Clear_All()

        ' ReDim without Preserve drops all existing elements and leaves exactly one element, at
        ' index 0.
        ReDim mudtSYOHN(0)
        ' Every field of that single element is given its default value below.
        With mudtSYOHN(0)
            .mintKAISYA = 0
            .mintTENPO = 0
            .mintTENPO2 = 0
            .mlngCD = 0
            .mlngSCD = 0
            .mstrNM = ""
            .mstrKANA = ""
            .mstrKIKAKU = ""
            .mintBUMON = 0
            .mintMAKER = 0
            .mintCLASS = 0
            .mintREPOT = 0
            .mstrHINBAN = ""
            .mstrCOLOR = ""
            .mstrSSIZE = ""
            .mintURITAX = 0
            .mintSIRTAX = 0
            .mintITAK = 0
            .mintSETKUB = 0
            .mintNKUBN1 = 0
            .mintNKUBN2 = 0
            ' PBAISU defaults to 1, not 0, unlike the other numeric fields.
            .mintPBAISU = 1
            .mintMIX = 0
            .mintTANABAN = 0
            .mlngTANTO = 0
            .mintSYUKYU = 0
            .mdecDOSUU = 0
            .mdecYOURYOU = 0
            .mdecIRISUU = 0
            .mintTANI = 0
            .mdecTEIKA = 0
            .mdecIDKIN = 0
            .mintSIIRE = 0
            .mdecUKINS = 0
            .mdecUKIN = 0
            .mdecDKINS = 0
            .mdecDKIN = 0
            .mdecTUKINS = 0
            .mdecTUKIN = 0
            .mdecTDKINS = 0
            .mdecTDKIN = 0
            .mintSIIRE1 = 0
            .mdecUKINS1 = 0
            .mdecUKIN1 = 0
            .mdecDKINS1 = 0
            .mdecDKIN1 = 0
            .mintSIIRE2 = 0
            .mdecUKINS2 = 0
            .mdecUKIN2 = 0
            .mdecDKINS2 = 0
            .mdecDKIN2 = 0
            .mdecKUKIN1 = 0
            .mdecKUKIN2 = 0
            .mdecKUKIN3 = 0
            .mintUDATE = 0
            .mintSETDATE = 0
            .mintHENDATE = 0
            .mintDELDATE = 0
            .mintKOSDATE = 0
            .mintKOSTIME = 0
            .mintTNMTNO = 0
            .mstrPGMID = ""
            .mintSSDATE = 0
            .mintESDATE = 0
            .mintCOLONO = 0
            .mintSIZENO = 0
            .mintKISETU = 0
            .mintGENKA = 0
            .mintPRES = 0
            .mintKIKAKCD1 = 0
            .mintKIKAKCD2 = 0
            .mintKIKAKCD3 = 0
            .mintKIKAKCD4 = 0
            .mintKIKAKCD5 = 0
            .mintKIKAKCD6 = 0
            .mintHINKUBN1 = 0
            .mintHINKUBN2 = 0
            .mdecZKOSU = 0
            .mdecZDKEI = 0
            .mdecZUKEI = 0
            ' OPEN1, MEMO and GAZOU default to a single space, while the other string fields
            ' default to an empty string.
            .mstrOPEN1 = " "
            .mintKINKYU = 0
            .mintKDATE = 0

            .mdecHUkin1 = 0
            .mdecHUkin1S = 0
            .mdecHUkin2 = 0
            .mdecHUkin2S = 0
            .mdecHUkin3 = 0
            .mdecHUkin3S = 0
            .mdecHUkin4 = 0
            .mdecHUkin4S = 0
            .mdecHUkin5 = 0
            .mdecHUkin5S = 0
            .mdecHUkin6 = 0
            .mdecHUkin6S = 0
            .mdecHUkin7 = 0
            .mdecHUkin7S = 0
            .mdecHUkin8 = 0
            .mdecHUkin8S = 0
            .mdecHUkin9 = 0
            .mdecHUkin9S = 0
            .mdecHUkin10 = 0
            .mdecHUkin10S = 0

            .mintHTDATE = 0
            .mintSMDATE = 0
            .mstrMEMO = " "
            .mintNBRitu = 0

            .mintHMINSUU = 0
            .mintHMAXSUU = 0
            .mstrGAZOU = " "
            .mintHINBAN_N = 0
            .mintCOLOR_N = 0
            .mintHKOSU = 0
            .mintHCDATE = 0
            .mintBHDATE = 0

            .mintMENKUBN = 0
            .mintHIRYONO = 0
            .mintGEKIBUTU = 0
            .mdecYUKIN = 0
            .mdecYUKINS = 0

            .mdecKIUKIN = 0
            .mdecKIUKINS = 0

            .mintTANABAN2 = 0
            .mintTANABAN3 = 0
            .mlngOYACD = 0
            .mintMKUBN = 0
            .mintFPOINT = 0

            ' mstrMemo2, mstrMemo3 and mintCrossMall are reset here but are not among the columns
            ' copied by the SSYOHN insert above.
            .mstrMemo2 = ""
            .mstrMemo3 = ""
            .mintCrossMall = 0

        End With
	End Sub

	'商品マスターCHK制御
	Public Function fncSyohn_Check_All() As Boolean

		Dim strSQL As String

		strSQL = ""
		fncSyohn_Check_All = False

		' Looks up the name for the code in mlngCd within the company, with no store filter, so a
		' row from any store can match.
		strSQL = " SELECT "
		' NVL turns a null name into a single space, so a found row with no name gives " " while a
		' missing row leaves the empty string.
		strSQL = strSQL & "  NVL(NM, ' ') "
		strSQL = strSQL & " FROM SYOHN "
		strSQL = strSQL & " WHERE "
		strSQL = strSQL & "       KAISYA = " & mintKaisya
		strSQL = strSQL & "   AND CD     = " & mlngCd
		' ROWNUM = 1 stops Oracle after the first matching row, so when several stores hold the
		' same code only one name is returned, in no defined order.
		strSQL = strSQL & "   AND ROWNUM = 1 "

        ' The name is cleared before the query so that a failed query or an empty result leaves ""
        ' rather than the previous lookup's name.
        mstrSyohn_Name = ""

		' The return value is the result of fncSQL_Read_Exec; whether a row was actually found
		' shows only in mstrSyohn_Name.
		fncSyohn_Check_All = fncSQL_Read_Exec(strSQL)
        If (fncSyohn_Check_All) Then
            With drdMate
                ' The name is read only when the reader returns a row; otherwise mstrSyohn_Name
                ' stays "".
                If (.Read()) Then
                    mstrSyohn_Name = .Item(0).ToString
                End If
            End With
        End If

        ' The shared reader drdMate is closed on every path once it exists, whether or not the
        ' query succeeded or a row was read.
        If drdMate IsNot Nothing Then Call drdMate.Close()

	End Function

	'商品マスターCHK制御
	Public Function fncSyohn_Check() As Boolean

		Dim strSQL As String

		strSQL = ""
		fncSyohn_Check = False

		strSQL = " SELECT "
		strSQL = strSQL & "  NVL(NM, ' ') "
		strSQL = strSQL & " FROM SYOHN "
		strSQL = strSQL & " WHERE "
		strSQL = strSQL & "       KAISYA = " & mintKaisya
        ' When mintSyohnTenpoLock is 0, the store filter depends on mintTenpo; when it is nonzero,
        ' only rows with TENPO 0 are searched.
        If (mintSyohnTenpoLock = 0) Then
            ' The store filter is added only for values from 1 to 99998: mintTenpo = 12 adds TENPO
            ' = 12, while 0 or 99999 adds no store filter, so any store's row can match.
            If (mintTenpo > 0) And (mintTenpo < 99999) Then
                strSQL = strSQL & "   AND TENPO  = " & mintTenpo
            End If
        Else
            ' With the lock set, mintTenpo is ignored entirely.
            strSQL = strSQL & "   AND TENPO  = 0 "
        End If
		' The code condition follows the optional store condition, so each part keeps its leading
		' AND whichever branch above was taken.
		strSQL = strSQL & "   AND CD     = " & mlngCd
		strSQL = strSQL & "   AND ROWNUM = 1 "

        mstrSyohn_Name = ""

		fncSyohn_Check = fncSQL_Read_Exec(strSQL)
        If (fncSyohn_Check) Then
            With drdMate
                If (.Read()) Then
                    ' Only the first column, the NVL-wrapped name, is read.
                    mstrSyohn_Name = .Item(0).ToString
                End If
            End With
        End If

        ' As in the other checks, the reader is closed whenever it exists, before returning.
        If drdMate IsNot Nothing Then Call drdMate.Close()

	End Function

	''' <summary>
	''' Works like fncSyohn_Check, with the same mintSyohnTenpoLock and mintTenpo rules, but also
	''' excludes rows whose DELDATE is not 0.
	''' </summary>
	Public Function fncSyohn_Check_NoDelete() As Boolean

		Dim strSQL As String

		strSQL = ""
		fncSyohn_Check_NoDelete = False

		strSQL = " SELECT "
		strSQL = strSQL & "  NVL(NM, ' ') "
		strSQL = strSQL & " FROM SYOHN "
		strSQL = strSQL & " WHERE "
		strSQL = strSQL & "       KAISYA = " & mintKaisya
        If (mintSyohnTenpoLock = 0) Then
            ' The same range applies as in fncSyohn_Check: only a mintTenpo from 1 to 99998
            ' narrows the search to one store.
            If (mintTenpo > 0) And (mintTenpo < 99999) Then
                strSQL = strSQL & "   AND TENPO  = " & mintTenpo
            End If
        Else
            strSQL = strSQL & "   AND TENPO  = 0 "
        End If

        strSQL = strSQL & "   AND CD     = " & mlngCd
		' Only rows with DELDATE equal to 0 count, so a code whose row has any nonzero DELDATE
		' leaves mstrSyohn_Name as "".
		strSQL = strSQL & "   AND DELDATE = 0 "
		strSQL = strSQL & "   AND ROWNUM = 1 "

        mstrSyohn_Name = ""

        ' The name is filled in only from a row that passes every filter above.
        fncSyohn_Check_NoDelete = fncSQL_Read_Exec(strSQL)
        If (fncSyohn_Check_NoDelete) Then
            With drdMate
                If (.Read()) Then
                    mstrSyohn_Name = .Item(0).ToString
                End If
            End With
        End If

        ' The reader is released here so the next query that uses drdMate starts with it closed.
        If drdMate IsNot Nothing Then Call drdMate.Close()

    End Function

End Class
