''' <summary>
''' 商品変更履歴（SYOHNPR）クラス。接続・トランザクション・共通DBクラスは呼び出し元から渡される。
''' </summary>
Public Class mclsSYOHNPR

#Region "メンバー変数"

    ''' <summary>
    ''' Shared with the caller, which opens the connection and begins and commits the transaction.
    ''' This class only runs statements in it and rolls it back when an insert fails.
    ''' </summary>
    Public mcnnMate As OracleConnection         '呼び出し元の接続
    Public mtrnOracle As OracleTransaction      '呼び出し元のトランザクション
    ''' <summary>
    ''' Used here only to write error entries to the log.
    ''' </summary>
    Public mobjcommDB As mclsCommDB             '呼び出し元の共通DBクラス（ログ出力）

    Public mblnSyohnPR_HUkin_Chk As Boolean     'false:桁違反ﾁｪｯｸ
    Public mblnSyohnPR_DATE2_Chk As Boolean     'false:建値変更日０ﾁｪｯｸ

    'フィールド項目（SYOHNPR）
    Public mintKAISYA As Integer
    ''' <summary>
    ''' KAISYA through UKIN2_K2 mirror the SYOHNPR columns of the same names, and Fnc商品履歴_新規 binds
    ''' each one. KAISYA, TENPO and CD also pick the SYOHN row that subSYOHN_To_SYOHNPR_SQL copies.
    ''' </summary>
    Public mintTENPO As Integer
    ''' <summary>
    ''' CD, SCD, TANTO, OYACD and PR_TANTO are Long, unlike the Integer code fields, so they can
    ''' hold and bind values beyond Integer's range.
    ''' </summary>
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
    ''' <summary>
    ''' Quantity and amount fields are Decimal, so fractional values reach the database without
    ''' floating-point rounding.
    ''' </summary>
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
    ''' <summary>
    ''' SIIRE1 and SIIRE2 each head a block of four amounts with the same shape as the UKINS to DKIN
    ''' block after SIIRE. Both insert paths keep that order.
    ''' </summary>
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
    ''' <summary>
    ''' Date and time fields are plain Integers. sub商品履歴_Clear_All sets them to 0, and Fnc商品履歴_新規
    ''' writes whatever number they hold.
    ''' </summary>
    Public mintUDATE As Integer
    Public mintSETDATE As Integer
    Public mintHENDATE As Integer
    Public mintDELDATE As Integer
    Public mintKOSDATE As Integer
    Public mintKOSTIME As Integer
    Public mintTNMTNO As Integer
    ''' <summary>
    ''' This is column data for PGMID, bound by Fnc商品履歴_新規. The program ID in this class's log
    ''' entries comes from the constant mstrPGMNM instead.
    ''' </summary>
    Public mstrPGMID As String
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
    ''' <summary>
    ''' Ten amount pairs, each value followed by its S variant; both insert paths list them in this
    ''' order.
    ''' </summary>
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
    Public mintNBRITU As Integer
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
    Public mintTAXNO_D As Integer
    Public mintTAXNO As Integer
    Public mintTAXNO2 As Integer
    ''' <summary>
    ''' The K2 amounts follow the tax numbers and are the last columns shared with SYOHN.
    ''' </summary>
    Public mdecUKINS_K2 As Decimal
    Public mdecUKIN_K2 As Decimal
    Public mdecUKINS1_K2 As Decimal
    Public mdecUKIN1_K2 As Decimal
    Public mdecUKINS2_K2 As Decimal
    Public mdecUKIN2_K2 As Decimal

    ''' <summary>
    ''' The PR_ fields describe the history entry, not the product. Fnc商品履歴_新規 binds them as
    ''' parameters. subSYOHN_To_SYOHNPR_SQL writes their current values into the SQL text, so set
    ''' them before calling that builder.
    ''' </summary>
    Public mintPR_MODE As Integer
    Public mintPR_DATE As Integer
    Public mintPR_TIME As Integer
    Public mintPR_TNMTNO As Integer
    Public mlngPR_TANTO As Long
    Public mstrPR_PGMID As String

    '自プログラム名
    Private Const mstrPGMNM As String = "clsSYOHNPR"

