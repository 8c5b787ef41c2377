' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): a positional ("?") command parameter.
' Its value is converted to its SADbType when the command runs, as the provider does.
Imports System.Globalization

Public Class SAParameter

    Private _type As SADbType?

    Public Property ParameterName As String = ""
    Public Property Value As Object

    Public Property SADbType As SADbType
        Get
            Return If(_type, SADbType.VarChar)
        End Get
        Set(value As SADbType)
            _type = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(parameterName As String, value As Object)
        Me.ParameterName = parameterName
        Me.Value = value
    End Sub

    ''' <summary>
    ''' The value as SQLite stores it. Dates go as "yyyy-MM-dd HH:mm:ss.fff" text, so that they compare with the
    ''' date literals the SQL spells the same way. Without a type set the value goes as it is.
    ''' </summary>
    Friend Function SqliteValue() As Object
        If Value Is Nothing OrElse IsDBNull(Value) Then Return DBNull.Value
        Dim type As SADbType = If(_type, If(TypeOf Value Is Date, SADbType.DateTime, SADbType.VarChar))
        If Not _type.HasValue AndAlso Not TypeOf Value Is Date Then Return Value
        Select Case type
            Case SADbType.VarChar
                Return CStr(Value)
            Case SADbType.Double
                Return CDbl(Value)
            Case SADbType.Date, SADbType.DateTime, SADbType.Time, SADbType.TimeStamp
                Return CDate(Value).ToString("yyyy-MM-dd HH:mm:ss.fff", CultureInfo.InvariantCulture)
            Case Else
                If TypeOf Value Is Boolean Then Return If(CBool(Value), 1L, 0L)
                Return CLng(Value)
        End Select
    End Function
End Class

Public Class SAParameterCollection
    Inherits ObjectModel.Collection(Of SAParameter)
End Class
