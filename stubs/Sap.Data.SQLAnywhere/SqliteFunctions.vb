' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): the SQL Anywhere functions the
' code's SQL calls that SQLite lacks, added to SQLite as functions of the same name.
Imports System.Globalization

Friend Module SqliteFunctions
    Private _registered As Boolean

    ''' <summary>Registers the functions once; SQLite connections opened afterwards know them.</summary>
    Friend Sub Register()
        If _registered Then Return
        SqliteFunction.RegisterFunction(GetType(SAString))
        SqliteFunction.RegisterFunction(GetType(SAStr))
        SqliteFunction.RegisterFunction(GetType(SACharIndex))
        SqliteFunction.RegisterFunction(GetType(SAIsNumeric))
        _registered = True
    End Sub

    Friend Function Text(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function
End Module

''' <summary>STRING(a, b, …): the arguments joined as text, NULL counting as empty.</summary>
<SqliteFunction(Name:="STRING", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class SAString
    Inherits SqliteFunction

    Public Overrides Function Invoke(args() As Object) As Object
        Return String.Concat(args.Select(Function(a) Text(a)))
    End Function
End Class

''' <summary>STR(n [, length [, decimals]]): n rounded to the decimals, right-aligned in length characters (10).</summary>
<SqliteFunction(Name:="STR", Arguments:=-1, FuncType:=FunctionType.Scalar)>
Friend Class SAStr
    Inherits SqliteFunction

    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(0)) Then Return DBNull.Value
        Dim length As Integer = If(args.Length > 1, CInt(args(1)), 10)
        Dim decimals As Integer = If(args.Length > 2, CInt(args(2)), 0)
        Return Math.Round(CDbl(args(0)), decimals, MidpointRounding.AwayFromZero).ToString("F" & decimals, CultureInfo.InvariantCulture).PadLeft(length)
    End Function
End Class

''' <summary>CHARINDEX(find, text): the 1-based position of find in text, 0 when it is not there.</summary>
<SqliteFunction(Name:="CHARINDEX", Arguments:=2, FuncType:=FunctionType.Scalar)>
Friend Class SACharIndex
    Inherits SqliteFunction

    Public Overrides Function Invoke(args() As Object) As Object
        If IsDBNull(args(0)) OrElse IsDBNull(args(1)) Then Return DBNull.Value
        Return InStr(Text(args(1)), Text(args(0)))
    End Function
End Class

''' <summary>ISNUMERIC(text): 1 when the text reads as a number, else 0.</summary>
<SqliteFunction(Name:="ISNUMERIC", Arguments:=1, FuncType:=FunctionType.Scalar)>
Friend Class SAIsNumeric
    Inherits SqliteFunction

    Public Overrides Function Invoke(args() As Object) As Object
        Dim d As Double
        Return If(Double.TryParse(Text(args(0)).Trim, NumberStyles.Float, CultureInfo.InvariantCulture, d), 1, 0)
    End Function
End Class
