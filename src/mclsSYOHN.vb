' Keeps a product record's keys and working values as public fields, shared with Oracle helper
' objects, and reads or writes the SYOHN table through SQL built from those fields. The cost
' update and the link functions all read mintKaisya and mlngCd for their key, so callers set those
' first. Both JAN numbering functions write each candidate into mlngCd before calling
' fncSyohn_Check_All, which therefore works on the candidate rather than on a caller-set code.
' Reads go through fncSQL_Read_Exec and the shared reader drdMate, which each caller must close;
' writes go through FncSQL_write_Exec_No.
Imports Oracle.DataAccess.Client
Imports clsCommDB
Imports clsSSYOHN
Imports cls共通
Imports clsSNAME
Imports clsSYOHNPR

Partial Public Class mclsSYOHN

#Region "メンバー変数"

    'フィールド項目をメンバー変数に1対1で持つ
    '項目のうち、できるだけOracle予約語に引っかかる名前は避ける。どうしても使う場合は項目名に[]をつける（Oracle, SQLServer共通）
    Public mcnnMate As OracleConnection = New OracleConnection()
    Public mtrnOracle As OracleTransaction  'トランザクション
    'DBクラス初期化
    Public mobjcommDB As New mclsCommDB
    Public mobjSSyohn As New mclsSSYOHN
    Public mobjJAN管理 As New mClsＪＡＮ管理
    Public mobjSNAME As New mclsSNAME

    Public mobjSYOHNPR As New mclsSYOHNPR     '2018/09/19 追加 速度対応 SYOHNPR
    Public mint商品変更履歴 As Integer
    Public mintSyohnPR_Mode As Integer = 0
    Public mintSyohnPR_TNMTNO As Integer = 0
    Public mlngSyohnPR_TANTO As Long = 0
    Public mstrSyohnPR_PGMID As String = " "
    Public gblnAutoRun As Boolean = False

    'DB用変数
    Private mcmdMate As OracleCommand = New OracleCommand()
    Private drdMate As OracleDataReader
    '自プログラム名
    Private Const mstrPGMID As String = "clsSYOHN"
    '処理モード
    Public mintKaisya As Integer
    Public mintTenpo As Integer
    Public mintMaker As Integer
    Public mlngCd As Long

    Public mintKinkyu As Integer
    Public mstrHINBAN As String
    Public mintCOLONO As Integer
    Public mintSIZENO As Integer
    Public mstrCOLONm As String
    Public mstrSIZENm As String
    Public mintTenpo_S As Integer
    Public mintTenpo_E As Integer
    Public mintMix As Integer

    Public mstrSyohn_Name As String
    Public mstrSiire_Name As String
    Public mstrMaker_Name As String
    Public mstrBumon_Name As String
    Public mDBTable As New DataTable

    Public mdecZKOSU As Decimal
    Public mdecZDKEI As Decimal
    Public mdecZUKEI As Decimal
    Public mdecZKOSU_Sa As Decimal
    Public mdecZDKEI_Sa As Decimal
    Public mdecZUKEI_sa As Decimal

    Public mblnSSyohn_Flag As Boolean = False

    Public mintMode As Integer
    Public mblnSYOHN_Hukin_Chk As Boolean = True
    Public mblnSSYOHN_Hukin_Chk As Boolean = True
    Public mblnSYOHNPR_Hukin_Chk As Boolean = True
    Public mblnSYOHN_Date2_Chk As Boolean = True
    Public mblnSSYOHN_Date2_Chk As Boolean = True
    Public mblnSYOHNPR_Date2_Chk As Boolean = True
    Public mblnTENPO_HANI As Boolean = False
    Public mudtSYOHN() As mclsSYOHN.Data
    ''' <summary>
    ''' VB bounds run 0 to 150, so this array holds 151 flags.
    ''' </summary>
    Public mbln有効(150) As Boolean
    Public mlngTANTO As Long
    Public mintSyohnTenpoLock As Integer = 0

    Public mintColorSelect As Integer
    Public mintSizeSelect As Integer
    Public mintKaisya_Link As Integer
    Public mstrLink As String
    Public mstrColNmSyhSelMrg As String
    Public mstrColNmSyhUpdMrg As String
    Public mstrColNmSyhInsMrg As String
    Public mstrColNmSyhSeIns As String

    Private _intDATE_Syori_IDO_IN_SDATE As Integer

#End Region

#Region "取引"
    Private Const C_新規 As Integer = 1
    Private Const C_変更 As Integer = 2
    Private Const C_削除 As Integer = 3
    Private Const C_ReportClear As Integer = 9
    Private Const C_仕入取引 As Integer = 36
    Private Const C_売上取引 As Integer = 34
    Private Const C_メモ２ As Integer = 123
    Private Const C_メモ３ As Integer = 124

    ''' <summary>
    ''' Takes its values only from mudtSYOHN(0), so that array must hold at least one element, and
    ''' its key from mintKaisya and mlngCd. The result is whatever FncSQL_write_Exec_No returns, and
    ''' the initial True is always replaced.
    ''' </summary>
    Public Function Fnc商品_原価変更処理(intSysDate As Integer, intSysTime As Integer) As Boolean
        Fnc商品_原価変更処理 = True
        '戻り値初期化

        Dim pstrSQL As String = ""
        pstrSQL = pstrSQL & " UPDATE SYOHN SET "
        pstrSQL = pstrSQL & "   DKIN   = " & mudtSYOHN(0).mdecDKIN
        pstrSQL = pstrSQL & "  ,DKINS  = " & mudtSYOHN(0).mdecDKINS
        pstrSQL = pstrSQL & "  ,GENKA  = " & mudtSYOHN(0).mintGENKA
        pstrSQL = pstrSQL & "  ,PRES   = " & mudtSYOHN(0).mintPRES
        ' ZDKEI is recomputed inside the database from the row's stored ZKOSU and the new DKIN, so
        ' it stays consistent without reading the quantity first.
        pstrSQL = pstrSQL & "  ,ZDKEI  = ZKOSU  * " & mudtSYOHN(0).mdecDKIN
        pstrSQL = pstrSQL & "  ,HENDATE    = " & intSysDate
        pstrSQL = pstrSQL & "  ,KOSDATE    = " & intSysDate
        pstrSQL = pstrSQL & "  ,KOSTIME    = " & intSysTime
        pstrSQL = pstrSQL & " WHERE "
        pstrSQL = pstrSQL & "       KAISYA = " & mintKaisya
        pstrSQL = pstrSQL & "   AND CD     = " & mlngCd
        Fnc商品_原価変更処理 = FncSQL_write_Exec_No(pstrSQL)
    End Function

