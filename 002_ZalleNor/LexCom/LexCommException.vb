''' <summary>
''' Raised by LexConnection when a statement fails or no company database is connected; the message tells
''' why and gives the statement.
''' </summary>
Public Class LexCommException
    Inherits Exception

    Public Sub New(message As String, Optional inner As Exception = Nothing)
        MyBase.New(message, inner)
    End Sub
End Class
