' Each test gives the dialog a profile, either through Use (a temp .lpp file that registry
' "profil" names, plus selectedProfile) or by setting main.selectedProfile alone, and starts a
' Watch timer. It then opens the dialog modally. The timer's handler finds the dialog by name,
' records what its controls show, changes some of them and clicks OK. Afterwards the test compares
' the recorded values and reads the file or the in-memory profile back. Tests that need the
' company database call Connect first, and Dispose tears that down. All of them share the globals
' in main, which is why Dialogs.vb disables test parallelization.
Imports ZalleNor

''' <summary>
''' The settings dialogs: each shows what the profile holds and writes back what is changed. They run behind the
''' licence check, with a profile file as frmMain keeps it (registry "profil") and `lc` on a stand-in company.
''' </summary>
Public Class SettingsDialogTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own profile file.
    ''' </summary>
    Private ReadOnly _file As String = Path.Combine(Path.GetTempPath, "profil-" & Guid.NewGuid.ToString("N") & ".lpp")
    ''' <summary>
    ''' This stays Nothing in tests that never call Connect, and Dispose then leaves main.lc
    ''' untouched.
    ''' </summary>
    Private _dataDir As String

    Public Sub New()
        ' This is the licence type AfterTheCheck also sets, but no company connection is made
        ' here.
        main.lic.License.LicenseType = "7"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' File.Delete does not throw on a missing file, so tests that never call Use dispose
        ' without error.
        File.Delete(_file)
        If _dataDir IsNot Nothing Then
            ' The connection is closed before its installation folder is removed.
            main.lc.Close()
            Directory.Delete(_dataDir, True)
        End If
    End Sub

    Private Sub Connect()
        main.lc = CompanyDb.Connect()
        ' CompanyDb.DataDir is overwritten by every Connect, so it is copied at once.
        _dataDir = CompanyDb.DataDir
    End Sub

    ''' <summary>Saves p as the selected profile's file and selects it.</summary>
    Private Sub Use(p As Profile)
        ' The file is written before the registry points at it, so a dialog that reads the file
        ' named by "profil" finds p's values.
        Serializer.SerializeProfile(p, _file)
        main.rw.Save("profil", _file)
        main.selectedProfile = p
    End Sub

    <Fact>
    Public Sub PackSettingsShowTheSavedProfileAndSaveChanges()
        Connect()
        Use(New Profile With {.Profilname = "Pack", .PrintAuto = True, .Adobereaderpath = "/opt/acrobat"})
        ' With an empty profile in memory, a display of True and "/opt/acrobat" can only have come
        ' from the file.
        main.selectedProfile = New Profile ' the dialog reads the profile file
        Dim shown As Object() = Nothing
        Watch(Function(f)
                  If f.Name <> "frmSelect" Then Return False
                  shown = {Ctl(Of CheckBox)(f, "chkAutoprint").Checked, Ctl(Of TextBox)(f, "txtAcrobatDir").Text}
                  Ctl(Of CheckBox)(f, "chkAutoprint").Checked = False
                  ' The saved file is expected to hold this separator, as asserted below.
                  Ctl(Of TextBox)(f, "txtChargengenerierungTrennzeichen").Text = "/"
                  Ctl(Of Button)(f, "OK_Button").PerformClick()
                  Return True
              End Function)
        ' ShowDialog blocks but pumps messages, which lets the Watch timer tick and drive the
        ' dialog; OK comes only from the handler's click.
        Assert.Equal(DialogResult.OK, New frmSelect().ShowDialog())
        Assert.Equal({True, "/opt/acrobat"}, shown)
        Dim saved = Serializer.DeSerializeProfile(_file)
        Assert.False(saved.PrintAuto)
        Assert.Equal("/", saved.ChargengererierungTrennzeichen)
        ' A field the dialog did not touch survives the round trip through the file.
        Assert.Equal("/opt/acrobat", saved.Adobereaderpath)
    End Sub

    <Fact>
    Public Sub VersandSettingsShowTheProfileAndSaveChanges()
        Connect()
        Use(New Profile With {.v_GLS_User = "gls-1", .Info_LS_send = True, .mail_smtpserver = "mail.local"})
        Dim shown As Object() = Nothing
        Watch(Function(f)
                  If f.Name <> "frmSelectVersand" Then Return False
                  shown = {Ctl(Of TextBox)(f, "txtGLSUser").Text, Ctl(Of CheckBox)(f, "chkInfoLS").Checked, Ctl(Of TextBox)(f, "txtsmtpServer").Text}
                  Ctl(Of TextBox)(f, "txtGLSUser").Text = "gls-2"
                  Ctl(Of CheckBox)(f, "chkInfoLS").Checked = False
                  Ctl(Of Button)(f, "btnOK").PerformClick()
                  Return True
              End Function)
        ' Call is needed to use a method of a new object as a statement.
        Call New frmSelectVersand().ShowDialog()
        Assert.Equal({"gls-1", True, "mail.local"}, shown)
        Dim saved = Serializer.DeSerializeProfile(_file)
        Assert.Equal("gls-2", saved.v_GLS_User)
        Assert.False(saved.Info_LS_send)
    End Sub

    <Fact>
    Public Sub VersandSettingsKeepACheckedMethodWhenTheProductChanges()
        Connect()
        Use(New Profile)
        Dim method As String = Nothing
        Watch(Function(f)
                  If f.Name <> "frmSelectVersand" Then Return False
                  Dim list = Ctl(Of CheckedListBox)(f, "clbVersandartDPD")
                  list.SelectedIndex = 0
                  method = list.Items(0)("Text")
                  list.SetItemChecked(0, True)
                  ' Each DoEvents lets the dialog handle the check and the product change before
                  ' the next step.
                  Application.DoEvents()
                  Ctl(Of ComboBox)(f, "cmbDPDVersandarten").SelectedIndex = 1
                  Application.DoEvents()
                  Ctl(Of Button)(f, "btnOK").PerformClick()
                  Return True
              End Function)
        Call New frmSelectVersand().ShowDialog()
        ' After switching to the second DPD product, the file holds only the one method checked
        ' under the first.
        Assert.Equal({method}, Serializer.DeSerializeProfile(_file).v_DPD1Versandart.ToArray)
    End Sub

    <Fact>
    Public Sub EtikettSettingsShowTheProfileAndSaveChanges()
        ' No company connection is made: this dialog is shown without lc.
        Use(New Profile With {.Etikett_autoCharge = True, .Etikett_autoChargeFormat = "yyMMdd"})
        Dim shown As Object() = Nothing
        Watch(Function(f)
                  If f.Name <> "frmSelectEtiketten" Then Return False
                  shown = {Ctl(Of CheckBox)(f, "chkEtikettAuto").Checked, Ctl(Of TextBox)(f, "txtEtikettenformat").Text}
                  Ctl(Of TextBox)(f, "txtEtikettenformat").Text = "yyyyMMdd"
                  Ctl(Of Button)(f, "btnOK").PerformClick()
                  Return True
              End Function)
        Call New frmSelectEtiketten().ShowDialog()
        Assert.Equal({True, "yyMMdd"}, shown)
        Dim saved = Serializer.DeSerializeProfile(_file)
        Assert.Equal("yyyyMMdd", saved.Etikett_autoChargeFormat)
        Assert.True(saved.Etikett_autoCharge)
    End Sub

    <Fact>
    Public Sub WandelnSettingsShowTheProfileAndWriteChangesBack()
        ' This dialog writes to the in-memory profile, not the file.
        main.selectedProfile = New Profile With {.WandelnBelegFreifeldNr = "3", .chkWandelnStapel = True, .chkWandelnUnterartikelauseBayverwenden = True}
        Dim shown As Object() = Nothing
        Watch(Function(f)
                  If f.Name <> "frmSelectWandeln" Then Return False
                  shown = {Ctl(Of ComboBox)(f, "cmbWandelnAuftragsFF").SelectedIndex, Ctl(Of CheckBox)(f, "chkWandelnStapel").Checked, Ctl(Of ComboBox)(f, "CmbUnterartikelQuelle").SelectedIndex}
                  Ctl(Of ComboBox)(f, "cmbWandelnAuftragsFF").SelectedIndex = 4
                  Ctl(Of ComboBox)(f, "CmbUnterartikelQuelle").SelectedIndex = 0
                  Ctl(Of Button)(f, "ButtonOK").PerformClick()
                  Return True
              End Function)
        Call New frmSelectWandeln().ShowDialog()
        ' The free field "3" shows as index 2, and the eBay source flag shows as index 1 of
        ' CmbUnterartikelQuelle.
        Assert.Equal({2, True, 1}, shown)
        Dim p = main.selectedProfile
        ' Index 4 is written back as "5", so the index is the field number minus one; source index
        ' 0 sets chkWandelnUnterartikelverwenden and clears the eBay flag.
        Assert.Equal("5", p.WandelnBelegFreifeldNr)
        Assert.True(p.chkWandelnUnterartikelverwenden)
        Assert.False(p.chkWandelnUnterartikelauseBayverwenden)
    End Sub

    <Fact>
    Public Sub HellmannOptionsShowTheProfileAndWriteChangesBack()
        main.selectedProfile = New Profile With {.v_EXP2Frankatur = "91", .v_EXP2Verpackungscode = "KT", .v_EXP2PerTel = True}
        Dim shown As Object() = Nothing
        Watch(Function(f)
                  If f.Name <> "frmHellmanVersandoptionen" Then Return False
                  Dim tel = Ctl(Of TextBox)(f, "txtPerTel")
                  shown = {Ctl(Of ComboBox)(f, "cmbFrankatur").SelectedItem("id"), Ctl(Of ComboBox)(f, "cmbVerpackung").Text, tel.Text, tel.Enabled}
                  Ctl(Of ComboBox)(f, "cmbFrankatur").SelectedIndex = 0
                  Ctl(Of CheckBox)(f, "chkPerMail").Checked = True
                  Ctl(Of TextBox)(f, "txtPerMail").Text = "lager@example.org"
                  Ctl(Of Button)(f, "btnOk").PerformClick()
                  Return True
              End Function)
        ' The phone number comes from the dialog's Telefon property; because v_EXP2PerTel is True,
        ' the box shows it and is enabled.
        Dim dlg As New frmHellmanVersandoptionen With {.Telefon = "030 1234"}
        Assert.Equal(DialogResult.OK, dlg.ShowDialog())
        Assert.Equal({"91", "Karton", "030 1234", True}, shown)
        ' Frankatur index 0 is stored as id "10". The mail address is read from dlg.Email rather
        ' than from the profile.
        Assert.Equal("10", main.selectedProfile.v_EXP2Frankatur)
        Assert.True(main.selectedProfile.v_EXP2PerMail)
        Assert.Equal("lager@example.org", dlg.Email)
    End Sub

End Class