#End Region

#Region "JAN自動採番"
    ''JAN自動採番（単一）
    Public Function FncAuto_JAN_Get(intJan_Head As Integer) As Long
        ' lngFirst holds the first candidate that was rejected. Meeting it again means the
        ' sequence has wrapped back to where it started.
        FncAuto_JAN_Get = 0

        'JAN自動採番

        Dim lngJAN As Long = 0
        Dim lngFirst As Long = 0
        FncAuto_JAN_Get = 0
        ' This repeats until FncJAN_Get returns True, and throws once the sequence comes back to
        ' the first candidate, every code it reaches being in use.
        Do Until FncJAN_Get(intJan_Head, lngJAN)
            If mlngCd = lngFirst Then Throw New Exception("商品CDを自動採番することができません。")
            If lngFirst = 0 Then lngFirst = mlngCd
        Loop

        FncAuto_JAN_Get = lngJAN

    End Function

    ''' <summary>
    ''' Each call draws one value from pfcGetLabelSEQ_999 and makes one candidate from it. The
    ''' candidate is accepted only when fncSyohn_Check_All returns False. mlngCd keeps the candidate
    ''' even when it is rejected, which is what the loop in the single FncAuto_JAN_Get compares
    ''' against.
    ''' </summary>
    Public Function FncJAN_Get(intJan_Head As Integer, ByRef lngJAN As Long) As Boolean
        FncJAN_Get = False
        'mintJan_Head=1はJAN10000000000
        'mintJan_Head=2はJAN20000000000
        'mintJan_Head=3はJAN30000000000
        'mintJan_Head=4はJAN40000000000
        'mintJan_Head=5はJAN50000000000
        'mintJan_Head=6はJAN60000000000
        'mintJan_Head=7はJAN70000000000
        'mintJan_Head=8はJAN80000000000
        'mintJan_Head=9はJAN90000000000
        Dim intLabelSEQ_999 As Integer
        With mobjcommDB
            .pfcGetLabelSEQ_999()
            intLabelSEQ_999 = .mintLabelSEQ_999
        End With
        'cls共通
        With mobjJAN管理
            ' The head digit sits above the sequence value. For example, head 2 with sequence 57
            ' gives 20000000057, which is passed to fncＪＡＮ_Chk_Add, and mlngOutJAN is taken as the
            ' code.
            .mlngInJAN = intJan_Head * 10000000000 + intLabelSEQ_999
            .fncＪＡＮ_Chk_Add()
            mlngCd = .mlngOutJAN
            If fncSyohn_Check_All() = False Then
                lngJAN = .mlngOutJAN
                FncJAN_Get = True
            End If
        End With

    End Function
    ''JAN自動採番（範囲指定）
    Public Function FncAuto_JAN_Get(janFrom As Long, janTo As Long) As Long
        ' The search starts from the largest code already stored for this company within the
        ' range. When there is none, NVL turns the result into 0 and janFrom is used instead.
        Dim pstrSQL As String = "SELECT"
        pstrSQL = pstrSQL & "  NVL(MAX(CD)   ,0   ) AS CD "
        pstrSQL = pstrSQL & " FROM SYOHN"
        pstrSQL = pstrSQL & "      WHERE KAISYA  =  " & mintKaisya
        pstrSQL = pstrSQL & "        AND CD BETWEEN " & janFrom & " AND " & janTo
        FncAuto_JAN_Get = 0
        If fncSQL_Read_Exec(pstrSQL) = True Then
            If drdMate.Read = True Then
                FncAuto_JAN_Get = drdMate("CD")
            End If
            drdMate.Close()
        End If
        If FncAuto_JAN_Get = 0 Then FncAuto_JAN_Get = janFrom
        ' The loop counts on the code with its last digit dropped, and fncＪＡＮ_Chk_Add rebuilds a
        ' full code from each stem. For example, if MAX(CD) is 2000000000123, the stem
        ' 200000000012 steps to 200000000013 before the first check. The first stem tried is
        ' therefore one past the starting value's stem.
        FncAuto_JAN_Get = FncAuto_JAN_Get \ 10
        While FncAuto_JAN_Get < janTo \ 10
            FncAuto_JAN_Get = FncAuto_JAN_Get + 1
            'cls共通
            With mobjJAN管理
                .mlngInJAN = FncAuto_JAN_Get
                .fncＪＡＮ_Chk_Add()
                mlngCd = .mlngOutJAN
                ' The rebuilt code can exceed janTo even when its stem is below janTo \ 10, so it
                ' is checked against the upper bound. mlngCd is set first because
                ' fncSyohn_Check_All is called right after.
                If .mlngOutJAN <= janTo AndAlso fncSyohn_Check_All() = False Then
                    Return .mlngOutJAN
                End If
            End With
        End While

        ' This is reached once every code up to janTo, check digit included, is in use.
        Throw New Exception("商品CDを自動採番することができません。")
    End Function

