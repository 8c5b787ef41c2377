Imports ZalleNor

''' <summary>
''' The main window's jobs behind the licence check: frmMain is built but not shown, so its Load (the start with the
''' check) does not run; the profile and lc on a stand-in company are set as after the check. Then the start itself,
''' which the licence stand-in's refusal ends.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    Private ReadOnly _f As New frmMain

    Public Sub New()
        AfterTheCheck(New Profile With {.LexwareDatabase = "F1"})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain(_f)
    End Sub

    Private Sub Click(item As String)
        ClickMenu(_f, item)
    End Sub

    <Fact>
    Public Sub ModuleItemsShowTheirModuleAndSaveIt()
        Dim panel = Ctl(Of SplitContainer)(_f, "SplitContainer1").Panel1
        For Each m In {Tuple.Create("Packmodul", CType(main.pack, Form), "Pack", main.modustype.Zallenor),
                       Tuple.Create("Lagermodul", CType(main.lager, Form), "Lager", main.modustype.LexLager),
                       Tuple.Create("Etikettmodul", CType(main.label, Form), "label", main.modustype.LexLabel),
                       Tuple.Create("Wandelmodul", CType(main.wandeln, Form), "Wandeln", main.modustype.LexConvert)}
            Click(m.Item1 & "ToolStripMenuItem")
            Assert.Same(m.Item2, panel.Controls.Cast(Of Control).Single)
            Assert.Equal(m.Item3, main.rw.Read("modul"))
            Assert.Equal(m.Item4, main.Modus)
        Next
    End Sub

    <Fact>
    Public Sub GrundeinstellungenSetsTheCompanyAndReconnects()
        LexwareSetup.Installation.CreateCompany(CompanyDb.DataDir, "F2", "Zweitfirma")
        Watch(Function(f)
                  If f.Name <> "frmMandant" Then Return False
                  Dim lst = Ctl(Of ListBox)(f, "lstMandant")
                  lst.SelectedIndex = lst.FindString("F2")
                  Ctl(Of Button)(f, "OK_Button").PerformClick()
                  Return True
              End Function)
        Click("MandantToolStripMenuItem")
        Assert.Equal("F2", main.selectedProfile.LexwareDatabase)
        Assert.Equal("Zweitfirma", main.lc.GetValue("SELECT szName FROM LX_FIRMA"))
    End Sub

    <Fact>
    Public Sub NewProfileGetsItsCompanyAndConnectsToIt()
        LexwareSetup.Installation.CreateCompany(CompanyDb.DataDir, "F2", "Zweitfirma")
        Dim profiles As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "/TormeLio/ZalleNor/Profiles"
        Directory.CreateDirectory(profiles)
        ' A slash is no part of a file name: the profile's file gets "_" in its place.
        Dim name As String = "Neu/" & Guid.NewGuid.ToString("N"), file As String = name.Replace("/", "_"), before As String = main.rw.Read("profil")
        Watch(Function(f)
                  If f.Text = "neues Profil" Then ' the InputBox asking for the name
                      f.Controls.OfType(Of TextBox).Single.Text = name
                      CType(f.AcceptButton, Button).PerformClick()
                  ElseIf f.Name = "frmSelect" Then
                      Ctl(Of TextBox)(f, "txtChargengenerierungTrennzeichen").Text = "/"
                      Ctl(Of Button)(f, "OK_Button").PerformClick()
                  ElseIf f.Name = "frmMandant" Then
                      Dim lst = Ctl(Of ListBox)(f, "lstMandant")
                      lst.SelectedIndex = lst.FindString("F2")
                      Ctl(Of Button)(f, "OK_Button").PerformClick()
                      Return True
                  End If
                  Return False
              End Function)
        Click("NeuesProfilToolStripMenuItem")
        Dim checkedItems = CType(Ctl(Of MenuStrip)(_f, "MenuStrip").Items("ProfileToolStripMenuItem"), ToolStripMenuItem).DropDownItems.Cast(Of ToolStripMenuItem).Where(Function(i) i.Checked)
        Assert.Equal({file}, checkedItems.Select(Function(i) i.Text))
        IO.File.Delete(profiles & "/" & file & ".lpp")
        main.rw.Save("profil", before) ' later tests' dialogs save to it
        Assert.Equal({name, "F2"}, {main.selectedProfile.Profilname, main.selectedProfile.LexwareDatabase})
        Assert.Equal("Zweitfirma", main.lc.GetValue("SELECT szName FROM LX_FIRMA"))
    End Sub

    ''' <summary>
    ''' Beenden ends the program through Application.Exit: the closing main window and Pack module keep their sizes for
    ''' the next start, which reads them from a new My.Settings.
    ''' </summary>
    <Fact>
    Public Sub SettingsSavedAtClosingComeBackAtTheNextStart()
        Dim file As String = Path.GetTempFileName()
        main.rw.Save("profil", file) ' where the closing saves the profile
        Dim w As Integer = New Random().Next(760, 830) ' not what a run before saved
        Dim f As New CheckedMain With {.Size = New Size(w, 650)}
        f.Show()
        ClickMenu(f, "PackmodulToolStripMenuItem")
        Ctl(Of SplitContainer)(f, "SplitContainer1").SplitterDistance = w - 460
        Ctl(Of SplitContainer)(main.pack, "SplitContainer1").SplitterDistance = w - 700
        ' Mono's SplitContainer may round the distance it is given by a pixel: what it shows is what is saved.
        Dim packDistance As Integer = Ctl(Of SplitContainer)(main.pack, "SplitContainer1").SplitterDistance
        ClickMenu(f, "BeendenToolStripMenuItem")
        Application.DoEvents() ' takes Application.Exit's quit message, which would end later tests' dialogs
        IO.File.Delete(file)
        Dim settings As Type = GetType(frmMain).Assembly.GetType("ZalleNor.My.MySettings")
        CType(settings.GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase).Save() ' as at the program's end
        Dim nextStart = CType(Activator.CreateInstance(settings), Configuration.ApplicationSettingsBase)
        Assert.Equal({New Size(w, 650), w - 460, packDistance}, {nextStart("Size"), nextStart("SplitterdistanceMain"), nextStart("SplitterdistancePackVerti")})
    End Sub

    <Fact>
    Public Sub ChargenCleanupSetsStockToTheSumOfTheBatches()
        main.lc.ExecuteNonQuery("INSERT INTO FK_Artikel (ArtikelNr, SheetNr, fSerienChargenNr) VALUES ('A7', 7, 1)")
        main.lc.ExecuteNonQuery("INSERT INTO FK_LagerBestand (lArtikelId, lLagerId, Bestand) VALUES (7, 1, 3)")
        main.lc.ExecuteNonQuery("INSERT INTO FK_SerienNr (lID, lArtikelID, lLagerId, szSerienNr, dftMengeFrei) VALUES (1, 7, 1, 'C1', 4)")
        main.lc.ExecuteNonQuery("INSERT INTO FK_SerienNr (lID, lArtikelID, lLagerId, szSerienNr, dftMengeFrei) VALUES (2, 7, 1, 'C2', 6)")
        Click("LagerbereinigungCahrgenToolStripMenuItem")
        Assert.Equal(10.0, CDbl(main.lc.GetValue("SELECT Bestand FROM FK_LagerBestand WHERE lArtikelId = 7")))
    End Sub

    <Fact>
    Public Sub MessagesReachTheLog()
        Dim lst = Ctl(Of ListView)(main.log, "lstLog")
        ' A folder can't be opened as a file: dhl raises Message, which LogEvent hands to the log.
        _f.dhl.Openfile(Path.GetTempPath, "")
        Assert.StartsWith("EasyLog Fehler beim Öffnen der Datei", lst.Items(0).SubItems(3).Text)
        ' 300 characters: two rows of at most 175, the last part on top.
        _f.AddLog(String.Join(" ", Enumerable.Repeat("Wort", 60)), frmMain.LogIcons.Error)
        Assert.Equal({25, 35}, {lst.Items(0).SubItems(3).Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Length,
                                lst.Items(1).SubItems(3).Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Length})
        Assert.Equal(frmMain.LogIcons.Error, CType(lst.Items(1).ImageIndex, frmMain.LogIcons))
    End Sub

    <Fact>
    Public Sub WarningsAndErrorsShowTheirOwnIcons()
        Dim lst = Ctl(Of ListView)(main.log, "lstLog")
        _f.AddLog("Warnung", frmMain.LogIcons.Exclamation)
        _f.AddLog("Fehler", frmMain.LogIcons.Error)
        Assert.Equal({"error.png", "exclamation.png"}, {lst.Items(0), lst.Items(1)}.Select(Function(i) lst.SmallImageList.Images.Keys(i.ImageIndex)))
    End Sub

    <Fact>
    Public Sub LineWiseScanWithQuantitiesTurnsEveryOtherEnterIntoAComma()
        main.selectedProfile.Dateneingabe_zeilenweise = True
        main.selectedProfile.mitStck = True
        Dim keyPress = GetType(frmMain).GetMethod("txtInput_KeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim box As New TextBox
        For Each scan In {1, 2}
            box.Text = ""
            ' Each key as the scanner types it, Enter after each line.
            For Each key In "1001" & vbCr & "A1" & vbCr & "2" & vbCr & "A2" & vbCr & "3" & vbCr
                Dim e As New KeyPressEventArgs(key)
                keyPress.Invoke(_f, {box, e})
                box.Text &= e.KeyChar
            Next
            Assert.Equal("1001" & vbCr & "A1,2" & vbCr & "A2,3" & vbCr, box.Text)
        Next
    End Sub

    <Fact>
    Public Sub ProfileSetsHowBatchEntriesAreBuilt()
        Dim file As String = Path.GetTempFileName()
        Serializer.SerializeProfile(New Profile With {.Chargengererierung1 = 1, .Chargengererierung2 = 0, .ChargengererierungTrennzeichen = "/", .ChargenCheckTeil1 = True}, file)
        Serializer.DeSerializeProfile(file)
        Dim eintrag As String = New IPluginLP.item With {.charge = "A7", .Datum = "250101"}.ChargeneintragGet
        Dim ohneDatum As Boolean = New IPluginLP.item With {.charge = "A7"}.ChargeneintragCheck
        Serializer.SerializeProfile(New Profile, file)
        IO.File.Delete(file)
        Assert.Equal("250101/A7", eintrag)
        Assert.False(ohneDatum)
    End Sub

    ''' <summary>
    ''' ZalleNor.exe as the README starts it, with a Lexware installation from LexwareSetup.exe and the licence stand-in
    ''' (SERVER_URL): its refusal is a modal message box in the child, read and clicked through xdotool on this test's
    ''' screen.
    ''' </summary>
    <Fact>
    Public Sub StartWithoutLicenceEndsWithTheRefusal()
        Dim root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
        Dim home As String = Path.Combine(Path.GetTempPath, "zallenor-start-" & Guid.NewGuid.ToString("N"))
        Dim prefix As String = "http://127.0.0.1:" & New Random().Next(20000, 40000) & "/"
        Dim lorvilia As String = home & "/.mono/registry/CurrentUser/software/tormelio/lorvilia"
        Directory.CreateDirectory(lorvilia)
        IO.File.WriteAllText(lorvilia & "/values.xml", "<values><value name=""SERVER_URL"" type=""string"">" & prefix & "</value></values>")
        Assert.True(Mono(root & "/stubs/Lexware/bin/Debug/net48/LexwareSetup.exe", home & "/lexware F1 Testfirma", home).WaitForExit(60000))
        Dim server As New LicenseServer.Server(home, prefix)
        server.Start()
        Dim p As Process = Mono(root & "/002_ZalleNor/src/bin/Debug/net48/ZalleNor.exe", "", home)
        Try
            Dim refusal As String = ""
            For i As Integer = 1 To 120
                refusal = Xdo("search --onlyvisible --name ""Lizenz konnte nicht"" getwindowname %@")
                If refusal <> "" OrElse p.HasExited Then Exit For
                Threading.Thread.Sleep(500)
            Next
            Assert.Contains("Die Lizenz konnte nicht bestätigt werden.", refusal)
            Assert.Contains("+300 license refused", Xdo("search --onlyvisible --name ""license refused"" getwindowname %@"))
            Xdo("search --onlyvisible --name ^OK$ mousemove --window %1 5 5 click 1")
            Assert.True(p.WaitForExit(30000), "ZalleNor did not end after the refusal")
            Assert.Equal(0, p.ExitCode)
        Finally
            If Not p.HasExited Then p.Kill()
            server.Stop()
            Directory.Delete(home, True)
        End Try
    End Sub

    ''' <summary>
    ''' A program of this checkout under Mono in its own folder and German culture, with a registry of its own, apart from this test run's: HKCU under the
    ''' HOME home (LorviLia's SERVER_URL, as the README writes it), HKLM (the Lexware installation) in home/machine.
    ''' </summary>
    Private Shared Function Mono(exe As String, args As String, home As String) As Process
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & args) With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(exe)}
        psi.EnvironmentVariables("HOME") = home
        psi.EnvironmentVariables("LANG") = "de_DE.UTF-8"
        psi.EnvironmentVariables("MONO_REGISTRY_PATH") = home & "/machine"
        Return Process.Start(psi)
    End Function

    Private Shared Function Xdo(args As String) As String
        Dim x As Process = Process.Start(New ProcessStartInfo("xdotool", args) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8})
        Dim output As String = x.StandardOutput.ReadToEnd()
        x.WaitForExit(10000)
        Return output.Trim()
    End Function
End Class