#End Region

#Region "初期化"

    '商品履歴データ領域初期化
    Public Sub sub商品履歴_Clear_All()

        ' Resets every column field, including the PR_ fields, so a reused instance carries
        ' nothing from an earlier row into the next insert. The two check flags are left as they
        ' are. Call this before filling the fields for a new entry.
        mintKAISYA = 0
        mintTENPO = 0
        mlngCD = 0
        mlngSCD = 0
        ' Most String fields reset to an empty string, which Oracle stores as NULL. OPEN1, MEMO,
        ' GAZOU and PR_PGMID reset to a single space instead.
        mstrNM = ""
        mstrKANA = ""
        mstrKIKAKU = ""
        mintBUMON = 0
        mintMAKER = 0
        mintCLASS = 0
        mintREPOT = 0
        mstrHINBAN = ""
        mstrCOLOR = ""
        mstrSSIZE = ""
        mintURITAX = 0
        mintSIRTAX = 0
        mintITAK = 0
        mintSETKUB = 0
        mintNKUBN1 = 0
        mintNKUBN2 = 0
        ' The only numeric field reset to 1 rather than 0.
        mintPBAISU = 1
        mintMIX = 0
        mintTANABAN = 0
        mlngTANTO = 0
        mintSYUKYU = 0
        mdecDOSUU = 0
        mdecYOURYOU = 0
        mdecIRISUU = 0
        mintTANI = 0
        mdecTEIKA = 0
        mdecIDKIN = 0
        mintSIIRE = 0
        mdecUKINS = 0
        mdecUKIN = 0
        mdecDKINS = 0
        mdecDKIN = 0
        mdecTUKINS = 0
        mdecTUKIN = 0
        mdecTDKINS = 0
        mdecTDKIN = 0
        mintSIIRE1 = 0
        mdecUKINS1 = 0
        mdecUKIN1 = 0
        mdecDKINS1 = 0
        mdecDKIN1 = 0
        mintSIIRE2 = 0
        mdecUKINS2 = 0
        mdecUKIN2 = 0
        mdecDKINS2 = 0
        mdecDKIN2 = 0
        mdecKUKIN1 = 0
        mdecKUKIN2 = 0
        mdecKUKIN3 = 0
        mintUDATE = 0
        mintSETDATE = 0
        mintHENDATE = 0
        mintDELDATE = 0
        mintKOSDATE = 0
        mintKOSTIME = 0
        mintTNMTNO = 0
        ' PGMID is cleared to an empty string, so set it whenever the column should hold a program
        ' ID.
        mstrPGMID = ""
        mintSSDATE = 0
        mintESDATE = 0
        mintCOLONO = 0
        mintSIZENO = 0
        mintKISETU = 0
        mintGENKA = 0
        mintPRES = 0
        mintKIKAKCD1 = 0
        mintKIKAKCD2 = 0
        mintKIKAKCD3 = 0
        mintKIKAKCD4 = 0
        mintKIKAKCD5 = 0
        mintKIKAKCD6 = 0
        mintHINKUBN1 = 0
        mintHINKUBN2 = 0
        mdecZKOSU = 0
        mdecZDKEI = 0
        mdecZUKEI = 0
        mstrOPEN1 = " "
        mintKINKYU = 0
        mintKDATE = 0
        mdecHUkin1 = 0
        mdecHUkin1S = 0
        mdecHUkin2 = 0
        mdecHUkin2S = 0
        mdecHUkin3 = 0
        mdecHUkin3S = 0
        mdecHUkin4 = 0
        mdecHUkin4S = 0
        mdecHUkin5 = 0
        mdecHUkin5S = 0
        mdecHUkin6 = 0
        mdecHUkin6S = 0
        mdecHUkin7 = 0
        mdecHUkin7S = 0
        mdecHUkin8 = 0
        mdecHUkin8S = 0
        mdecHUkin9 = 0
        mdecHUkin9S = 0
        mdecHUkin10 = 0
        mdecHUkin10S = 0
        mintHTDATE = 0
        mintSMDATE = 0
        mstrMEMO = " "
        mintNBRITU = 0
        mintHMINSUU = 0
        mintHMAXSUU = 0
        mstrGAZOU = " "
        mintHINBAN_N = 0
        mintCOLOR_N = 0
        mintHKOSU = 0
        mintHCDATE = 0
        mintBHDATE = 0
        mintMENKUBN = 0
        mintHIRYONO = 0
        mintGEKIBUTU = 0
        mdecYUKIN = 0
        mdecYUKINS = 0
        mdecKIUKIN = 0
        mdecKIUKINS = 0
        mintTANABAN2 = 0
        mintTANABAN3 = 0
        mlngOYACD = 0
        mintMKUBN = 0
        mintFPOINT = 0
        mintTAXNO_D = 0
        mintTAXNO = 0
        mintTAXNO2 = 0
        mdecUKINS_K2 = 0
        mdecUKIN_K2 = 0
        mdecUKINS1_K2 = 0
        mdecUKIN1_K2 = 0
        mdecUKINS2_K2 = 0
        mdecUKIN2_K2 = 0

        ' PR_MODE, PR_DATE, PR_TIME, PR_TNMTNO and PR_TANTO return to 0, so each new history entry
        ' needs them set again.
        mintPR_MODE = 0
        mintPR_DATE = 0
        mintPR_TIME = 0
        mintPR_TNMTNO = 0
        mlngPR_TANTO = 0
        ' If the caller leaves this unset, subSYOHN_To_SYOHNPR_SQL writes the literal ' ' and
        ' Fnc商品履歴_新規 binds a single space.
        mstrPR_PGMID = " "

    End Sub

