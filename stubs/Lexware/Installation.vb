' Stand-in for a Lexware professional installation: the registry values the program and LexCom look for
' (HKLM SOFTWARE\Lexware\Lexware professional, "Version", and its key Verzeichnisse, "Daten" = the data
' directory) and the company databases in that directory, each made from company.sql as <company>.db.
'   mono LexwareSetup.exe <data directory> [<company> [<company name>]]
Imports Microsoft.Win32
Imports Mono.Data.Sqlite

Public Module Installation

    Public Sub Main(args() As String)
        If args.Length = 0 Then
            Console.WriteLine("LexwareSetup <data directory> [<company, e.g. F1> [<company name>]]")
            Return
        End If
        Install(args(0))
        Console.WriteLine("Lexware installation: " & Path.GetFullPath(args(0)))
        If args.Length > 1 Then Console.WriteLine("Company: " & CreateCompany(args(0), args(1), If(args.Length > 2, args(2), args(1))))
    End Sub

    ''' <summary>Makes dataDir the installation's data directory and records the Lexware version.</summary>
    Public Sub Install(dataDir As String, Optional version As String = "2021")
        Directory.CreateDirectory(dataDir)
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("SOFTWARE\Lexware\Lexware professional"),
              folders As RegistryKey = key.CreateSubKey("Verzeichnisse")
            key.SetValue("Version", version)
            folders.SetValue("Daten", Path.GetFullPath(dataDir))
            key.Flush()
            folders.Flush()
        End Using
    End Sub

    ''' <summary>Makes the company database dataDir\company.db from company.sql and returns its path.</summary>
    Public Function CreateCompany(dataDir As String, company As String, name As String) As String
        Dim file As String = Path.Combine(Path.GetFullPath(dataDir), company & ".db")
        Dim script As String
        Using reader As New StreamReader(GetType(Installation).Assembly.GetManifestResourceStream("company.sql"))
            script = reader.ReadToEnd()
        End Using
        Using con As New SqliteConnection("Data Source=" & file)
            con.Open()
            Using cmd As New SqliteCommand(script, con)
                cmd.ExecuteNonQuery()
            End Using
            Using cmd As New SqliteCommand("UPDATE LX_FIRMA SET szName = ?", con)
                cmd.Parameters.Add(New SqliteParameter With {.Value = name})
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return file
    End Function
End Module
