Imports LorviLia

''' <summary>
''' Each test gets a new instance, so each test starts its own LicenseServer.Server on a fresh temp
''' folder and port, and the registry's SERVER_URL and UPDATE_SERVER point at it until Dispose.
''' </summary>
Public Class LorviLiaTests
    Implements IDisposable

    ''' <summary>
    ''' The GUID makes the folder unique to this instance, so version folders one test writes under
    ''' it are not seen by another.
    ''' </summary>
    Private ReadOnly _folder As String = Path.Combine(Path.GetTempPath, "lorvilia-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The upper bound of Random.Next is exclusive, so the port lies between 20000 and 39999.
    ''' </summary>
    Private ReadOnly _prefix As String = "http://127.0.0.1:" & New Random().Next(20000, 40000) & "/"
    Private ReadOnly _server As LicenseServer.Server
    ''' <summary>
    ''' The constructor, Dispose and the tests that need an unreachable server all write their
    ''' addresses through this one RegistryWorker.
    ''' </summary>
    Private ReadOnly _rw As New RegistryWorker("TormeLio\LorviLia")

    Public Sub New()
        ' The folder is created before the server is built on it; the update test later adds guid
        ' and version folders beneath it.
        Directory.CreateDirectory(_folder)
        _server = New LicenseServer.Server(_folder, _prefix)
        _server.Start()
        ' The tests reach the server only through these two values, so they are saved before any
        ' test body runs; a test that needs an unreachable server overwrites SERVER_URL itself.
        _rw.Save("SERVER_URL", _prefix)
        _rw.Save("UPDATE_SERVER", _prefix)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _server.Stop()
        ' Both values are left on the address the unreachable tests use, not on the random port of
        ' the stopped server.
        _rw.Save("SERVER_URL", "http://127.0.0.1:1/")
        _rw.Save("UPDATE_SERVER", "http://127.0.0.1:1/")
    End Sub

    ''' <summary>
    ''' The handler ignores every form but frmMessageBox, records that box's lblMessage text in
    ''' seen, clicks the named button and returns True only for the box it handled.
    ''' </summary>
    Private Shared Function CloseMessage(seen As List(Of String), button As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.Name <> "frmMessageBox" Then Return False
                   seen.Add(Ctl(Of Label)(f, "lblMessage").Text)
                   Ctl(Of Button)(f, button).PerformClick()
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub LicenceCheckIsRefusedByTheServer()
        Dim seen As New List(Of String)
        Watch(CloseMessage(seen, "cmdOK"))
        Dim lic As New Licenser
        ' The refusal makes CheckLicense return False; the message box shown along the way is
        ' closed by the handler and its text kept in seen.
        Assert.False(lic.CheckLicense(12.0))
        ' Single also fails unless exactly one message box appeared during the check.
        Assert.Contains("+300 license refused", seen.Single)
        Assert.Equal("", lic.License.LicenseType)
    End Sub

    <Fact>
    Public Sub LicenceCheckIsRefusedWhenTheServerIsUnreachable()
        _rw.Save("SERVER_URL", "http://127.0.0.1:1/")
        Dim seen As New List(Of String)
        Watch(CloseMessage(seen, "cmdOK"))
        ' The unreachable server gives a different code in the message than the refusal in the
        ' test above.
        Assert.False(New Licenser().CheckLicense(-1))
        Assert.Contains("+201 Critical Error", seen.Single)
    End Sub

    <Fact>
    Public Sub UpdateCheckFindsNewerVersionAndFrmUpdateFetchesIt()
        Directory.CreateDirectory(Path.Combine(_folder, "app-guid", "2.1.0.0"))
        File.WriteAllText(Path.Combine(_folder, "app-guid", "2.1.0.0", "setup.txt"), "version 2.1")
        Directory.CreateDirectory(Path.Combine(_folder, "app-guid", "1.5.0.0", "empty"))
        Dim fetched As String = Nothing
        Dim seen As New List(Of String)
        ' Only the first frmMessageBox, the offer to update, is answered Yes; frmUpdate is read
        ' once cmdInstall is enabled, which the test takes as the download being finished.
        Watch(Function(f)
                  If f.Name = "frmMessageBox" AndAlso seen.Count = 0 Then
                      seen.Add(Ctl(Of Label)(f, "lblMessage").Text)
                      Ctl(Of Button)(f, "cmdYes").PerformClick()
                  ElseIf f.Name = "frmUpdate" AndAlso Ctl(Of Button)(f, "cmdInstall").Enabled Then
                      fetched = File.ReadAllText(CType(f, frmUpdate).LocalFile)
                      f.Close()
                      Return True
                  End If
                  Return False
              End Function)
        Dim upd As New Updater("app-guid", "1.0.0.0", "UpdTestApp")
        upd.CheckAndGetUpdate(True)
        Assert.Contains("UpdTestApp", seen.Single)
        Assert.Equal("version 2.1", fetched)
        Dim uar = upd.UpdateAvailable(True)
        Assert.Equal(Updater.CheckUpdateResult.Lower, uar.CheckResult)
        Assert.Equal(New Version(2, 1, 0, 0), uar.Version)
        ' RemoteFile is relative to the server root and uses forward slashes.
        Assert.Equal("app-guid/2.1.0.0/setup.txt", uar.RemoteFile)
    End Sub

    <Theory>
    <InlineData("unknown-guid", "+404")>
    <InlineData("", "unreachable")>
    Public Sub UpdateCheckReportsAnErrorWhenTheAnswerIsNotSuccess(guid As String, expected As String)
        If expected = "unreachable" Then _rw.Save("SERVER_URL", "http://127.0.0.1:1/")
        Dim seen As New List(Of String)
        Watch(Function(f)
                  If f.Name <> "frmMessageBox" Then Return False
                  ' This handler records the box's title, not its lblMessage text; both cases
                  ' expect the same title.
                  seen.Add(f.Text)
                  Ctl(Of Button)(f, "cmdOK").PerformClick()
                  Return True
              End Function)
        Dim uar = New Updater(guid, "1.0.0.0", "UpdTestApp").UpdateAvailable(True)
        Assert.Equal(Updater.CheckUpdateResult.Error, uar.CheckResult)
        Assert.Equal("Updatefehler", seen.Single)
    End Sub

    <Fact>
    Public Sub RegistryWorkerSavesAndReadsBack()
        ' A key path of its own keeps these values apart from the LorviLia settings that the other
        ' tests rely on.
        Dim rw As New RegistryWorker("TormeLio\LorviLiaTest")
        rw.Save("profil", "C:\Profile\a.lpp")
        ' The third argument names a sub key, which Read has to be given again to find the value.
        rw.Save("modul", "Lager", "Sub")
        Assert.Equal("C:\Profile\a.lpp", rw.Read("profil"))
        Assert.Equal("Lager", rw.Read("modul", "", "Sub"))
        ' A name that was never saved reads back as the default passed in.
        Assert.Equal("Pack", rw.Read("fehlt", "Pack"))
    End Sub

    <Fact>
    Public Sub MessageBoxExShowsTheButtonsAndIconAsked()
        Dim visible As String = ""
        Dim icon As Image = Nothing
        Watch(Function(f)
                  If f.Name <> "frmMessageBox" Then Return False
                  ' The buttons are listed in a fixed order, so YesNo has to show exactly cmdYes
                  ' and cmdNo.
                  visible = String.Join(",", {"cmdOK", "cmdYes", "cmdNo"}.Where(Function(n) Ctl(Of Button)(f, n).Visible))
                  icon = Ctl(Of PictureBox)(f, "picIcon").Image
                  Ctl(Of Button)(f, "cmdNo").PerformClick()
                  Return True
              End Function)
        Dim res = MessageBoxEx.Show("Frage?", "Titel", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        Assert.Equal(DialogResult.No, res)
        Assert.Equal("cmdYes,cmdNo", visible)
        Assert.NotNull(icon)
    End Sub
End Class