#End Region

#Region "更新処理"

    '**********************************************************************
    '処 理 名：商品変更履歴 新規
    '関 数 名：Fnc商品履歴_新規
    '機能　　：メンバー変数からSYOHNPRを１件追加。呼び出し元のトランザクションで実行
    '          エラー時はロールバックしてFalse
    '**********************************************************************
    Public Function Fnc商品履歴_新規() As Boolean

        ' One command collects the parameters first and, at the end, the text that refers to them.
        Dim cmdMate As OracleCommand = New OracleCommand()
        Dim strCOL As String = ""
        Dim strVAL As String = ""
        Dim strSQL As String = ""

        ' Starts as True, so only the Catch path can report failure.
        Fnc商品履歴_新規 = True

        Try
            ' Each call appends the column name to strCOL, a placeholder to strVAL and a parameter
            ' to the command, so the three lists stay in step. Adding a column takes one call
            ' here, and the order of calls only sets the column order of the INSERT.
            Call subParam_Add(cmdMate, strCOL, strVAL, "KAISYA", mintKAISYA)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TENPO", mintTENPO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "CD", mlngCD)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SCD", mlngSCD)
            ' String fields are passed as they stand. sub商品履歴_Clear_All gives each one a value, so
            ' call it before filling the fields.
            Call subParam_Add(cmdMate, strCOL, strVAL, "NM", mstrNM)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KANA", mstrKANA)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKU", mstrKIKAKU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "BUMON", mintBUMON)
            Call subParam_Add(cmdMate, strCOL, strVAL, "MAKER", mintMAKER)
            Call subParam_Add(cmdMate, strCOL, strVAL, "CLASS", mintCLASS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "REPOT", mintREPOT)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HINBAN", mstrHINBAN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "COLOR", mstrCOLOR)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SSIZE", mstrSSIZE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "URITAX", mintURITAX)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SIRTAX", mintSIRTAX)
            Call subParam_Add(cmdMate, strCOL, strVAL, "ITAK", mintITAK)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SETKUB", mintSETKUB)
            Call subParam_Add(cmdMate, strCOL, strVAL, "NKUBN1", mintNKUBN1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "NKUBN2", mintNKUBN2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PBAISU", mintPBAISU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "MIX", mintMIX)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TANABAN", mintTANABAN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TANTO", mlngTANTO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SYUKYU", mintSYUKYU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DOSUU", mdecDOSUU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "YOURYOU", mdecYOURYOU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "IRISUU", mdecIRISUU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TANI", mintTANI)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TEIKA", mdecTEIKA)
            Call subParam_Add(cmdMate, strCOL, strVAL, "IDKIN", mdecIDKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SIIRE", mintSIIRE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKINS", mdecUKINS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKIN", mdecUKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DKINS", mdecDKINS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DKIN", mdecDKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TUKINS", mdecTUKINS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TUKIN", mdecTUKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TDKINS", mdecTDKINS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TDKIN", mdecTDKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SIIRE1", mintSIIRE1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKINS1", mdecUKINS1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKIN1", mdecUKIN1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DKINS1", mdecDKINS1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DKIN1", mdecDKIN1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SIIRE2", mintSIIRE2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKINS2", mdecUKINS2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKIN2", mdecUKIN2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DKINS2", mdecDKINS2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DKIN2", mdecDKIN2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KUKIN1", mdecKUKIN1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KUKIN2", mdecKUKIN2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KUKIN3", mdecKUKIN3)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UDATE", mintUDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SETDATE", mintSETDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HENDATE", mintHENDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "DELDATE", mintDELDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KOSDATE", mintKOSDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KOSTIME", mintKOSTIME)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TNMTNO", mintTNMTNO)
            ' Binds the public mstrPGMID field, not the log constant mstrPGMNM.
            Call subParam_Add(cmdMate, strCOL, strVAL, "PGMID", mstrPGMID)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SSDATE", mintSSDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "ESDATE", mintESDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "COLONO", mintCOLONO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SIZENO", mintSIZENO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KISETU", mintKISETU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "GENKA", mintGENKA)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PRES", mintPRES)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKCD1", mintKIKAKCD1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKCD2", mintKIKAKCD2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKCD3", mintKIKAKCD3)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKCD4", mintKIKAKCD4)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKCD5", mintKIKAKCD5)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIKAKCD6", mintKIKAKCD6)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HINKUBN1", mintHINKUBN1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HINKUBN2", mintHINKUBN2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "ZKOSU", mdecZKOSU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "ZDKEI", mdecZDKEI)
            Call subParam_Add(cmdMate, strCOL, strVAL, "ZUKEI", mdecZUKEI)
            Call subParam_Add(cmdMate, strCOL, strVAL, "OPEN1", mstrOPEN1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KINKYU", mintKINKYU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KDATE", mintKDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin1", mdecHUkin1)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin1S", mdecHUkin1S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin2", mdecHUkin2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin2S", mdecHUkin2S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin3", mdecHUkin3)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin3S", mdecHUkin3S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin4", mdecHUkin4)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin4S", mdecHUkin4S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin5", mdecHUkin5)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin5S", mdecHUkin5S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin6", mdecHUkin6)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin6S", mdecHUkin6S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin7", mdecHUkin7)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin7S", mdecHUkin7S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin8", mdecHUkin8)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin8S", mdecHUkin8S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin9", mdecHUkin9)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin9S", mdecHUkin9S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin10", mdecHUkin10)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HUkin10S", mdecHUkin10S)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HTDATE", mintHTDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "SMDATE", mintSMDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "MEMO", mstrMEMO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "NBRITU", mintNBRITU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HMINSUU", mintHMINSUU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HMAXSUU", mintHMAXSUU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "GAZOU", mstrGAZOU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HINBAN_N", mintHINBAN_N)
            Call subParam_Add(cmdMate, strCOL, strVAL, "COLOR_N", mintCOLOR_N)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HKOSU", mintHKOSU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HCDATE", mintHCDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "BHDATE", mintBHDATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "MENKUBN", mintMENKUBN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "HIRYONO", mintHIRYONO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "GEKIBUTU", mintGEKIBUTU)
            Call subParam_Add(cmdMate, strCOL, strVAL, "YUKIN", mdecYUKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "YUKINS", mdecYUKINS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIUKIN", mdecKIUKIN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "KIUKINS", mdecKIUKINS)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TANABAN2", mintTANABAN2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TANABAN3", mintTANABAN3)
            Call subParam_Add(cmdMate, strCOL, strVAL, "OYACD", mlngOYACD)
            Call subParam_Add(cmdMate, strCOL, strVAL, "MKUBN", mintMKUBN)
            Call subParam_Add(cmdMate, strCOL, strVAL, "FPOINT", mintFPOINT)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TAXNO_D", mintTAXNO_D)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TAXNO", mintTAXNO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "TAXNO2", mintTAXNO2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKINS_K2", mdecUKINS_K2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKIN_K2", mdecUKIN_K2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKINS1_K2", mdecUKINS1_K2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKIN1_K2", mdecUKIN1_K2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKINS2_K2", mdecUKINS2_K2)
            Call subParam_Add(cmdMate, strCOL, strVAL, "UKIN2_K2", mdecUKIN2_K2)
            ' The PR_ fields come last, after every column shared with SYOHN.
            Call subParam_Add(cmdMate, strCOL, strVAL, "PR_MODE", mintPR_MODE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PR_DATE", mintPR_DATE)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PR_TIME", mintPR_TIME)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PR_TNMTNO", mintPR_TNMTNO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PR_TANTO", mlngPR_TANTO)
            Call subParam_Add(cmdMate, strCOL, strVAL, "PR_PGMID", mstrPR_PGMID)

            ' With KAISYA = 1 and TENPO = 20, the first two calls leave strCOL as " KAISYA, TENPO"
            ' and strVAL as " :KAISYA, :TENPO". The statement therefore begins INSERT INTO SYOHNPR
            ' ( KAISYA, TENPO and ends ,PR_SEQ ) VALUES ( ... ,SYOHNSEQ_888.NEXTVAL ). PR_SEQ has
            ' no field; it takes the next sequence value on every insert.
            strSQL = "INSERT INTO SYOHNPR (" & strCOL & " ,PR_SEQ ) VALUES (" & strVAL & " ,SYOHNSEQ_888.NEXTVAL ) "

            With cmdMate
                .CommandType = CommandType.Text
                .CommandText = strSQL
                .Connection = mcnnMate
                ' Runs inside the caller's transaction. Nothing is committed here, so the row
                ' stays invisible to other sessions until the caller commits.
                .Transaction = mtrnOracle
            End With

            ' Parameters were added in the same order as their placeholders and under the same
            ' names, so binding lines up whether the provider matches by position or by name.
            cmdMate.ExecuteNonQuery()

        Catch ex As Exception
            ' Rollback undoes the caller's whole transaction, not just this insert. If the failure
            ' came from a subParam_Add call, strSQL is still empty and the log entry shows only
            ' the message.
            mtrnOracle.Rollback()
            mobjcommDB.psbログ出力ERR(mstrPGMNM, strSQL, ex)
            Fnc商品履歴_新規 = False
        End Try

    End Function

    '項目名をINSERTの項目リスト・VALUESリストに追加し、値をパラメータに追加する
    Private Sub subParam_Add(ByVal cmdMate As OracleCommand, ByRef strCOL As String, ByRef strVAL As String, _
                             ByVal strName As String, ByVal objValue As Object)

        ' Only strCOL is tested, which works because the two strings grow together. The first call
        ' adds no leading comma; each later call adds one to both strings.
        If strCOL <> "" Then
            strCOL = strCOL & ","
            strVAL = strVAL & ","
        End If
        ' With strName HUkin1, this appends " HUkin1" to the column list and " :HUkin1" to the
        ' values list, so the column name doubles as the bind name.
        strCOL = strCOL & " " & strName
        strVAL = strVAL & " :" & strName
        ' The parameter name carries the colon, matching the placeholder text. The value is passed
        ' as Object, so its type follows the field's Integer, Long, Decimal or String type.
        cmdMate.Parameters.Add(New OracleParameter(":" & strName, objValue))

    End Sub

    '**********************************************************************
    '処 理 名：ＳＹＯＨＮ－＞ＳＹＯＨＮＰＲ SQL作成
    '関 数 名：subSYOHN_To_SYOHNPR_SQL
    '機能　　：会社・店舗・商品コードの商品を履歴へ退避するSQL（実行は呼び出し元）
    '          PR_SEQはSYOHNSEQ_888から取得、PR_MODE～PR_PGMIDはメンバー変数
    '**********************************************************************
    Public Sub subSYOHN_To_SYOHNPR_SQL(ByRef strSQL As String)

        ' The same list is used twice, as the INSERT column list and as the SELECT list, so each
        ' column copies into the SYOHNPR column of the same name. Any name added here must exist
        ' in both SYOHN and SYOHNPR.
        Dim strCOL As String = ""
        'SYOHNとSYOHNPRに共通の項目
        strCOL = strCOL & "  KAISYA "
        strCOL = strCOL & " ,TENPO "
        strCOL = strCOL & " ,CD "
        strCOL = strCOL & " ,SCD "
        strCOL = strCOL & " ,NM "
        strCOL = strCOL & " ,KANA "
        strCOL = strCOL & " ,KIKAKU "
        strCOL = strCOL & " ,BUMON "
        strCOL = strCOL & " ,MAKER "
        strCOL = strCOL & " ,CLASS "
        strCOL = strCOL & " ,REPOT "
        strCOL = strCOL & " ,HINBAN "
        strCOL = strCOL & " ,COLOR "
        strCOL = strCOL & " ,SSIZE "
        strCOL = strCOL & " ,URITAX "
        strCOL = strCOL & " ,SIRTAX "
        strCOL = strCOL & " ,ITAK "
        strCOL = strCOL & " ,SETKUB "
        strCOL = strCOL & " ,NKUBN1 "
        strCOL = strCOL & " ,NKUBN2 "
        strCOL = strCOL & " ,PBAISU "
        strCOL = strCOL & " ,MIX "
        strCOL = strCOL & " ,TANABAN "
        strCOL = strCOL & " ,TANTO "
        strCOL = strCOL & " ,SYUKYU "
        strCOL = strCOL & " ,DOSUU "
        strCOL = strCOL & " ,YOURYOU "
        strCOL = strCOL & " ,IRISUU "
        strCOL = strCOL & " ,TANI "
        strCOL = strCOL & " ,TEIKA "
        strCOL = strCOL & " ,IDKIN "
        strCOL = strCOL & " ,SIIRE "
        strCOL = strCOL & " ,UKINS "
        strCOL = strCOL & " ,UKIN "
        strCOL = strCOL & " ,DKINS "
        strCOL = strCOL & " ,DKIN "
        strCOL = strCOL & " ,TUKINS "
        strCOL = strCOL & " ,TUKIN "
        strCOL = strCOL & " ,TDKINS "
        strCOL = strCOL & " ,TDKIN "
        strCOL = strCOL & " ,SIIRE1 "
        strCOL = strCOL & " ,UKINS1 "
        strCOL = strCOL & " ,UKIN1 "
        strCOL = strCOL & " ,DKINS1 "
        strCOL = strCOL & " ,DKIN1 "
        strCOL = strCOL & " ,SIIRE2 "
        strCOL = strCOL & " ,UKINS2 "
        strCOL = strCOL & " ,UKIN2 "
        strCOL = strCOL & " ,DKINS2 "
        strCOL = strCOL & " ,DKIN2 "
        strCOL = strCOL & " ,KUKIN1 "
        strCOL = strCOL & " ,KUKIN2 "
        strCOL = strCOL & " ,KUKIN3 "
        strCOL = strCOL & " ,UDATE "
        strCOL = strCOL & " ,SETDATE "
        strCOL = strCOL & " ,HENDATE "
        strCOL = strCOL & " ,DELDATE "
        strCOL = strCOL & " ,KOSDATE "
        strCOL = strCOL & " ,KOSTIME "
        strCOL = strCOL & " ,TNMTNO "
        ' PGMID, like every column in this list, comes from the SYOHN row and not from the member
        ' fields.
        strCOL = strCOL & " ,PGMID "
        strCOL = strCOL & " ,SSDATE "
        strCOL = strCOL & " ,ESDATE "
        strCOL = strCOL & " ,COLONO "
        strCOL = strCOL & " ,SIZENO "
        strCOL = strCOL & " ,KISETU "
        strCOL = strCOL & " ,GENKA "
        strCOL = strCOL & " ,PRES "
        strCOL = strCOL & " ,KIKAKCD1 "
        strCOL = strCOL & " ,KIKAKCD2 "
        strCOL = strCOL & " ,KIKAKCD3 "
        strCOL = strCOL & " ,KIKAKCD4 "
        strCOL = strCOL & " ,KIKAKCD5 "
        strCOL = strCOL & " ,KIKAKCD6 "
        strCOL = strCOL & " ,HINKUBN1 "
        strCOL = strCOL & " ,HINKUBN2 "
        strCOL = strCOL & " ,ZKOSU "
        strCOL = strCOL & " ,ZDKEI "
        strCOL = strCOL & " ,ZUKEI "
        strCOL = strCOL & " ,OPEN1 "
        strCOL = strCOL & " ,KINKYU "
        strCOL = strCOL & " ,KDATE "
        strCOL = strCOL & " ,HUkin1 "
        strCOL = strCOL & " ,HUkin1S "
        strCOL = strCOL & " ,HUkin2 "
        strCOL = strCOL & " ,HUkin2S "
        strCOL = strCOL & " ,HUkin3 "
        strCOL = strCOL & " ,HUkin3S "
        strCOL = strCOL & " ,HUkin4 "
        strCOL = strCOL & " ,HUkin4S "
        strCOL = strCOL & " ,HUkin5 "
        strCOL = strCOL & " ,HUkin5S "
        strCOL = strCOL & " ,HUkin6 "
        strCOL = strCOL & " ,HUkin6S "
        strCOL = strCOL & " ,HUkin7 "
        strCOL = strCOL & " ,HUkin7S "
        strCOL = strCOL & " ,HUkin8 "
        strCOL = strCOL & " ,HUkin8S "
        strCOL = strCOL & " ,HUkin9 "
        strCOL = strCOL & " ,HUkin9S "
        strCOL = strCOL & " ,HUkin10 "
        strCOL = strCOL & " ,HUkin10S "
        strCOL = strCOL & " ,HTDATE "
        strCOL = strCOL & " ,SMDATE "
        strCOL = strCOL & " ,MEMO "
        strCOL = strCOL & " ,NBRITU "
        strCOL = strCOL & " ,HMINSUU "
        strCOL = strCOL & " ,HMAXSUU "
        strCOL = strCOL & " ,GAZOU "
        strCOL = strCOL & " ,HINBAN_N "
        strCOL = strCOL & " ,COLOR_N "
        strCOL = strCOL & " ,HKOSU "
        strCOL = strCOL & " ,HCDATE "
        strCOL = strCOL & " ,BHDATE "
        strCOL = strCOL & " ,MENKUBN "
        strCOL = strCOL & " ,HIRYONO "
        strCOL = strCOL & " ,GEKIBUTU "
        strCOL = strCOL & " ,YUKIN "
        strCOL = strCOL & " ,YUKINS "
        strCOL = strCOL & " ,KIUKIN "
        strCOL = strCOL & " ,KIUKINS "
        strCOL = strCOL & " ,TANABAN2 "
        strCOL = strCOL & " ,TANABAN3 "
        strCOL = strCOL & " ,OYACD "
        strCOL = strCOL & " ,MKUBN "
        strCOL = strCOL & " ,FPOINT "
        strCOL = strCOL & " ,TAXNO_D "
        strCOL = strCOL & " ,TAXNO "
        strCOL = strCOL & " ,TAXNO2 "
        strCOL = strCOL & " ,UKINS_K2 "
        strCOL = strCOL & " ,UKIN_K2 "
        strCOL = strCOL & " ,UKINS1_K2 "
        strCOL = strCOL & " ,UKIN1_K2 "
        strCOL = strCOL & " ,UKINS2_K2 "
        ' UKIN2_K2 closes the shared list; the PR_ columns are appended after it in the statement
        ' below.
        strCOL = strCOL & " ,UKIN2_K2 "

        ' INSERT ... SELECT copies in one statement. If no SYOHN row matches the key, nothing is
        ' inserted and no error occurs.
        strSQL = ""
        strSQL = strSQL & "INSERT INTO SYOHNPR (" & strCOL
        ' These PR_ columns must stay in the same order as the values appended after the SELECT
        ' list.
        strSQL = strSQL & " ,PR_SEQ "
        strSQL = strSQL & " ,PR_MODE "
        strSQL = strSQL & " ,PR_DATE "
        strSQL = strSQL & " ,PR_TIME "
        strSQL = strSQL & " ,PR_TNMTNO "
        strSQL = strSQL & " ,PR_TANTO "
        strSQL = strSQL & " ,PR_PGMID "
        strSQL = strSQL & " ) "
        strSQL = strSQL & " SELECT " & strCOL
        ' NEXTVAL is evaluated for each selected row, giving each copied row its own PR_SEQ from
        ' the same sequence Fnc商品履歴_新規 uses.
        strSQL = strSQL & " ,SYOHNSEQ_888.NEXTVAL"     'PR_SEQ
        ' Numeric members are written as literal text, so PR_MODE 2 and PR_TNMTNO 5 give " ,2" and
        ' " ,5".
        strSQL = strSQL & " ," & mintPR_MODE       'PR_MODE
        strSQL = strSQL & " ," & mintPR_DATE       'PR_DATE
        strSQL = strSQL & " ," & mintPR_TIME       'PR_TIME
        strSQL = strSQL & " ," & mintPR_TNMTNO     'PR_TNMTNO
        strSQL = strSQL & " ," & mlngPR_TANTO      'PR_TANTO
        ' Each single quote is doubled so the value stays one string literal: O'K becomes 'O''K',
        ' and the single space left by sub商品履歴_Clear_All becomes ' '.
        strSQL = strSQL & " , '" & Replace(mstrPR_PGMID, "'", "''") & "'"   'PR_PGMID
        strSQL = strSQL & " FROM SYOHN "
        strSQL = strSQL & "  WHERE "
        ' The key comes from the member fields. The SQL is only returned, and the caller runs it
        ' in its own transaction.
        strSQL = strSQL & "        KAISYA = " & mintKAISYA
        strSQL = strSQL & "    AND TENPO  = " & mintTENPO
        strSQL = strSQL & "    AND CD     = " & mlngCD

    End Sub

#End Region

End Class
