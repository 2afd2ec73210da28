Imports Oracle.DataAccess.Client

' Makes a fresh database from db/schema.sql (and, when asked, LINK.db beside it) with a settings
' file in a temporary folder, and hands back a connected mclsSYOHN, as a caller program has it.
Friend Module TestDb

    Friend Function fncConnect(Optional intMultipleTax As Integer = 0, Optional blnLink As Boolean = False) As mclsSYOHN
        Dim strDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "clsSYOHN." & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(strDir)
        subCreate(IO.Path.Combine(strDir, "MAIN.db"))
        If blnLink Then subCreate(IO.Path.Combine(strDir, "LINK.db"))
        Dim strIni As String = IO.Path.Combine(strDir, "clsSYOHN.ini")
        IO.File.WriteAllText(strIni, "CONNECT=Data Source=" & IO.Path.Combine(strDir, "MAIN.db") & ";User Id=MATE;Password=MATE" & vbLf &
                                     "MULTIPLETAX=" & intMultipleTax & vbLf)
        Dim obj As New mclsSYOHN
        obj.sub接続開始(strIni)
        obj.sub商品_Clear_All()
        Return obj
    End Function

    Private Sub subCreate(strFile As String)
        IO.File.WriteAllBytes(strFile, New Byte() {})
        Dim cnn As New OracleConnection()
        cnn.ConnectionString = "Data Source=" & strFile
        cnn.Open()
        Dim cmd As New OracleCommand()
        cmd.Connection = cnn
        cmd.CommandText = IO.File.ReadAllText(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"))
        cmd.ExecuteNonQuery()
        cnn.Close()
    End Sub

    ' Runs SQL of the test's own on the object's connection.
    Friend Function fncExec(obj As mclsSYOHN, strSQL As String) As Integer
        Dim cmd As New OracleCommand()
        cmd.Connection = obj.mcnnMate
        cmd.CommandText = strSQL
        Return cmd.ExecuteNonQuery()
    End Function

    ' Puts one live SYOHN row in place: the key, DELDATE 0, and the extra columns and values given.
    Friend Sub subSyohn(obj As mclsSYOHN, intKaisya As Integer, intTenpo As Integer, lngCd As Long, Optional strCols As String = "", Optional strValues As String = "")
        fncExec(obj, "INSERT INTO SYOHN (KAISYA, TENPO, CD, DELDATE" & If(strCols = "", "", ", " & strCols) & ") VALUES (" &
                     intKaisya & ", " & intTenpo & ", " & lngCd & ", 0" & If(strValues = "", "", ", " & strValues) & ")")
    End Sub

    ' The first column of the first row, or Nothing when there is no row.
    Friend Function fncValue(obj As mclsSYOHN, strSQL As String) As Object
        Dim cmd As New OracleCommand()
        cmd.Connection = obj.mcnnMate
        cmd.CommandText = strSQL
        Dim drd As OracleDataReader = cmd.ExecuteReader()
        fncValue = If(drd.Read(), drd.Item(0), Nothing)
        drd.Close()
    End Function

    Friend Function fncDec(obj As mclsSYOHN, strSQL As String) As Decimal
        Return CDec(fncValue(obj, strSQL))
    End Function

    ' The first column of every row, joined with commas.
    Friend Function fncRows(obj As mclsSYOHN, strSQL As String) As String
        Dim cmd As New OracleCommand()
        cmd.Connection = obj.mcnnMate
        cmd.CommandText = strSQL
        Dim dt As New DataTable
        dt.Load(cmd.ExecuteReader())
        Return fncCol(dt, dt.Columns(0).ColumnName)
    End Function

    ' The values of one column, in the rows' order (sorted by strSort when given), joined with commas.
    Friend Function fncCol(dt As DataTable, strCol As String, Optional strSort As String = "") As String
        Return String.Join(",", dt.Select("", strSort).Select(Function(r) r(strCol).ToString().Trim()))
    End Function

End Module
