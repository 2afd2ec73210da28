' Stand-in for ODP.NET's OracleDataReader over a SQLite reader. NUMBER values come back as
' Decimal, as ODP.NET gives them, so that DataTable.Load keeps 123.45 in every row.
Public Class OracleDataReader
    Inherits DbDataReader

    Private ReadOnly mdrd As SqliteDataReader

    Friend Sub New(drd As SqliteDataReader)
        mdrd = drd
    End Sub

    Public Overrides Function GetFieldType(ordinal As Integer) As Type
        Dim strType As String = mdrd.GetDataTypeName(ordinal).ToUpper()
        If strType.Contains("CHAR") OrElse strType.Contains("TEXT") Then Return GetType(String)
        If strType.Contains("NUM") OrElse strType.Contains("INT") OrElse strType.Contains("REAL") Then Return GetType(Decimal)
        Dim typ As Type = mdrd.GetFieldType(ordinal)
        If typ Is GetType(Long) OrElse typ Is GetType(Integer) OrElse typ Is GetType(Double) OrElse typ Is GetType(Decimal) Then Return GetType(Decimal)
        Return typ
    End Function

    Public Overrides Function GetValue(ordinal As Integer) As Object
        Dim obj As Object = mdrd.GetValue(ordinal)
        If TypeOf obj Is DBNull Then Return obj
        If GetFieldType(ordinal) Is GetType(Decimal) OrElse TypeOf obj Is Long OrElse TypeOf obj Is Double Then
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
        Dim dt As DataTable = mdrd.GetSchemaTable()
        For Each row As DataRow In dt.Rows
            row("DataType") = GetFieldType(CInt(row("ColumnOrdinal")))
        Next
        Return dt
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
        Return mdrd.Read()
    End Function

    Public Overrides Sub Close()
        mdrd.Close()
    End Sub

    Public Overrides ReadOnly Property HasRows As Boolean
        Get
            Return mdrd.HasRows
        End Get
    End Property

    Public Overrides ReadOnly Property IsClosed As Boolean
        Get
            Return mdrd.IsClosed
        End Get
    End Property

    Public Overrides ReadOnly Property FieldCount As Integer
        Get
            Return mdrd.FieldCount
        End Get
    End Property

    Public Overrides ReadOnly Property Depth As Integer
        Get
            Return mdrd.Depth
        End Get
    End Property

    Public Overrides ReadOnly Property RecordsAffected As Integer
        Get
            Return mdrd.RecordsAffected
        End Get
    End Property

    Public Overrides Function NextResult() As Boolean
        Return mdrd.NextResult()
    End Function

    Public Overrides Function GetName(ordinal As Integer) As String
        Return mdrd.GetName(ordinal)
    End Function

    Public Overrides Function GetOrdinal(name As String) As Integer
        Return mdrd.GetOrdinal(name)
    End Function

    Public Overrides Function GetDataTypeName(ordinal As Integer) As String
        Return mdrd.GetDataTypeName(ordinal)
    End Function

    Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
        Return mdrd.IsDBNull(ordinal)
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

    Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
        Return mdrd.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
    End Function

    Public Overrides Function GetChar(ordinal As Integer) As Char
        Return CChar(GetValue(ordinal))
    End Function

    Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
        Return mdrd.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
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
        Return mdrd.GetGuid(ordinal)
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