#End Region

#Region "リンク項目関連"

    ''' <summary>
    ''' Looks up the name of product mlngCd over the database link in mstrLink. The result is the
    ''' outcome of fncSQL_Read_Exec, not whether a row was found. When no row matches,
    ''' mstrSyohn_Name stays "".
    ''' </summary>
    Public Function FncSyohn_Check_Link() As Boolean
        Dim pblnExist As Boolean
        Dim pstrSQL As String = ""

        FncSyohn_Check_Link = False

        Dim strTable As String = "SYOHN@" & mstrLink
        pstrSQL = " SELECT "
        pstrSQL = pstrSQL & "  NVL(NM, ' ') "
        pstrSQL = pstrSQL & " FROM  " & strTable
        pstrSQL = pstrSQL & " WHERE "
        pstrSQL = pstrSQL & "       KAISYA = " & mintKaisya_Link
        ' When mintSyohnTenpoLock is 0, a store filter is added only for store numbers from 1 to
        ' 99998, so 0 or 99999 searches every store. Any other lock value forces the lookup onto
        ' the TENPO 0 row.
        If mintSyohnTenpoLock = 0 Then
            If mintTenpo > 0 And mintTenpo < 99999 Then
                pstrSQL = pstrSQL & "   AND TENPO  = " & mintTenpo
            End If
        Else
            pstrSQL = pstrSQL & "   AND TENPO  = 0 "
        End If
        pstrSQL = pstrSQL & "   AND CD     = " & mlngCd
        ' ROWNUM = 1 keeps the reader to a single row when several stores hold the same code.
        pstrSQL = pstrSQL & "   AND ROWNUM = 1 "
        mstrSyohn_Name = ""
        pblnExist = fncSQL_Read_Exec(pstrSQL)
        If pblnExist = True Then
            With drdMate
                If .Read = True Then
                    mstrSyohn_Name = .Item(0).ToString
                End If
            End With
        End If
        ' The reader is closed whether or not a row was read, and only if one was ever assigned.
        If drdMate IsNot Nothing Then drdMate.Close()

        FncSyohn_Check_Link = pblnExist
    End Function

    ''' <summary>
    ''' The insert SQL is built by subSYOHN_Insert_SQL_Link into pstrSQL by reference. The result
    ''' comes from FncSQL_write_Exec_No.
    ''' </summary>
    Public Function FncSyohn_Insert_Link_Main() As Boolean
        FncSyohn_Insert_Link_Main = True

        Dim pstrSQL As String = ""
        Call subSYOHN_Insert_SQL_Link(pstrSQL)
        FncSyohn_Insert_Link_Main = FncSQL_write_Exec_No(pstrSQL)

    End Function

    ''' <summary>
    ''' Works the same way as the insert above, with subSYOHN_UpDate_SQL_Link building the SQL.
    ''' </summary>
    Public Function FncSyohn_Update_Link_Main() As Boolean
        FncSyohn_Update_Link_Main = True

        Dim pstrSQL As String = ""
        Call subSYOHN_UpDate_SQL_Link(pstrSQL)
        FncSyohn_Update_Link_Main = FncSQL_write_Exec_No(pstrSQL)

    End Function
#End Region

End Class
