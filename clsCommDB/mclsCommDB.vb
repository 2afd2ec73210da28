' mclsCommDB: the settings file (KEY=VALUE lines: CONNECT, MULTIPLETAX), the connection, the log
' beside the settings file, the system date and the label sequence.
Public Class mclsCommDB

    ''' <summary>
    ''' Path of the settings file. Set it before pfc共通開始, which reads it, and before any log call,
    ''' because psbログ出力 writes to this path with the extension changed to .log, so app.ini logs to
    ''' app.log.
    ''' </summary>
    Public mstrPATH As String
    Public mcnnMate As New OracleConnection()
    Public mbln起動終了No_Log As Boolean = False
    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mintLabelSEQ_999 As Integer
    Public MultipleTax As Integer = 0

    Private mstrCONNECT As String = ""
    Private Const mstrPGMID As String = "clsCommDB"

    '設定ファイルを読む
    Public Function pfc共通開始(ByVal blnLog As Boolean) As Boolean
        Try
            ' Each line is split at its first equals sign, and the key is trimmed and upper-cased,
            ' so " connect = x" matches CONNECT. Lines without "=" and unknown keys are skipped,
            ' and a repeated key keeps its last value.
            For Each strLine As String In IO.File.ReadAllLines(mstrPATH)
                Dim intEq As Integer = strLine.IndexOf("="c)
                If intEq < 0 Then Continue For
                Select Case strLine.Substring(0, intEq).Trim().ToUpper()
                    Case "CONNECT" : mstrCONNECT = strLine.Substring(intEq + 1).Trim()
                    Case "MULTIPLETAX" : MultipleTax = CInt(strLine.Substring(intEq + 1))
                End Select
            Next
        Catch ex As Exception
            ' A missing file, or a MULTIPLETAX value that CInt cannot convert, ends here with
            ' False, and no start entry is logged.
            Return False
        End Try
        If blnLog = True Then psbログ出力(mstrPGMID & ",開始")
        Return True
    End Function

    'データベースへ接続する
    Public Function pfcDBOpen() As Boolean
        Try
            ' This stays empty when pfc共通開始 was not called or found no CONNECT line; Open then
            ' fails and the string is written to the log.
            mcnnMate.ConnectionString = mstrCONNECT
            mcnnMate.Open()
        Catch ex As Exception
            psbログ出力ERR(mstrPGMID, mstrCONNECT, ex)
            Return False
        End Try
        Return True
    End Function

    Public Sub psb共通終了()
        If mbln起動終了No_Log = False Then psbログ出力(mstrPGMID & ",終了")
    End Sub

    'ログは設定ファイルと同じ場所に拡張子 .log で出力する
    Public Sub psbログ出力(ByVal strText As String)
        IO.File.AppendAllText(IO.Path.ChangeExtension(mstrPATH, ".log"), Format(Now, "yyyy/MM/dd HH:mm:ss") & " " & strText & vbCrLf)
    End Sub

    Public Sub psbログ出力ERR(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
        psbログ出力(strPGMID & ",ERR," & strSQL & If(ex Is Nothing, "", "," & ex.Message))
    End Sub

    '無人運転用
    Public Sub psbログ出力ERR_LOG(ByVal strPGMID As String, ByVal strSQL As String, ByVal ex As Exception)
        psbログ出力ERR(strPGMID, strSQL, ex)
    End Sub

    Public Function pfcGetSysdate() As Boolean
        Dim dtmNow As DateTime = Now
        ' Date and time come from one reading of the clock, so they agree; 9:05:07 becomes the
        ' integer 90507.
        mintSYSDATE = CInt(dtmNow.ToString("yyyyMMdd"))
        mintSYSDATE_Time = CInt(dtmNow.ToString("HHmmss"))
        Return True
    End Function

    'ラベル採番
    Public Function pfcGetLabelSEQ_999() As Boolean
        Dim cmd As New OracleCommand()
        cmd.Connection = mcnnMate
        cmd.CommandText = "SELECT LABELSEQ_999.NEXTVAL FROM DUAL"
        Try
            Dim drd As OracleDataReader = cmd.ExecuteReader()
            ' Needs an open mcnnMate. If no row comes back, the previous number stays and True is
            ' still returned; a value outside Integer range throws and gives False.
            If drd.Read() Then mintLabelSEQ_999 = CInt(drd.Item(0))
            drd.Close()
        Catch ex As Exception
            psbログ出力ERR(mstrPGMID, cmd.CommandText, ex)
            Return False
        End Try
        Return True
    End Function

End Class
