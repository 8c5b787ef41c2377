' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): a SQL command with positional
' ("?") parameters. It runs on the connection's SQLite database; SqlDialect turns the SQL Anywhere forms
' of the text into SQLite on the way through, so the callers' SQL stays as written.
Public Class SACommand

    Public Property CommandText As String
    Public Property Connection As SAConnection
    Public ReadOnly Property Parameters As New SAParameterCollection

    Public Sub New()
    End Sub

    Public Sub New(commandText As String)
        Me.CommandText = commandText
    End Sub

    Public Sub New(commandText As String, connection As SAConnection)
        Me.CommandText = commandText
        Me.Connection = connection
    End Sub

    Public Function ExecuteNonQuery() As Integer
        Using cmd As SqliteCommand = ToSqlite()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteReader() As SADataReader
        Return New SADataReader(ToSqlite().ExecuteReader())
    End Function

    Friend Function ToSqlite() As SqliteCommand
        If Connection Is Nothing OrElse Connection.State <> ConnectionState.Open Then Throw New InvalidOperationException("The connection is not open.")
        Dim cmd As New SqliteCommand(SqlDialect.ToSqlite(CommandText, Connection), Connection.Sqlite)
        For Each p As SAParameter In Parameters
            cmd.Parameters.Add(New SqliteParameter With {.Value = p.SqliteValue()})
        Next
        Return cmd
    End Function
End Class
