' Keeps the SYOHN product rows of one company and product code in step across stores when stock
' moves out of or into a store, and reads product and stock data for screens and history. Each
' method builds its SQL by string concatenation and runs it through FncSQL_write_Exec_No or
' fncSQL_Read_Exec; in the multi-step methods a later statement runs only when the previous one
' returned True, and the last result executed is returned. The transfer-out pair fills SSDATE
' before ESDATE, and so does the transfer-in pair. The transfer-in pair also reads
' intDATE_Syori_IDO_IN_SDATE, which a caller sets beforehand. Sub商品_削除_UpDate and Sub商品_To_履歴_SQL
' only build SQL into a ByRef string and leave running it to the caller.
Option Strict Off
Option Explicit On

Imports Oracle.DataAccess.Client
Imports clsCommDB

Partial Public Class mclsSYOHN

    ''' <summary>
    ''' 店頭投入　処理　通常
    ''' </summary>
    ''' <param name="intSDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Fnc店頭投入日_Syori_IDO(ByVal intSDate As Integer, ByVal intTENPO As Integer, ByVal int会社 As Integer, ByVal lngCD As Long) As Boolean

        Dim blnCheck As Boolean = True
        Dim strSQL As String = ""

        strSQL = ""
        strSQL &= "UPDATE SYOHN "
        strSQL &= "   SET SSDATE = NVL("
        ' Takes the earliest positive start date of the other store rows. With no such row the
        ' subquery yields NULL and SSDATE keeps what it held.
        strSQL &= "    ( SELECT MIN(SSDATE) FROM SYOHN " & " WHERE KAISYA = " & int会社
        ' Excluding this store's own row means the new SSDATE comes only from other stores; for
        ' example, other rows with 0, 120 and 90 give 90, because the filter drops the 0.
        strSQL &= "         AND TENPO != " & intTENPO
        strSQL &= "         AND CD = " & lngCD
        strSQL &= "         AND SSDATE > 0 ), SSDATE) "
        strSQL &= "   WHERE KAISYA = " & int会社
        strSQL &= "     AND TENPO  = " & intTENPO
        strSQL &= "     AND CD     = " & lngCD

        blnCheck = FncSQL_write_Exec_No(strSQL)
        ' The ESDATE step runs only after the SSDATE statement succeeded; a failure there returns
        ' False without touching ESDATE.
        If blnCheck = True Then


            strSQL = ""
            strSQL &= " UPDATE  SYOHN  SET "
            strSQL &= "  ESDATE = " & intSDate
            ' Dates are written as yyyyMMdd integers and times as HHmmss integers, so 9:05:07
            ' becomes 90507 with the leading zero lost.
            strSQL &= " ,HENDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL &= " ,KOSDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL &= " ,KOSTIME = " & CInt(Format(Now, "HHmmss"))
            strSQL &= "  WHERE KAISYA = " & int会社
            strSQL &= "    AND TENPO  = " & intTENPO
            strSQL &= "    AND CD     = " & lngCD
            ' This guard only ever moves the end date forward: if the stored ESDATE is already at
            ' or past intSDate, no row matches, so neither ESDATE nor the HENDATE/KOSDATE/KOSTIME
            ' stamps change, and the method still returns the statement's result.
            strSQL &= "    AND ESDATE < " & intSDate

            blnCheck = FncSQL_write_Exec_No(strSQL)

        End If

        Fnc店頭投入日_Syori_IDO = blnCheck

    End Function

    ''' <summary>
    ''' 移動出 処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncDATE_Syori_IDO_Out(ByVal int会社 As Integer, ByVal intOutTenpo As Integer, ByVal lngCD As Long) As Boolean

        Dim blnCheck As Boolean = True
        Dim strSQL As String = ""

        ' Step one fills a zero SSDATE from the other stores; ESDATE is recomputed only if that
        ' statement succeeded.
        blnCheck = FncSSDATE_Syori_IDO_Out(int会社, intOutTenpo, lngCD)

        If blnCheck = True Then

            strSQL = ""
            strSQL &= "UPDATE SYOHN SET "
            strSQL &= "  ESDATE = "
            ' The subquery takes the largest positive ESDATE over every store of the company for
            ' this code, the out store included, so a positive ESDATE here is never lowered; for
            ' example, rows with 0, 50 and 70 give 70. With no positive row, NVL gives 0.
            strSQL &= "    ( SELECT NVL(MAX(ESDATE), 0) FROM SYOHN " _
                    & " WHERE KAISYA = " & int会社 _
                    & "         AND CD = " & lngCD & " AND ESDATE > 0 ) "
            strSQL &= " ,HENDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL &= " ,KOSDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL &= " ,KOSTIME = " & CInt(Format(Now, "HHmmss"))
            strSQL &= "   WHERE KAISYA = " & int会社
            strSQL &= "     AND TENPO  = " & intOutTenpo
            strSQL &= "     AND CD     = " & lngCD

            blnCheck = FncSQL_write_Exec_No(strSQL)

        End If

        FncDATE_Syori_IDO_Out = blnCheck

    End Function

    ''' <summary>
    ''' 移動出　処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncSSDATE_Syori_IDO_Out(ByVal int会社 As Integer, ByVal intOutTenpo As Integer, ByVal lngCD As Long) As Boolean

        Dim blnCheck As Boolean = True
        Dim strSQL As String = ""

        strSQL = ""
        strSQL &= "UPDATE SYOHN SET "
        strSQL &= "   SSDATE = "
        ' Takes the smallest positive SSDATE across all stores for this code. The out store's own
        ' row cannot feed it, because that row is only updated while its SSDATE is 0 and the
        ' subquery keeps only SSDATE > 0. With none found, NVL leaves 0.
        strSQL &= "    ( SELECT NVL(MIN(SSDATE), 0) FROM SYOHN " _
                & " WHERE KAISYA = " & int会社 _
                & "         AND CD = " & lngCD & " AND SSDATE > 0 ) "
        strSQL &= "   WHERE KAISYA = " & int会社
        strSQL &= "     AND TENPO  = " & intOutTenpo
        strSQL &= "     AND CD     = " & lngCD
        ' An existing start date is never overwritten; only a row still at 0 is filled.
        strSQL &= "     AND SSDATE = 0"

        blnCheck = FncSQL_write_Exec_No(strSQL)

        FncSSDATE_Syori_IDO_Out = blnCheck

    End Function


    ''' <summary>
    ''' Read by FncDATE_Syori_IDO_IN and FncSSDATE_Syori_IDO_IN. A value above 0 acts as a fallback
    ''' start and end date for the receiving store; 0 or less turns the fallback off. The value
    ''' stays on the instance until reassigned, so a caller that sets it for one transfer must reset
    ''' it before the next.
    ''' </summary>
    Public Property intDATE_Syori_IDO_IN_SDATE() As Integer
        Get
            Return _intDATE_Syori_IDO_IN_SDATE
        End Get
        Set(ByVal value As Integer)
            _intDATE_Syori_IDO_IN_SDATE = value
        End Set
    End Property

    ''' <summary>
    ''' 移動入 処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncDATE_Syori_IDO_IN(ByVal int会社 As Integer, ByVal intOutTenpo As Integer, ByVal intInTenpo As Integer, ByVal lngCD As Long) As Boolean

        Dim blnCheck As Boolean = True
        Dim strSQL As String = ""

        ' The receiving store's SSDATE is copied from the sending store first; ESDATE follows only
        ' if that succeeded.
        blnCheck = FncSSDATE_Syori_IDO_IN(int会社, intOutTenpo, intInTenpo, lngCD)

        If blnCheck = True Then
            strSQL = ""
            strSQL &= "UPDATE SYOHN SET "
            strSQL &= "   ESDATE = "
            ' The maximum covers only the two stores in the transfer and has no positive filter,
            ' so out 80 and in 60 set the in store to 80. Because the in store's own row is
            ' included, its end date cannot drop; with both at 0 it stays 0.
            strSQL &= "    ( SELECT NVL(MAX(ESDATE), 0) FROM SYOHN " _
                    & " WHERE KAISYA = " & int会社 _
                    & "         AND TENPO IN (" & intOutTenpo & "," & intInTenpo & ")" _
                    & "         AND CD = " & lngCD & " ) "
            strSQL &= " ,HENDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL &= " ,KOSDATE = " & CInt(Format(Now, "yyyyMMdd"))
            strSQL &= " ,KOSTIME = " & CInt(Format(Now, "HHmmss"))
            strSQL &= "   WHERE KAISYA = " & int会社
            strSQL &= "     AND TENPO  = " & intInTenpo
            strSQL &= "     AND CD     = " & lngCD

            blnCheck = FncSQL_write_Exec_No(strSQL)
        End If

        ' Runs after the maximum above, so it only fills ESDATE when neither store had an end date
        ' and the row is still 0.
        If blnCheck = True AndAlso intDATE_Syori_IDO_IN_SDATE > 0 Then  ' 入出荷処理（入荷SD無し）から呼ばれてる場合で開始日がある場合

            strSQL = ""
            strSQL &= "UPDATE SYOHN SET "
            strSQL &= "   ESDATE = " & intDATE_Syori_IDO_IN_SDATE
            strSQL &= "   WHERE KAISYA = " & int会社
            strSQL &= "     AND TENPO  = " & intInTenpo
            strSQL &= "     AND CD     = " & lngCD
            strSQL &= "     AND ESDATE = 0"

            blnCheck = FncSQL_write_Exec_No(strSQL)
        End If

        FncDATE_Syori_IDO_IN = blnCheck

    End Function

    ''' <summary>
    ''' 移動入 処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FncSSDATE_Syori_IDO_IN(ByVal int会社 As Integer, ByVal intOutTenpo As Integer, ByVal intInTenpo As Integer, ByVal lngCD As Long) As Boolean

        Dim blnCheck As Boolean = True
        Dim strSQL As String = ""

        strSQL = ""
        strSQL &= "UPDATE SYOHN SET "
        strSQL &= "   SSDATE = "
        ' Copies the out store's SSDATE exactly as stored, including 0. A 0 there leaves the in
        ' store at 0, which the fallback below may then fill.
        strSQL &= "    ( SELECT SSDATE FROM SYOHN " _
               & " WHERE KAISYA = " & int会社 _
               & "         AND TENPO = " & intOutTenpo _
               & "         AND CD = " & lngCD & " ) "
        strSQL &= "   WHERE KAISYA = " & int会社
        strSQL &= "     AND TENPO  = " & intInTenpo
        strSQL &= "     AND CD     = " & lngCD
        ' As with the out side, a receiving store that already has a start date keeps it.
        strSQL &= "     AND SSDATE = 0"

        blnCheck = FncSQL_write_Exec_No(strSQL)

        ' Only a row whose SSDATE is still 0 after the copy takes the caller's date. For example,
        ' with the property at 150 and the out store at 0, the in store ends with SSDATE 150.
        If blnCheck = True AndAlso intDATE_Syori_IDO_IN_SDATE > 0 Then   ' 入出荷処理（入荷SD無し）から呼ばれてる場合で開始日がある場合

            strSQL = ""
            strSQL &= "UPDATE SYOHN SET "
            strSQL &= "   SSDATE = " & intDATE_Syori_IDO_IN_SDATE
            strSQL &= "   WHERE KAISYA = " & int会社
            strSQL &= "     AND TENPO  = " & intInTenpo
            strSQL &= "     AND CD     = " & lngCD
            strSQL &= "     AND SSDATE = 0"

            blnCheck = FncSQL_write_Exec_No(strSQL)

        End If


        FncSSDATE_Syori_IDO_IN = blnCheck

    End Function

    ''' <summary>
    ''' 商品マスター　：　削除日　をセット
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <remarks></remarks>
    Public Sub Sub商品_削除_UpDate(ByRef strSQL As String)

        ' Only the text is built; the caller runs strSQL. The row is kept and marked by DELDATE
        ' set to today. The target key comes from the instance fields mintKaisya, mintTenpo and
        ' mlngCd, not from parameters.
        strSQL = ""
        strSQL &= " UPDATE  SYOHN  SET "
        strSQL &= "  KOSDATE = " & Format(Now, "yyyyMMdd")
        strSQL &= " ,KOSTIME = " & Format(Now, "HHmmss")
        strSQL &= " ,DELDATE = " & Format(Now, "yyyyMMdd")
        strSQL &= " ,TNMTNO = " & mudtSYOHN(0).mintTNMTNO
        ' PGMID is trimmed and each single quote is doubled so the value stays one SQL string
        ' literal.
        strSQL &= " ,PGMID  = '" & Replace(Trim(mudtSYOHN(0).mstrPGMID), "'", "''") & "'"
        strSQL &= "  WHERE "
        strSQL &= "        KAISYA = " & mintKaisya
        strSQL &= "    AND TENPO  = " & mintTenpo
        strSQL &= "    AND CD     = " & mlngCd

    End Sub

    ''' <summary>
    ''' 更新履歴SQL作成
    ''' </summary>
    ''' <param name="strSQL"></param>
    ''' <remarks></remarks>
    Public Sub Sub商品_To_履歴_SQL(ByVal intType As Integer, ByRef strSQL As String)

        ' The history object receives this instance's current key plus the mintSyohnPR_TNMTNO,
        ' mlngSyohnPR_TANTO and mstrSyohnPR_PGMID values, so those must be set before the call.
        ' intType goes into mintPR_MODE, and the current date and time are stamped in the same
        ' integer formats as elsewhere. The object then writes its SQL into strSQL.
        With mobjSYOHNPR
            .mintKAISYA = mintKaisya
            .mintTENPO = mintTenpo
            .mlngCD = mlngCd
            .mintPR_MODE = intType
            .mintPR_DATE = CInt(Format(Now, "yyyyMMdd"))
            .mintPR_TIME = CInt(Format(Now, "HHmmss"))
            .mintPR_TNMTNO = mintSyohnPR_TNMTNO
            .mlngPR_TANTO = mlngSyohnPR_TANTO
            .mstrPR_PGMID = mstrSyohnPR_PGMID
            .subSYOHN_To_SYOHNPR_SQL(strSQL)
        End With

    End Sub


    ''' <summary>
    ''' ﾁｪｯｸ
    ''' </summary>
    ''' <remarks></remarks>
    Function FncSyohn_Check_Tenpo() As Boolean
        Dim blnCheck As Boolean
        Dim strSQL As String = ""
        blnCheck = False

        Call sub商品_Clear_All()

        strSQL = " SELECT "
        strSQL &= "  NVL(A.NM    , ' ') AS ANM "
        strSQL &= " ,NVL(A.SIIRE , 0  ) AS SIIRE "
        strSQL &= " ,NVL(A.MAKER , 0  ) AS MAKER "
        strSQL &= " ,NVL(A.BUMON , 0  ) AS BUMON "
        strSQL &= " ,NVL(A.UDATE , 0  ) AS UDATE "
        strSQL &= " ,NVL(A.ESDATE, 0  ) AS ESDATE "
        strSQL &= " ,NVL(A.DKIN  , 0  ) AS DKIN "
        strSQL &= " ,NVL(A.UKIN  , 0  ) AS UKIN "
        strSQL &= " ,NVL(B.NM    , ' ') AS BNM "
        strSQL &= " ,NVL(C.NM    , ' ') AS CNM "
        strSQL &= " ,NVL(D.NM    , ' ') AS DNM "
        strSQL &= " ,NVL(A.HINBAN, ' ') AS HINBAN "
        strSQL &= " ,NVL(A.COLOR , ' ') AS COLOR "
        strSQL &= " ,NVL(A.SSIZE , ' ') AS SSIZE "
        strSQL &= " ,NVL(A.COLONO, 0  ) AS COLONO "
        strSQL &= " ,NVL(A.SIZENO, 0  ) AS SIZENO "
        strSQL &= " ,NVL(A.SSDATE, 0  ) AS SSDATE "
        ' The (+) outer joins keep the product row even when its maker, supplier or department has
        ' no master row; NVL then turns the missing names into a single space.
        strSQL &= " FROM SYOHN A , MAKER B , SIIRE C , BUMON D "
        strSQL &= " WHERE "
        strSQL &= "       A.KAISYA = " & mintKaisya
        ' Any store in mintTenpo_S..mintTenpo_E may supply the row. ROWNUM = 1 keeps one row, and
        ' with no ORDER BY, which store's row that is is not fixed.
        strSQL &= "   AND A.TENPO  BETWEEN  " & mintTenpo_S & " AND " & mintTenpo_E
        strSQL &= "   AND A.CD     = " & mlngCd
        strSQL &= "   AND A.KAISYA = B.KAISYA(+) "
        strSQL &= "   AND A.MAKER  = B.CD(+)     "
        strSQL &= "   AND A.KAISYA = C.KAISYA(+) "
        strSQL &= "   AND A.SIIRE  = C.CD(+)     "
        strSQL &= "   AND A.KAISYA = D.KAISYA(+) "
        strSQL &= "   AND A.BUMON  = D.CD(+)     "
        strSQL &= "   AND ROWNUM = 1 "

        mstrSyohn_Name = ""
        ' True here only means the query ran: when no row matches, the method still returns True
        ' and mstrSyohn_Name stays "".
        blnCheck = fncSQL_Read_Exec(strSQL)
        If blnCheck Then
            With drdMate

                If .Read = True Then

                    ' Every column is wrapped in NVL, so no DBNull reaches these assignments;
                    ' Option Strict Off lets the Object values convert implicitly to each field's
                    ' type.
                    mstrSyohn_Name = .Item("ANM")
                    mudtSYOHN(0).mstrNM = .Item("ANM")
                    mudtSYOHN(0).mintSIIRE = .Item("SIIRE")
                    mudtSYOHN(0).mintMAKER = .Item("MAKER")
                    mudtSYOHN(0).mintBUMON = .Item("BUMON")
                    mudtSYOHN(0).mdecDKIN = .Item("DKIN")
                    mudtSYOHN(0).mdecUKIN = .Item("UKIN")
                    mudtSYOHN(0).mintUDATE = .Item("UDATE")
                    mudtSYOHN(0).mintESDATE = .Item("ESDATE")
                    mstrMaker_Name = .Item("BNM")
                    mstrSiire_Name = .Item("CNM")
                    mstrBumon_Name = .Item("DNM")
                    mudtSYOHN(0).mstrHINBAN = .Item("HINBAN")
                    mudtSYOHN(0).mstrCOLOR = .Item("COLOR")
                    mudtSYOHN(0).mstrSSIZE = .Item("SSIZE")
                    mudtSYOHN(0).mintCOLONO = .Item("COLONO")
                    mudtSYOHN(0).mintSIZENO = .Item("SIZENO")
                    mudtSYOHN(0).mintSSDATE = .Item("SSDATE")

                End If

            End With
        End If

        ' The reader is closed whether or not a row was read, as long as the query left one open.
        If drdMate IsNot Nothing Then drdMate.Close()

        Return blnCheck

    End Function

    ''' <summary>
    ''' 商品（品番、在庫取得）
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function Fnc品番在庫取得(ByRef dtbSyohn_SUB As DataTable, intMaker As Integer, strHinban As String) As Boolean
        Dim blnCheck As Boolean = True
        Dim strSQL As String = ""

        ' Sums stock count and the two stock amounts per store, size number and color number, over
        ' every product code with this maker and HINBAN. NVL inside SUM counts null columns as 0.
        strSQL = "SELECT "
        strSQL &= "  NVL(TENPO , 0 ) AS TENPO  "
        strSQL &= " ,NVL(SIZENO, 0 ) AS SIZENO "
        strSQL &= " ,NVL(COLONO, 0 ) AS COLONO "
        strSQL &= " ,SUM(NVL(ZKOSU , 0 )) AS ZKOSU  "
        strSQL &= " ,SUM(NVL(ZDKEI , 0 )) AS ZDKEI  "
        strSQL &= " ,SUM(NVL(ZUKEI , 0 )) AS ZUKEI  "
        strSQL &= " FROM SYOHN "
        strSQL &= " WHERE "
        strSQL &= "       KAISYA = " & mintKaisya
        strSQL &= "   AND MAKER  = " & intMaker
        ' Single quotes in the HINBAN are doubled so the value stays one literal.
        strSQL &= "   AND HINBAN = '" & Replace(strHinban, "'", "''") & "'"
        strSQL &= " GROUP BY TENPO , SIZENO , COLONO "

        blnCheck = fncSQL_Read_Exec(strSQL)

        If blnCheck = True Then
            ' The caller's table is cleared and refilled only on success; if the query fails, it
            ' keeps its previous rows. OverwriteChanges replaces both current and original row
            ' values.
            dtbSyohn_SUB.Clear()
            dtbSyohn_SUB.Load(drdMate, LoadOption.OverwriteChanges)
        End If

        Fnc品番在庫取得 = blnCheck
    End Function

    ''' <summary>
    ''' Holds one SYOHN row's columns as fields; in this file the methods use element 0 of
    ''' mudtSYOHN. As a Structure it is a value type, so assigning one to another variable copies
    ''' every field.
    ''' </summary>
    Public Structure Data
        Public mintKAISYA As Integer
        Public mintTENPO As Integer
        Public mintTENPO2 As Integer
        Public mlngCD As Long
        Public mlngSCD As Long
        Public mstrNM As String
        Public mstrKANA As String
        Public mstrKIKAKU As String
        Public mintBUMON As Integer
        Public mintMAKER As Integer
        Public mintCLASS As Integer
        Public mintREPOT As Integer
        Public mstrHINBAN As String
        Public mstrCOLOR As String
        Public mstrSSIZE As String
        Public mintURITAX As Integer
        Public mintSIRTAX As Integer
        Public mintITAK As Integer
        Public mintSETKUB As Integer
        Public mintNKUBN1 As Integer
        Public mintNKUBN2 As Integer
        Public mintPBAISU As Integer
        Public mintMIX As Integer
        Public mintTANABAN As Integer
        Public mlngTANTO As Long
        Public mintSYUKYU As Integer
        Public mdecDOSUU As Decimal
        Public mdecYOURYOU As Decimal
        Public mdecIRISUU As Decimal
        Public mintTANI As Integer
        Public mdecTEIKA As Decimal
        Public mdecIDKIN As Decimal
        Public mintSIIRE As Integer
        Public mdecUKINS As Decimal
        Public mdecUKIN As Decimal
        Public mdecDKINS As Decimal
        Public mdecDKIN As Decimal
        Public mdecTUKINS As Decimal
        Public mdecTUKIN As Decimal
        Public mdecTDKINS As Decimal
        Public mdecTDKIN As Decimal
        Public mintSIIRE1 As Integer
        Public mdecUKINS1 As Decimal
        Public mdecUKIN1 As Decimal
        Public mdecDKINS1 As Decimal
        Public mdecDKIN1 As Decimal
        Public mintSIIRE2 As Integer
        Public mdecUKINS2 As Decimal
        Public mdecUKIN2 As Decimal
        Public mdecDKINS2 As Decimal
        Public mdecDKIN2 As Decimal
        Public mdecKUKIN1 As Decimal
        Public mdecKUKIN2 As Decimal
        Public mdecKUKIN3 As Decimal
        Public mintUDATE As Integer
        Public mintSETDATE As Integer
        Public mintHENDATE As Integer
        Public mintDELDATE As Integer
        Public mintKOSDATE As Integer
        Public mintKOSTIME As Integer
        Public mintTNMTNO As Integer
        Public mstrPGMID As String
        ''' <summary>
        ''' FncSyohn_Check_Tenpo loads SSDATE and ESDATE here as 0 when the column is null. These
        ''' are the same two columns the transfer methods recompute.
        ''' </summary>
        Public mintSSDATE As Integer
        Public mintESDATE As Integer
        Public mintCOLONO As Integer
        Public mintSIZENO As Integer
        Public mintKISETU As Integer
        Public mintGENKA As Integer
        Public mintPRES As Integer
        Public mintKIKAKCD1 As Integer
        Public mintKIKAKCD2 As Integer
        Public mintKIKAKCD3 As Integer
        Public mintKIKAKCD4 As Integer
        Public mintKIKAKCD5 As Integer
        Public mintKIKAKCD6 As Integer
        Public mintHINKUBN1 As Integer
        Public mintHINKUBN2 As Integer
        Public mdecZKOSU As Decimal
        Public mdecZDKEI As Decimal
        Public mdecZUKEI As Decimal
        Public mstrOPEN1 As String
        Public mintKINKYU As Integer
        Public mintKDATE As Integer
        Public mdecHUkin1 As Decimal
        Public mdecHUkin1S As Decimal
        Public mdecHUkin2 As Decimal
        Public mdecHUkin2S As Decimal
        Public mdecHUkin3 As Decimal
        Public mdecHUkin3S As Decimal
        Public mdecHUkin4 As Decimal
        Public mdecHUkin4S As Decimal
        Public mdecHUkin5 As Decimal
        Public mdecHUkin5S As Decimal
        Public mdecHUkin6 As Decimal
        Public mdecHUkin6S As Decimal
        Public mdecHUkin7 As Decimal
        Public mdecHUkin7S As Decimal
        Public mdecHUkin8 As Decimal
        Public mdecHUkin8S As Decimal
        Public mdecHUkin9 As Decimal
        Public mdecHUkin9S As Decimal
        Public mdecHUkin10 As Decimal
        Public mdecHUkin10S As Decimal
        Public mintHTDATE As Integer
        Public mintSMDATE As Integer
        Public mstrMEMO As String
        Public mintNBRitu As Integer
        Public mintHMINSUU As Integer
        Public mintHMAXSUU As Integer
        Public mstrGAZOU As String
        Public mintHINBAN_N As Integer
        Public mintCOLOR_N As Integer
        Public mintHKOSU As Integer
        Public mintHCDATE As Integer
        Public mintBHDATE As Integer
        Public mintMENKUBN As Integer
        Public mintHIRYONO As Integer
        Public mintGEKIBUTU As Integer
        Public mdecYUKIN As Decimal
        Public mdecYUKINS As Decimal
        Public mdecKIUKIN As Decimal
        Public mdecKIUKINS As Decimal
        Public mintTANABAN2 As Integer
        Public mintTANABAN3 As Integer
        Public mlngOYACD As Long
        Public mintMKUBN As Integer
        Public mintFPOINT As Integer
        Public mdecBUDUMI_P As Decimal
        Public mdecBUDUMI_PKIN As Decimal
        Public mdecBUDUMI_PKIN1 As Decimal
        Public mdecBUDUMI_PKIN2 As Decimal
        Public mdecBUDUMI_TPKIN As Decimal
        Public mdecBUDUMI_KIN As Decimal
        Public mdecSDKIN As Decimal
        Public mdecSDKINS As Decimal
        Public mdecSDKIN1 As Decimal
        Public mdecSDKINS1 As Decimal
        Public mdecSDKIN2 As Decimal
        Public mdecSDKINS2 As Decimal
        Public mdecTSDKIN As Decimal
        Public mdecTSDKINS As Decimal
        Public mintBUDUMI_FLG As Integer
        Public mstrMemo2 As String
        Public mstrMemo3 As String
        Public mintTAXNO_D As Integer
        Public mintTAXNO As Integer
        Public mintTAXNO2 As Integer
        Public mdecUKINS_K2 As Decimal
        Public mdecUKIN_K2 As Decimal
        Public mdecUKINS1_K2 As Decimal
        Public mdecUKIN1_K2 As Decimal
        Public mdecUKINS2_K2 As Decimal
        Public mdecUKIN2_K2 As Decimal
        Public EffectiveUriTax As Integer
        Public EffectiveSirTax As Integer
        Public EffectiveTaxNoD As Integer
        Public EffectiveTaxNo1 As Integer
        Public EffectiveTaxNo2 As Integer
        Public mintCrossMall As Integer
    End Structure

End Class
