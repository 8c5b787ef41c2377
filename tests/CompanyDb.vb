Imports LexCom.Database
Imports Sap.Data.SQLAnywhere
Imports ZalleNor

''' <summary>
''' A Lexware installation (the stand-in in stubs/Lexware) in a new temp folder with one company made from its
''' schema, for the tests that need the company database.
''' </summary>
Friend Module CompanyDb

    ''' <summary>The data directory of the installation made last.</summary>
    Friend DataDir As String

    Sub New()
        ' Under Mono HKLM is a folder; the tests' installations go to one of their own.
        If Environment.GetEnvironmentVariable("MONO_REGISTRY_PATH") Is Nothing Then
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(Path.GetTempPath, "zallenor-registry-" & Process.GetCurrentProcess.Id))
        End If
    End Sub

    ''' <summary>
    ''' Installs Lexware in a new temp folder (registry "Daten" points there) with the company (e.g. "F1",
    ''' LX_FIRMA.szName = name) and returns a LexConnection connected to it.
    ''' </summary>
    Friend Function Connect(Optional company As String = "F1", Optional name As String = "Testfirma") As LexConnection
        DataDir = Path.Combine(Path.GetTempPath, "lexware-" & Guid.NewGuid.ToString("N"))
        LexwareSetup.Installation.Install(DataDir)
        LexwareSetup.Installation.CreateCompany(DataDir, company, name)
        Dim lc As New LexConnection With {.Company = company}
        lc.ConnectToCompany()
        Return lc
    End Function

    ''' <summary>Inserts one row into the company of main.lc: field names and values in turn.</summary>
    Friend Sub Insert(table As String, ParamArray fieldsAndValues As Object())
        Dim cb As New LexCommandBuilder
        For i = 0 To fieldsAndValues.Length - 1 Step 2
            Dim v As Object = fieldsAndValues(i + 1)
            cb.AddParameter(fieldsAndValues(i), v, If(TypeOf v Is Date, SADbType.TimeStamp, If(TypeOf v Is Double, SADbType.Double, If(TypeOf v Is Integer, SADbType.Integer, SADbType.VarChar))))
        Next
        main.lc.ExecuteNonQuery(cb.InsertCommand(table))
    End Sub

    ''' <summary>
    ''' The globals as the start sets them after the licence check: main.lc connected to a new stand-in company (F1),
    ''' the profile, Lexware 2021 and the licence type; and the profiles folder, which frmMain's Load makes.
    ''' </summary>
    Friend Sub AfterTheCheck(profile As Profile)
        Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/TormeLio/ZalleNor/Profiles")
        main.lc = Connect()
        main.selectedProfile = profile
        main.lexV = 2021
        main.lic.License.LicenseType = "7"
    End Sub
End Module
