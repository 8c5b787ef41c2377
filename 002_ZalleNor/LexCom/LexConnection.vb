Imports System.Globalization
Imports Microsoft.Win32
Imports Sap.Data.SQLAnywhere

Namespace Database

    ''' <summary>
    ''' The connection to a Lexware company database. The installation is found in the registry
    ''' (HKLM SOFTWARE\[Wow6432Node\]Lexware\Lexware professional, value "Version", and its key Verzeichnisse,
    ''' value "Daten"); each database file &lt;company&gt;.db in that data directory is one company (F1, F2, …).
    ''' Every failing statement raises LexCommException.
    ''' </summary>
    Public Class LexConnection

        Private _con As SAConnection
        Private _connected As String = ""
        Private _companyAsked As Boolean

        ''' <summary>The company to connect to, e.g. "F1".</summary>
        Public Property Company As String = ""

        Private Shared Function LexwareKey(subKey As String) As RegistryKey
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Lexware\Lexware professional" & subKey)
            If key Is Nothing Then key = Registry.LocalMachine.OpenSubKey("SOFTWARE\Lexware\Lexware professional" & subKey)
            Return key
        End Function

        Private Shared Function DataDirectory() As String
            Using key As RegistryKey = LexwareKey("\Verzeichnisse")
                If key Is Nothing Then Return Nothing
                Return CStr(key.GetValue("Daten"))
            End Using
        End Function

        ''' <summary>The installed Lexware version (e.g. 2021), 0 when there is none.</summary>
        Public ReadOnly Property LexwareVersion As Double
            Get
                Dim version As Double
                Using key As RegistryKey = LexwareKey("")
                    If key IsNot Nothing Then Double.TryParse(CStr(key.GetValue("Version", "")), NumberStyles.Float, CultureInfo.InvariantCulture, version)
                End Using
                Return version
            End Get
        End Property

        ''' <summary>The database files of the companies, 1-based; empty without an installation.</summary>
        Public ReadOnly Property CompanyPaths As Collection
            Get
                Dim paths As New Collection
                Dim folder As String = DataDirectory()
                If folder IsNot Nothing AndAlso Directory.Exists(folder) Then
                    For Each file As String In Directory.GetFiles(folder, "*.db").OrderBy(Function(f) f)
                        paths.Add(file)
                    Next
                End If
                Return paths
            End Get
        End Property

        ''' <summary>The companies' names (LX_FIRMA.szName), keyed by company.</summary>
        Public ReadOnly Property CompanyNames As Collection
            Get
                Dim names As New Collection
                For Each file As String In CompanyPaths
                    names.Add(CompanyName(file), Path.GetFileNameWithoutExtension(file))
                Next
                Return names
            End Get
        End Property

        Private Shared Function CompanyName(file As String) As String
            Using con As New SAConnection("DBF=" & file)
                con.Open()
                Using r As SADataReader = New SACommand("SELECT szName FROM LX_FIRMA", con).ExecuteReader()
                    Return If(r.Read(), Convert.ToString(r.GetValue(0)), "")
                End Using
            End Using
        End Function

        ''' <summary>"1" when the company database at path opens and reads, else "0".</summary>
        Public Function TestConnectToCompany(path As String) As String
            Try
                CompanyName(path)
                Return "1"
            Catch ex As Exception
                Return "0"
            End Try
        End Function

        ''' <summary>
        ''' Without a company: before any company was asked for (the start's check), True when the Lexware
        ''' installation is there; after that no company is connected, and it answers False as for a failed
        ''' connection. With one: connects to it unless it is connected already, and tells whether it is.
        ''' </summary>
        Public Function Connect() As Boolean
            If Company = "" Then
                If _companyAsked Then Return False
                Dim folder As String = DataDirectory()
                Return folder IsNot Nothing AndAlso Directory.Exists(folder)
            End If
            If _con IsNot Nothing AndAlso _connected = Company Then Return True
            Return ConnectToCompany()
        End Function

        ''' <summary>Closes any connection and connects to Company; False when there is no such company.</summary>
        Public Function ConnectToCompany() As Boolean
            Close()
            _companyAsked = True
            Dim folder As String = DataDirectory()
            If folder Is Nothing OrElse Company = "" OrElse Not File.Exists(Path.Combine(folder, Company & ".db")) Then Return False
            Try
                _con = New SAConnection("DBF=" & Path.Combine(folder, Company & ".db"))
                _con.Open()
            Catch ex As Exception
                _con = Nothing
                Throw New LexCommException("Mandant " & Company & ": " & ex.Message, ex)
            End Try
            _connected = Company
            Return True
        End Function

        Public Sub Close()
            If _con IsNot Nothing Then _con.Close()
            _con = Nothing
            _connected = ""
        End Sub

        ''' <summary>Runs action on the open connection; any failure comes out as LexCommException.</summary>
        Private Function Run(Of T)(sql As String, action As Func(Of SAConnection, T)) As T
            If _con Is Nothing Then Throw New LexCommException("Keine Verbindung zu einem Mandanten" & vbNewLine & sql)
            Try
                Return action(_con)
            Catch ex As Exception
                Throw New LexCommException(ex.Message & vbNewLine & sql, ex)
            End Try
        End Function

        Private Function Value(cmd As SACommand) As Object
            Return Run(cmd.CommandText, Function(con)
                                            cmd.Connection = con
                                            Using r As SADataReader = cmd.ExecuteReader()
                                                Return If(r.Read(), r.GetValue(0), Nothing)
                                            End Using
                                        End Function)
        End Function

        ''' <summary>
        ''' The first column of the first row, Nothing without rows. A NULL comes as Nothing, or as DBNull when
        ''' dbNullToNothing is False.
        ''' </summary>
        Public Function GetValue(sql As String, Optional dbNullToNothing As Boolean = True) As Object
            Dim v As Object = Value(New SACommand(sql))
            If dbNullToNothing AndAlso IsDBNull(v) Then Return Nothing
            Return v
        End Function

        Public Function GetValue(table As String, whereClause As String, column As String) As Object
            Return GetValue("SELECT " & column & " FROM " & table & " WHERE " & whereClause)
        End Function

        Public Function GetTable(sql As String) As DataTable
            Return Run(sql, Function(con)
                                Dim dt As New DataTable
                                Call New SADataAdapter(New SACommand(sql, con)).Fill(dt)
                                Return dt
                            End Function)
        End Function

        ''' <summary>The first row, Nothing without rows.</summary>
        Public Function GetRow(sql As String) As DataRow
            Dim dt As DataTable = GetTable(sql)
            Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
        End Function

        ''' <summary>True when the query gives at least one row.</summary>
        Public Function CheckExistance(sql As String) As Boolean
            Return Run(sql, Function(con)
                                Using r As SADataReader = New SACommand(sql, con).ExecuteReader()
                                    Return r.Read()
                                End Using
                            End Function)
        End Function

        Public Function CheckExistance(table As String, whereClause As String) As Boolean
            Return CheckExistance("SELECT * FROM " & table & " WHERE " & whereClause)
        End Function

        ''' <summary>The highest value of column (where whereClause holds), 0 for no rows.</summary>
        Public Function GetMax(table As String, column As String, Optional whereClause As String = "") As Integer
            Return CInt(GetValue("SELECT MAX(" & column & ") FROM " & table & If(whereClause = "", "", " WHERE " & whereClause)))
        End Function

        ''' <summary>Runs a statement and returns the rows it changed; with ignoreErrors a failure returns -1.</summary>
        Public Function ExecuteNonQuery(sql As String, Optional ignoreErrors As Boolean = False) As Integer
            Try
                Return ExecuteNonQuery(New SACommand(sql))
            Catch ex As LexCommException When ignoreErrors
                Return -1
            End Try
        End Function

        Public Function ExecuteNonQuery(cmd As SACommand) As Integer
            Return Run(cmd.CommandText, Function(con)
                                            cmd.Connection = con
                                            Return cmd.ExecuteNonQuery()
                                        End Function)
        End Function

        ''' <summary>
        ''' The next number of the number region name (FK_Nummerkreis.szName, e.g. "AB", "LS", "Vorg"), "-1" when
        ''' there is no such region. With increment the region moves on, so the number is taken.
        ''' </summary>
        Public Function NumberRegionNextValue(name As String, Optional increment As Boolean = False) As String
            Dim cmd As New SACommand("SELECT lNaechsteNr FROM FK_Nummerkreis WHERE szName = ?")
            cmd.Parameters.Add(New SAParameter("", name))
            Dim nr As Object = Value(cmd)
            If nr Is Nothing Then Return "-1"
            If increment Then
                cmd = New SACommand("UPDATE FK_Nummerkreis SET lNaechsteNr = lNaechsteNr + 1 WHERE szName = ?")
                cmd.Parameters.Add(New SAParameter("", name))
                ExecuteNonQuery(cmd)
            End If
            Return CStr(nr)
        End Function
    End Class
End Namespace
