' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): reads the rows of a command,
' handing on to the SQLite reader.
Public Class SADataReader
    Implements IDisposable

    Private ReadOnly _reader As SqliteDataReader

    Friend Sub New(reader As SqliteDataReader)
        _reader = reader
    End Sub

    Public Function Read() As Boolean
        Return _reader.Read()
    End Function

    Public ReadOnly Property FieldCount As Integer
        Get
            Return _reader.FieldCount
        End Get
    End Property

    Public Function GetValue(i As Integer) As Object
        Return _reader.GetValue(i)
    End Function

    Public Sub Close()
        _reader.Close()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _reader.Dispose()
    End Sub
End Class
