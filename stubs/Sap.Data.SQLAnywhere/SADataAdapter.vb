' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): fills a DataTable from a command,
' handing on to SQLite's data adapter.
Public Class SADataAdapter

    Public Property SelectCommand As SACommand

    Public Sub New(selectCommand As SACommand)
        Me.SelectCommand = selectCommand
    End Sub

    Public Function Fill(table As DataTable) As Integer
        Using cmd As SqliteCommand = SelectCommand.ToSqlite()
            Using adapter As New SqliteDataAdapter(cmd)
                Return adapter.Fill(table)
            End Using
        End Using
    End Function
End Class
