' Stand-in for ODP.NET's OracleDataReader. It takes every row of its SQLite reader when it is
' made and closes that reader, so that, as on Oracle, an open reader holds no lock. NUMBER values
' come back as Decimal, as ODP.NET gives them, so that DataTable.Load keeps 123.45 in every row; a
' column without a declared type is text when any of its values is text (as NVL(B.NM, 0) is).
Public Class OracleDataReader
    Inherits DbDataReader

    Private ReadOnly mlstRows As New List(Of Object())
    Private ReadOnly mstrName(), mstrDataType() As String
    Private ReadOnly mtypField() As Type
    Private ReadOnly mdtSchema As DataTable
    Private ReadOnly mintRecords As Integer
    Private mintRow As Integer = -1
    Private mblnClosed As Boolean

    Friend Sub New(drd As SqliteDataReader)
        mdtSchema = drd.GetSchemaTable()
        ReDim mstrName(drd.FieldCount - 1), mstrDataType(drd.FieldCount - 1), mtypField(drd.FieldCount - 1)
        While drd.Read()
            Dim objRow(drd.FieldCount - 1) As Object
            drd.GetValues(objRow)
            mlstRows.Add(objRow)
        End While
        For intI As Integer = 0 To drd.FieldCount - 1
            mstrName(intI) = drd.GetName(intI)
            mstrDataType(intI) = drd.GetDataTypeName(intI)
            mtypField(intI) = fncType(intI)
            mdtSchema.Rows(intI)("DataType") = mtypField(intI)
        Next
        mintRecords = drd.RecordsAffected
        drd.Close()
    End Sub

    Private Function fncType(ordinal As Integer) As Type
        Dim strType As String = mstrDataType(ordinal).ToUpper()
        If strType.Contains("CHAR") OrElse strType.Contains("TEXT") Then Return GetType(String)
        If strType.Contains("NUM") OrElse strType.Contains("INT") OrElse strType.Contains("REAL") Then Return GetType(Decimal)
        Dim lstType As List(Of Type) = mlstRows.Where(Function(r) Not TypeOf r(ordinal) Is DBNull).Select(Function(r) r(ordinal).GetType()).ToList()
        If lstType.Contains(GetType(String)) Then Return GetType(String)
        If lstType.Any(Function(t) t Is GetType(Long) OrElse t Is GetType(Double)) Then Return GetType(Decimal)
        Return If(lstType.FirstOrDefault(), GetType(Object))
    End Function

    Public Overrides Function GetFieldType(ordinal As Integer) As Type
        Return mtypField(ordinal)
    End Function

    Public Overrides Function GetValue(ordinal As Integer) As Object
        Dim obj As Object = mlstRows(mintRow)(ordinal)
        If TypeOf obj Is DBNull Then Return obj
        If mtypField(ordinal) Is GetType(String) Then Return Convert.ToString(obj, Globalization.CultureInfo.InvariantCulture)
        If mtypField(ordinal) Is GetType(Decimal) OrElse TypeOf obj Is Long OrElse TypeOf obj Is Double Then
            Dim dec As Decimal
            If Decimal.TryParse(Convert.ToString(obj, Globalization.CultureInfo.InvariantCulture), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, dec) Then Return dec
        End If
        Return obj
    End Function

    Public Overrides Function GetValues(values() As Object) As Integer
        Dim intN As Integer = Math.Min(values.Length, FieldCount)
        For intI As Integer = 0 To intN - 1
            values(intI) = GetValue(intI)
        Next
        Return intN
    End Function

    Public Overrides Function GetSchemaTable() As DataTable
        Return mdtSchema
    End Function

    Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
        Get
            Return GetValue(ordinal)
        End Get
    End Property

    Default Public Overrides ReadOnly Property Item(name As String) As Object
        Get
            Return GetValue(GetOrdinal(name))
        End Get
    End Property

    Public Overrides Function Read() As Boolean
        If mblnClosed OrElse mintRow + 1 >= mlstRows.Count Then Return False
        mintRow += 1
        Return True
    End Function

    Public Overrides Sub Close()
        mblnClosed = True
    End Sub

    Public Overrides ReadOnly Property HasRows As Boolean
        Get
            Return mlstRows.Count > 0
        End Get
    End Property

    Public Overrides ReadOnly Property IsClosed As Boolean
        Get
            Return mblnClosed
        End Get
    End Property

    Public Overrides ReadOnly Property FieldCount As Integer
        Get
            Return mstrName.Length
        End Get
    End Property

    Public Overrides ReadOnly Property Depth As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides ReadOnly Property RecordsAffected As Integer
        Get
            Return mintRecords
        End Get
    End Property

    ''' <summary>
    ''' NextResult is always False here, so only one result set can be read; ODP.NET moves on to the
    ''' next set when a command returns more than one.
    ''' </summary>
    Public Overrides Function NextResult() As Boolean
        Return False
    End Function

    Public Overrides Function GetName(ordinal As Integer) As String
        Return mstrName(ordinal)
    End Function

    Public Overrides Function GetOrdinal(name As String) As Integer
        Dim intI As Integer = Array.FindIndex(mstrName, Function(s) String.Equals(s, name, StringComparison.OrdinalIgnoreCase))
        If intI < 0 Then Throw New IndexOutOfRangeException(name)
        Return intI
    End Function

    Public Overrides Function GetDataTypeName(ordinal As Integer) As String
        Return mstrDataType(ordinal)
    End Function

    Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
        Return TypeOf GetValue(ordinal) Is DBNull
    End Function

    Public Overrides Function GetEnumerator() As IEnumerator
        Return New DbEnumerator(Me)
    End Function

    Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
        Return CBool(GetValue(ordinal))
    End Function

    Public Overrides Function GetByte(ordinal As Integer) As Byte
        Return CByte(GetValue(ordinal))
    End Function

    ''' <summary>
    ''' GetBytes always throws here, whereas ODP.NET copies the bytes of RAW and BLOB columns into
    ''' the buffer.
    ''' </summary>
    Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetChar(ordinal As Integer) As Char
        Return CChar(GetValue(ordinal))
    End Function

    ''' <summary>
    ''' GetChars always throws here, whereas ODP.NET copies the characters of text and CLOB columns
    ''' into the buffer.
    ''' </summary>
    Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetDateTime(ordinal As Integer) As Date
        Return CDate(GetValue(ordinal))
    End Function

    Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
        Return CDec(GetValue(ordinal))
    End Function

    Public Overrides Function GetDouble(ordinal As Integer) As Double
        Return CDbl(GetValue(ordinal))
    End Function

    Public Overrides Function GetFloat(ordinal As Integer) As Single
        Return CSng(GetValue(ordinal))
    End Function

    Public Overrides Function GetGuid(ordinal As Integer) As Guid
        Throw New NotSupportedException()
    End Function

    Public Overrides Function GetInt16(ordinal As Integer) As Short
        Return CShort(GetValue(ordinal))
    End Function

    Public Overrides Function GetInt32(ordinal As Integer) As Integer
        Return CInt(GetValue(ordinal))
    End Function

    Public Overrides Function GetInt64(ordinal As Integer) As Long
        Return CLng(GetValue(ordinal))
    End Function

    Public Overrides Function GetString(ordinal As Integer) As String
        Return CStr(GetValue(ordinal))
    End Function

End Class
