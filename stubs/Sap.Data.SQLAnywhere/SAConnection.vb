' Stand-in for SAP's SQL Anywhere ADO.NET provider (Sap.Data.SQLAnywhere): the connection to a database file.
' It opens the file named by DBF= in the connection string as a SQLite database (Mono.Data.Sqlite) and
' keeps the table and column names that SqlDialect needs to translate the SQL Anywhere forms.
Public Class SAConnection
    Implements IDisposable

    Friend Sqlite As SqliteConnection
    Friend Tables As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    ' Column name -> True when every column of that name holds text.
    Friend TextColumns As New Dictionary(Of String, Boolean)(StringComparer.OrdinalIgnoreCase)
    ' Table name -> its column names.
    Friend Columns As New Dictionary(Of String, HashSet(Of String))(StringComparer.OrdinalIgnoreCase)

    Public Property ConnectionString As String

    Public Sub New(connectionString As String)
        Me.ConnectionString = connectionString
    End Sub

    Public ReadOnly Property State As ConnectionState
        Get
            If Sqlite Is Nothing Then Return ConnectionState.Closed
            Return Sqlite.State
        End Get
    End Property

    ''' <summary>
    ''' Opens the database file given as DBF=…; a missing file is an error, as with SQL Anywhere.
    ''' </summary>
    Public Sub Open()
        Dim file As String = ""
        For Each part As String In ConnectionString.Split(";"c)
            Dim kv() As String = part.Split(New Char() {"="c}, 2)
            If kv.Length = 2 AndAlso kv(0).Trim.ToUpperInvariant = "DBF" Then file = kv(1).Trim
        Next
        SqliteFunctions.Register()
        Sqlite = New SqliteConnection("Data Source=" & file & ";FailIfMissing=True")
        Sqlite.Open()
        Tables.Clear()
        TextColumns.Clear()
        Columns.Clear()
        Using cmd As New SqliteCommand("SELECT m.name, p.name, p.type FROM sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table'", Sqlite)
            Using r As SqliteDataReader = cmd.ExecuteReader()
                While r.Read()
                    Tables.Add(r.GetString(0))
                    If Not Columns.ContainsKey(r.GetString(0)) Then Columns(r.GetString(0)) = New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                    Columns(r.GetString(0)).Add(r.GetString(1))
                    Dim text As Boolean = r.GetString(2).ToUpperInvariant Like "*CHAR*" OrElse r.GetString(2).ToUpperInvariant Like "*TEXT*"
                    Dim before As Boolean
                    TextColumns(r.GetString(1)) = text AndAlso (Not TextColumns.TryGetValue(r.GetString(1), before) OrElse before)
                End While
            End Using
        End Using
    End Sub

    Public Sub Close()
        If Sqlite IsNot Nothing Then Sqlite.Close()
        Sqlite = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class
