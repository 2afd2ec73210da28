' Stand-in for the Oracle server's SQL functions that SQLite lacks: NVL, DECODE, TO_NUMBER,
' REGEXP_LIKE and CONCAT, registered with Mono.Data.Sqlite. As in Oracle, '' counts as NULL.
Friend Module OracleFunctions

    Private mblnRegistered As Boolean

    Friend Sub subRegister()
        If mblnRegistered Then Exit Sub
        For Each typ As Type In {GetType(NVL), GetType(DECODE), GetType(TO_NUMBER), GetType(REGEXP_LIKE), GetType(CONCAT)}
            SqliteFunction.RegisterFunction(typ)
        Next
        mblnRegistered = True
    End Sub

    Friend Function fncIsNull(obj As Object) As Boolean
        Return obj Is Nothing OrElse IsDBNull(obj) OrElse (TypeOf obj Is String AndAlso CStr(obj) = "")
    End Function

    ' Oracle compares a number with a number, anything else as text.
    Friend Function fncEquals(obj1 As Object, obj2 As Object) As Boolean
        If fncIsNull(obj1) OrElse fncIsNull(obj2) Then Return fncIsNull(obj1) AndAlso fncIsNull(obj2)
        Dim dec1, dec2 As Decimal
        If Decimal.TryParse(obj1.ToString(), dec1) AndAlso Decimal.TryParse(obj2.ToString(), dec2) Then Return dec1 = dec2
        Return obj1.ToString() = obj2.ToString()
    End Function

End Module

<SqliteFunction(Name:="NVL", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class NVL
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return If(fncIsNull(args(0)), args(1), args(0))
    End Function
End Class

<SqliteFunction(Name:="DECODE", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class DECODE
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        For i As Integer = 1 To args.Length - 2 Step 2
            If fncEquals(args(0), args(i)) Then Return args(i + 1)
        Next
        Return If(args.Length Mod 2 = 0, args(args.Length - 1), DBNull.Value)
    End Function
End Class

<SqliteFunction(Name:="TO_NUMBER", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class TO_NUMBER
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If fncIsNull(args(0)) Then Return DBNull.Value
        ' Text that is not a number throws a .NET FormatException here, where Oracle raises
        ' ORA-01722. Only the one-argument form is registered, without Oracle's format mask.
        Dim dec As Decimal = Decimal.Parse(args(0).ToString().Trim(), Globalization.CultureInfo.InvariantCulture)
        If dec = Decimal.Truncate(dec) Then Return CLng(dec)
        Return CDbl(dec)
    End Function
End Class

<SqliteFunction(Name:="REGEXP_LIKE", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class REGEXP_LIKE
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        If fncIsNull(args(0)) Then Return DBNull.Value
        ' The pattern follows .NET Regex syntax, and no match-parameter argument is accepted,
        ' unlike Oracle's REGEXP_LIKE.
        Return If(Regex.IsMatch(args(0).ToString(), args(1).ToString()), 1, 0)
    End Function
End Class

<SqliteFunction(Name:="CONCAT", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class CONCAT
    Inherits SqliteFunction
    Public Overrides Function Invoke(args() As Object) As Object
        Return If(fncIsNull(args(0)), "", args(0).ToString()) & If(fncIsNull(args(1)), "", args(1).ToString())
    End Function
End Class
