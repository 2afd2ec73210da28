' Copies product rows from SYOHN into SSYOHN through mobjSSyohn, which executes each statement and
' reports success as a Boolean. The public F7036HT entry first assigns this object's connection,
' command helper, transaction and two check flags to mobjSSyohn, then hands off to a private
' routine. That routine deletes the SSYOHN rows for one company, a store range, a maker and a
' product number, and only if that succeeds builds and runs the insert for the same filters. A
' separate builder writes a single INSERT ... SELECT keyed on the first element of mudtSYOHN into
' a caller-supplied string.
Option Strict Off
Option Explicit On
Imports Oracle.DataAccess.Client

Partial Public Class mclsSYOHN

#Region "送信商品ファイル_"

    'F7036HT
    Private Sub sub商品_To_送信商品_SQL(ByRef strSQL As String)
        ' Builds the statement into the ByRef strSQL and discards whatever the caller passed in.
        ' INSERT ... SELECT pairs columns by position, not by name, so the column list here and
        ' the select list below must keep the same count and order. Adding a column means adding
        ' it at the same position in both lists.
        strSQL = ""
        ' Every fragment starts with a space or comma, or the previous one ends with spaces.
        ' Concatenation therefore never joins two identifiers into one token, even where a
        ' fragment such as KIKAKCD1 has no trailing space.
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
        ' From here the select list repeats the insert columns one for one, except for the final
        ' DELFLAG slot.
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
        ' DELFLAG gets the literal 0 instead of a value read from SYOHN, so every copied row
        ' starts with that flag value.
        strSQL = strSQL & " ,0       "
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & "  WHERE "
        ' The key comes only from element 0 of mudtSYOHN, so only rows matching that one element's
        ' company, store and code are copied. The values are appended unquoted and must render as
        ' numeric literals. For example, company 1, store 5 and code 1234 give KAISYA = 1 AND
        ' TENPO = 5 AND CD = 1234.
        strSQL = strSQL & "        KAISYA = " & mudtSYOHN(0).mintKAISYA
        strSQL = strSQL & "    AND TENPO  = " & mudtSYOHN(0).mintTENPO
        strSQL = strSQL & "    AND CD     = " & mudtSYOHN(0).mlngCD

    End Sub

    ''' <summary>
    ''' Returns the delegate's Boolean, so True means both the delete and the insert were reported
    ''' as successful by mobjSSyohn.
    ''' </summary>
    Public Function Fnc送信商品ファイル処理_F7036HT(ByVal intTenpo_S As Integer, ByVal intTenpo_E As Integer, ByVal intMaker As Integer, ByVal strHinban As String) As Boolean
        ' These assignments must come before the delegate call, because the delete and insert are
        ' executed through mobjSSyohn and it needs this object's connection, command helper and
        ' transaction.
        mobjSSyohn.mcnnMate = Me.mcnnMate
        mobjSSyohn.mobjcommDB = Me.mobjcommDB
        mobjSSyohn.mtrnOracle = Me.mtrnOracle
        ' The two flags are passed along as they currently stand on this object. Any effect they
        ' have is decided inside mobjSSyohn.
        mobjSSyohn.mblnSSyohn_Hukin_Chk = Me.mblnSSYOHN_Hukin_Chk
        mobjSSyohn.mblnSSyohn_DATE2_Chk = Me.mblnSSYOHN_Date2_Chk

        ' The four filter arguments are passed through unchanged so the delete and the insert act
        ' on the same set of rows.
        Fnc送信商品ファイル処理_F7036HT = Fnc商品_TO_送信商品_F7036HT(intTenpo_S, intTenpo_E, intMaker, strHinban)

    End Function
    ''' <summary>
    ''' Clears the target rows, then refills them. Running the steps in this order keeps a repeated
    ''' run from stacking new rows on top of old ones for the same company, stores, maker and
    ''' product number.
    ''' </summary>
    Private Function Fnc商品_TO_送信商品_F7036HT(ByVal intTenpo_S As Integer, ByVal intTenpo_E As Integer, ByVal intMaker As Integer, ByVal strHinban As String) As Boolean
        Dim blnFnc As Boolean
        Dim strSQL As String
        ' This starting value is always overwritten by one of the two branches below.
        blnFnc = True
        strSQL = ""

        With mobjSSyohn

            ' The company comes from Me.mintKaisya, not from a parameter, so the caller cannot
            ' choose another company here.
            strSQL = ""
            strSQL = strSQL & " DELETE FROM SSYOHN "
            strSQL = strSQL & "  WHERE "
            strSQL = strSQL & "        KAISYA = " & Me.mintKaisya
            ' BETWEEN is inclusive at both ends. Start 1 and end 3 match stores 1, 2 and 3, and
            ' equal bounds match a single store. If the start is greater than the end, BETWEEN
            ' matches nothing and no rows are deleted.
            strSQL = strSQL & "   AND  TENPO  BETWEEN " & intTenpo_S & " AND " & intTenpo_E
            strSQL = strSQL & "   AND  MAKER   = " & intMaker
            ' Each single quote in the product number is doubled so the string literal stays
            ' closed. For example, AB'1 becomes 'AB''1'.
            strSQL = strSQL & "   AND  HINBAN  = '" & Replace(strHinban, "'", "''") & "'"

            ' The insert runs only after a successful delete. strSQL is reused: it is passed ByRef
            ' to the builder together with the same four filters, and whatever it holds afterwards
            ' is executed.
            If .FncSQL_write_Exec_No(strSQL) = True Then
                Call sub商品_To_送信商品_SQL_F7036HT(strSQL, intTenpo_S, intTenpo_E, intMaker, strHinban)
                ' The overall result now depends only on the insert, because reaching this line
                ' means the delete already succeeded.
                blnFnc = .FncSQL_write_Exec_No(strSQL)
            Else
                ' A failed delete skips the insert entirely, so the caller receives False and no
                ' new rows are written on this path.
                blnFnc = False
            End If

        End With

        ' The same Boolean is returned unchanged through the public entry.
        Fnc商品_TO_送信商品_F7036HT = blnFnc

    End Function
#End Region

End Class
