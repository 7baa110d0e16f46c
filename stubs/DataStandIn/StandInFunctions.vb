' Stand-in for the built-in functions of Jet (VBA: CStr, CBool, CInt, CLng, CDbl, Year, Month, Day, Now) and of
' SQL Server (YEAR, MONTH, DAY, GETDATE) that the program's SQL calls and SQLite lacks, registered with SQLite.
Imports System.Globalization
Imports Mono.Data.Sqlite

''' <summary>
''' Registers ten SQLite scalar functions once per process. Text and numbers are read with the
''' invariant culture, where Jet uses the system locale.
''' </summary>
Friend Class StandInFunctions
    Private Shared done As Boolean

    Public Shared Sub Register()
        If done Then Exit Sub
        For Each t As Type In New Type() {GetType(FnCStr), GetType(FnCBool), GetType(FnCInt), GetType(FnCLng), GetType(FnCDbl), GetType(FnYear), GetType(FnMonth), GetType(FnDay), GetType(FnNow), GetType(FnGetDate)}
            SqliteFunction.RegisterFunction(t)
        Next
        done = True
    End Sub

    ''' <summary>a date argument: ISO text as stored, or a number of days as Jet keeps dates</summary>
    Friend Shared Function AsDate(ByVal v As Object) As Object
        If v Is Nothing OrElse TypeOf v Is DBNull Then Return Nothing
        Dim d As Date
        If TypeOf v Is String Then
            If SqlTokens.ParseDate(CStr(v), d) Then Return d
            Throw New InvalidCastException("Data type mismatch in criteria expression: '" & CStr(v) & "' is not a date.")
        End If
        ' A number is taken as days from 30 December 1899, as Jet counts them. SQL Server counts
        ' datetime days from 1 January 1900, so year(0) gives 1899 here where SQL Server gives
        ' 1900.
        Return Date.FromOADate(Convert.ToDouble(v, CultureInfo.InvariantCulture))
    End Function

    Friend Shared Function Num(ByVal v As Object) As Double
        If TypeOf v Is String Then Return Double.Parse(CStr(v), NumberStyles.Float, CultureInfo.InvariantCulture)
        Return Convert.ToDouble(v, CultureInfo.InvariantCulture)
    End Function
End Class

<SqliteFunction(Name:="cstr", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCStr
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        Return Convert.ToString(args(0), CultureInfo.InvariantCulture)
    End Function
End Class

<SqliteFunction(Name:="cbool", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCBool
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        If TypeOf args(0) Is String AndAlso String.Equals(CStr(args(0)).Trim(), "true", StringComparison.OrdinalIgnoreCase) Then Return 1L
        If TypeOf args(0) Is String AndAlso String.Equals(CStr(args(0)).Trim(), "false", StringComparison.OrdinalIgnoreCase) Then Return 0L
        Return If(StandInFunctions.Num(args(0)) <> 0, 1L, 0L)
    End Function
End Class

<SqliteFunction(Name:="cint", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCInt
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        ' Returns a 64-bit integer with no range check, where Jet's CInt and CLng raise an
        ' overflow outside the 16-bit and 32-bit ranges.
        Return CLng(Math.Round(StandInFunctions.Num(args(0)), MidpointRounding.ToEven))
    End Function
End Class

<SqliteFunction(Name:="clng", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCLng
    Inherits FnCInt
End Class

<SqliteFunction(Name:="cdbl", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnCDbl
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        If TypeOf args(0) Is DBNull Then Return DBNull.Value
        Return StandInFunctions.Num(args(0))
    End Function
End Class

<SqliteFunction(Name:="year", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnYear
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim d As Object = StandInFunctions.AsDate(args(0))
        If d Is Nothing Then Return DBNull.Value
        Return CLng(CDate(d).Year)
    End Function
End Class

<SqliteFunction(Name:="month", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnMonth
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim d As Object = StandInFunctions.AsDate(args(0))
        If d Is Nothing Then Return DBNull.Value
        Return CLng(CDate(d).Month)
    End Function
End Class

<SqliteFunction(Name:="day", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class FnDay
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Dim d As Object = StandInFunctions.AsDate(args(0))
        If d Is Nothing Then Return DBNull.Value
        Return CLng(CDate(d).Day)
    End Function
End Class

<SqliteFunction(Name:="now", Arguments:=0, FuncType:=FunctionType.Scalar)>
Friend Class FnNow
    Inherits SqliteFunction
    Public Overrides Function Invoke(ByVal args() As Object) As Object
        Return Date.Now.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
    End Function
End Class

<SqliteFunction(Name:="getdate", Arguments:=0, FuncType:=FunctionType.Scalar)>
Friend Class FnGetDate
    Inherits FnNow
End Class
