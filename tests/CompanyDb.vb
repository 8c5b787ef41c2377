Imports LexCom.Database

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
End Module
