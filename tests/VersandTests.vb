Imports System.Net.Sockets
Imports ZalleNor

''' <summary>
''' The shipping module behind the licence check, as the Versandmodul item shows it: main.send in the main window's
''' split container. frmMain's Load is the licence check, so the split container is shown in a window of the test's.
''' Two delivery notes of today, LS-1 and LS-2; the application data folder is a new one (XDG_CONFIG_HOME).
''' </summary>
Public Class VersandTests
    Implements IDisposable

    Private ReadOnly _f As New frmMain
    Private ReadOnly _host As New Form
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "versand-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
    Private ReadOnly _cwd As String = Environment.CurrentDirectory
    Private ReadOnly _p As New Profile With {.v_AbsenderFirma = "Lieferant GmbH", .v_AbsenderPlz = "80333", .v_AbsenderOrt = "München",
                                            .v_AbsenderStrasse = "Lieferantenstraße", .v_AbsenderHausNr = "20", .v_AbsenderLand = "Deutschland",
                                            .v_Auftragsart = 2}
    ''' <summary>The message boxes the jobs showed: title, text.</summary>
    Private ReadOnly _boxes As New List(Of String)
    Private ReadOnly _watch As Timer
    Private _smtp As Process

    Public Sub New()
        Directory.CreateDirectory(_dir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(_dir, "config"))
        ' FOP and the templates are in the program's folder, where the build puts them (here the tests' folder).
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        _p.Logverzeichnis = _dir
        AfterTheCheck(_p)
        Insert("FK_Artikel", "SheetNr", 1, "ArtikelNr", "A-1", "Bezeichnung", "Schraube")
        For i = 1 To 2
            Insert("FK_Kunde", "KundenNr", "1000" & i, "Anschrift_Firma", "Kunde " & i, "Anschrift_Email", "kunde" & i & "@example.org")
            Insert("FK_AuftragPos", "AuftragsKennung", 2, "AuftragsNr", "LS-" & i, "LfdNr", 1, "ArtikelNr", "A-1", "Artikel_Bezeichnung", "Schraube", "Artikel_Menge", 2.0, "Artikel_kg_Einheit", 1.5)
            main.lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsKennung, AuftragsNr, KundenNr, BestellNr, Anschrift_Firma, Anschrift_Strasse, Anschrift_HausNr, Anschrift_Plz, Anschrift_Ort, Anschrift_Land, Anschrift_Email, Konditionen_Lieferart, Datum_erfassung) " &
                                    "VALUES (" & i & ", 2, 'LS-" & i & "', '1000" & i & "', 'B-" & i & "', 'Kunde " & i & "', 'Weg', '" & i & "', '6987" & i & "', 'Frankfurt', 'Deutschland', 'kunde" & i & "@example.org', 'Abholung', '" & Now.ToString("yyyy-MM-dd HH:mm:ss") & "')")
        Next
        ' The jobs' questions are answered Yes, others No or OK, the Hellmann options confirmed; every box is noted.
        _watch = Watch(Function(f)
                           If f.Name = "frmHellmanVersandoptionen" Then
                               Ctl(Of Button)(f, "btnOk").PerformClick()
                           ElseIf f.GetType.Name = "MessageBoxForm" Then
                               _boxes.Add(f.Text & ": " & String.Join(" ", f.Controls.Cast(Of Control).Select(Function(c) c.Text)))
                               Dim b = f.Controls.OfType(Of Button).ToList
                               If {"Sicherheitsfrage", "Abschluss?", "Bestätigung"}.Contains(f.Text) Then b(0).PerformClick() Else b.Last.PerformClick()
                           End If
                           Return False
                       End Function)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _watch.Stop()
        If _smtp IsNot Nothing AndAlso Not _smtp.HasExited Then _smtp.Kill()
        ' The module form goes with the window; the next test gets a new default instance.
        _host.Dispose()
        _f.Dispose()
        main.lc.Close()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _config)
        Environment.CurrentDirectory = _cwd
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Saves the profile as frmMain keeps it (registry "profil").</summary>
    Private Sub Save()
        Dim file As String = Path.Combine(_dir, "profil.lpp")
        Serializer.SerializeProfile(_p, file)
        main.rw.Save("profil", file)
    End Sub

    ''' <summary>Saves the profile, then opens the module from its menu item.</summary>
    Private Function Open() As frmVersand
        Save()
        _host.Controls.Add(Ctl(Of SplitContainer)(_f, "SplitContainer1"))
        _host.Show()
        ClickMenu(_f, "VersandToolStripMenuItem")
        Application.DoEvents()
        Return main.send
    End Function

    ''' <summary>Opens the module and runs "Versandlabel generieren" for the ticked orders.</summary>
    Private Sub Ship()
        Ctl(Of Button)(Open(), "btnEtikettenErstellen").PerformClick()
    End Sub

    Private Function Column(sql As String) As Object()
        Return main.lc.GetTable(sql).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray
    End Function

    Private Sub Lieferart(ParamArray arten As String())
        For i = 1 To arten.Length
            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Konditionen_Lieferart = '" & arten(i - 1) & "' WHERE SheetNr = " & i)
        Next
    End Sub

    ''' <summary>Debian's aiosmtpd on a free loopback port, storing each mail in the maildir _dir/mail (README).</summary>
    Private Sub MailServer()
        Dim l As New TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        _p.mail_smtpport = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        _p.mail_smtpserver = "127.0.0.1"
        _smtp = Process.Start(New ProcessStartInfo("/usr/bin/python3", "-m aiosmtpd -n -l 127.0.0.1:" & _p.mail_smtpport & " -c aiosmtpd.handlers.Mailbox " & Path.Combine(_dir, "mail")) With {.UseShellExecute = False})
        For i = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", _p.mail_smtpport)
                End Using
                Exit For
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Private Function Mails() As String()
        Dim box As String = Path.Combine(_dir, "mail", "new")
        Return If(Directory.Exists(box), Directory.GetFiles(box).Select(Function(m) File.ReadAllText(m)).ToArray, {})
    End Function

    <Fact>
    Public Sub FirstOpeningShipsTheTickedOrders()
        _p.v_Ohne1Versandart = New ArrayList From {"Abholung"}
        Ship()
        Assert.Equal({1L, 1L}, Column("SELECT bStatus_frankiert FROM FK_Auftrag ORDER BY SheetNr"))
        Assert.False(Ctl(Of DataGridView)(main.send, "dgvVersand").Columns("SheetNr").Visible)
    End Sub

    <Fact>
    Public Sub DelisPrintExportAndItsResultWriteTheTrackingNumbers()
        _p.v_DPDDelisprint1Chk = True
        _p.v_DPDDelisprint1Versandart = New ArrayList From {"Abholung"}
        _p.v_DPDDelisprintExportpath = Directory.CreateDirectory(Path.Combine(_dir, "dpd-out")).FullName
        _p.v_DPDDelisprintImportpath = Directory.CreateDirectory(Path.Combine(_dir, "dpd-in")).FullName
        _p.v_TrackingnummerFreifeldChk = True
        Ship()
        Dim export As String() = File.ReadAllLines(Directory.GetFiles(_p.v_DPDDelisprintExportpath).Single)
        Assert.Equal(3, export.Length)
        Assert.StartsWith("""NP"";""1"";", export(1))
        Assert.Contains("""LS: LS-1"";", export(1))
        ' DelisPrint's result: the export's lines with status (field 46) and parcel number (47).
        Dim result = export.Select(Function(l, i) If(i = 0, l, String.Join(";", l.Split(";"c).Select(Function(v, n) If(n = 45, """Gedruckt""", If(n = 46, """0998" & i & """", v))))))
        File.WriteAllText(Path.Combine(_p.v_DPDDelisprintImportpath, "result.csv"), String.Join(vbCrLf, result) & vbCrLf)
        For i = 1 To 100
            If Column("SELECT szUserdefined1 FROM FK_Auftrag WHERE bStatus_frankiert = 1").Length = 2 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.Equal({"DPD 09981 ", "DPD 09982 "}, Column("SELECT szUserdefined1 FROM FK_Auftrag WHERE bStatus_frankiert = 1 ORDER BY SheetNr"))
        ' The watcher's thread writes its messages to the one log pane.
        Assert.Contains(Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem), Function(i) i.SubItems(3).Text.StartsWith("Auftrag wurde gedruckt , Sendungsnummer: 09982"))
    End Sub

    <Fact>
    Public Sub Exp1AndExp2WriteTheirFiles()
        Lieferart("Spedition", "Hellmann")
        _p.v_EXP1Chk = True : _p.v_EXP1Versandart = New ArrayList From {"Spedition"} : _p.v_EXP1KDNR = "4711"
        _p.v_EXP2Chk = True : _p.v_EXP2Versandart = New ArrayList From {"Hellmann"}
        _p.v_EXPExportpath = Path.Combine(_dir, "exp")
        Ship()
        Assert.Equal({"Sicherheitsfrage: Yes No"}, _boxes)
        Dim files = Directory.GetFiles(_p.v_EXPExportpath).Select(Function(f) File.ReadAllText(f)).OrderBy(Function(t) t).ToList
        Assert.Equal(2, files.Count)
        ' Each forwarder's file type: Emons (EXP1) csv, Hellmann (EXP2) dat.
        Assert.Equal({".csv", ".dat"}, Directory.GetFiles(_p.v_EXPExportpath).Select(Function(f) Path.GetExtension(f)).OrderBy(Function(e) e))
        Assert.StartsWith("A", files(0))
        Assert.Contains("LS-2", files(0))
        Assert.StartsWith("E1;4711;", files(1))
        Assert.Contains("D2;Kunde 1;", files(1))
        Assert.Equal({1L, 1L}, Column("SELECT bStatus_frankiert FROM FK_Auftrag ORDER BY SheetNr"))
    End Sub

    <Fact>
    Public Sub SendFileListsEachPositionOnceWithItsTrackingNumber()
        _p.v_Paketmarkenverzeichnis = _dir
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szUserdefined4 = 'confirm', szUserdefined5 = 'F-1' WHERE AuftragsNr = 'LS-1'")
        ' The delivery note's document note and its parcel's note, as the Pack and shipping jobs write them.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Kontakt (lID, lKennung, szBemerkung) VALUES (1, 2, 'LS LS-1'), (2, 2, 'Versand-ID DHL 0034')")
        main.lc.ExecuteNonQuery("INSERT INTO FK_AuftragNotizKontakt (lID, lAuftragID, lKontaktID) VALUES (1, 1, 1), (2, 1, 2)")
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        grid.Columns.Add("AuftragsNr", "AuftragsNr")
        grid.Columns.Add(New DataGridViewCheckBoxColumn With {.Name = "Etikett"})
        grid.Rows.Add("LS-1", True)
        Assert.True(New csvExport().write(grid.Rows))
        Assert.Equal({"send;F-1;;A-1;2;DHL;0034;LS-1;;"}, File.ReadAllLines(Directory.GetFiles(_dir, "send_*.csv").Single).Skip(1))
    End Sub

    ''' <summary>sshd on loopback with the user zallenor (password zallenor), as .ci/run starts it (README).</summary>
    <Fact>
    Public Sub Exp1GoesToAnSftpServer()
        Lieferart("Spedition", "Spedition")
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Konditionen_Lieferart = 'Abholung' WHERE SheetNr = 2")
        _p.v_EXP1Chk = True : _p.v_EXP1Versandart = New ArrayList From {"Spedition"} : _p.v_EXP1KDNR = "4712"
        _p.v_EXPExportpath = "sftp://zallenor:zallenor@127.0.0.1:22/home/zallenor/"
        Dim before = Directory.GetFiles("/home/zallenor", "*.csv")
        Ship()
        Dim uploaded = Directory.GetFiles("/home/zallenor", "*.csv").Except(before).Single
        Dim text As String = File.ReadAllText(uploaded)
        File.Delete(uploaded)
        Assert.StartsWith("E1;4712;", text)
        Assert.Contains("D2;Kunde 1;", text)
        Assert.Equal({"Sicherheitsfrage: Yes No"}, _boxes)
    End Sub

    <Fact>
    Public Sub LabelRunMailsTheDeliveryNoteAndTheInvoice()
        MailServer()
        Lieferart("Abholung", "Post")
        _p.v_Ohne1Versandart = New ArrayList From {"Abholung"}
        _p.AuftragsExPDFDir = _dir : _p.AuftragsExPDFDirRG = _dir : _p.Auftrag_drucken = True
        _p.mail_LS_send = True : _p.mail_LS_Mailfrom = "versand@example.org" : _p.mail_LS_MailBetreff = "Ihre Lieferung" : _p.mail_LS_MailBody = "Anbei"
        _p.v_chkVersandWeiterfRG = True : _p.v_chkVersandcreateRG = True
        _p.mail_RG_send = True : _p.mail_RG_Mailfrom = "rechnung@example.org" : _p.mail_RG_MailBetreff = "Ihre Rechnung" : _p.mail_RG_MailBody = "Anbei"
        Ship()
        Dim m = Mails.OrderBy(Function(x) x.Contains("Ihre Rechnung")).ToArray
        Assert.Equal(2, m.Length)
        Assert.Contains("Lieferschein-LS-1.pdf", m(0))
        Assert.Contains("JVBERi0", m(0))
        Assert.Contains("Rechnung-", m(1))
        Assert.Contains("JVBERi0", m(1))
    End Sub

    <Fact>
    Public Sub DeliveryNoteMailCarriesOnlyItsOwnOrderConfirmation()
        MailServer()
        _p.v_Ohne1Versandart = New ArrayList From {"Abholung"}
        _p.AuftragsExPDFDir = _dir : _p.Auftrag_drucken = True : _p.mail_AB_mit_LS_send = True : _p.FOPAuftragsbestätigungVorlage = ""
        _p.mail_LS_send = True : _p.mail_LS_Mailfrom = "versand@example.org" : _p.mail_LS_MailBetreff = "Ihre Lieferung" : _p.mail_LS_MailBody = "Anbei"
        ' LS-1 has the confirmation AB-1 (its PDF is there); LS-2 has none and was printed before, so its PDF is not made again (No).
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET VorgangNr = SheetNr, bStatus_gedruckt = SheetNr - 1")
        main.lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsKennung, AuftragsNr, KundenNr, VorgangNr) VALUES (3, 1, 'AB-1', '10001', 1)")
        File.WriteAllText(Path.Combine(_dir, "Auftragsbestaetigung-AB-1.pdf"), "%PDF-1.4")
        Ship()
        Dim m = Mails.OrderBy(Function(x) x.Contains("To: kunde2@example.org")).ToArray
        Assert.Equal(2, m.Length)
        Assert.Contains("Auftragsbestaetigung-AB-1.pdf", m(0))
        Assert.DoesNotContain("Auftragsbestaetigung-AB-1.pdf", m(1))
    End Sub

    <Fact>
    Public Sub InvoiceWithoutMailAddressAfterAMailedOneIsMarkedForPrint()
        MailServer()
        _p.v_Ohne1Versandart = New ArrayList From {"Abholung"}
        _p.AuftragsExPDFDirRG = _dir : _p.RGdruckenWennKeineMail = True
        _p.v_chkVersandWeiterfRG = True : _p.v_chkVersandcreateRG = True
        _p.mail_RG_send = True : _p.mail_RG_Mailfrom = "rechnung@example.org" : _p.mail_RG_MailBetreff = "Ihre Rechnung" : _p.mail_RG_MailBody = "Anbei"
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET Anschrift_Email = '' WHERE SheetNr = 2")
        main.lc.ExecuteNonQuery("UPDATE FK_Kunde SET Anschrift_Email = '' WHERE KundenNr = '10002'")
        Ship()
        Assert.Single(Mails)
        Dim log = Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text)
        Assert.Single(log, Function(t) t.StartsWith("Gedruckte Rechnung 2 beilegen"))
    End Sub

    <Fact>
    Public Sub DayEndListOfTwoDpdParcelsRendersToPdf()
        _p.v_Versandabschluss = True : _p.AuftragsExPDFDir = _dir
        For i = 1 To 2
            Call New Lexware().AuftragNotizKontakt(i, "", "0998" & i, "Versand-ID DPD 0998" & i)
        Next
        Dim send = Open()
        Ctl(Of ComboBox)(send, "cmbAbschluss").SelectedItem = "DPD"
        ' The job looks for the template in the program's folder: here the test runner's.
        Dim xsl As String = Path.Combine(Application.StartupPath, "VersandabschlussDPD.xsl")
        File.Copy("VersandabschlussDPD.xsl", xsl, True)
        Try
            Ctl(Of Button)(send, "btnAbschluss").PerformClick()
        Finally
            File.Delete(xsl)
        End Try
        Dim xml As String = File.ReadAllText(Directory.GetFiles(_dir, "VersandabschlussDPD-*.xml").Single)
        Assert.Contains("09981", xml)
        Assert.Contains("09982", xml)
        Assert.StartsWith("%PDF", File.ReadAllText(Directory.GetFiles(_dir, "VersandabschlussDPD-*.pdf").Single))
        Assert.Equal({"Paketdienst", "Paketdienst"}, Column("SELECT szAnsprechpartner FROM FK_Kontakt"))
    End Sub

    <Fact>
    Public Sub SettingsTestMailReachesTheServer()
        MailServer()
        _p.mail_LS_Mailfrom = "versand@example.org"
        Save()
        Dim started As Boolean
        Watch(Function(f)
                  If f.Name = "frmSelectVersand" AndAlso Not started Then
                      started = True
                      Dim test = Ctl(Of Button)(f, "btnMailTest")
                      ' The mail settings' tab is chosen as the user does.
                      For Each page In Enumerable.Range(0, 9).Select(Function(i) Enumerable.Range(0, i).Aggregate(CType(test, Control), Function(c, x) c?.Parent)).OfType(Of TabPage)
                          CType(page.Parent, TabControl).SelectedTab = page
                      Next
                      Ctl(Of RadioButton)(f, "RBTextLS").Checked = True
                      test.PerformClick()
                      Ctl(Of Button)(f, "btnOK").PerformClick()
                      Return True
                  End If
                  Return False
              End Function)
        Watch(Function(f)
                  Dim t = f.Controls.OfType(Of TextBox).FirstOrDefault
                  If f.Text <> "Angabe Mailadresse" OrElse t Is Nothing Then Return False
                  t.Text = "kunde@example.org"
                  f.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                  Return True
              End Function)
        ClickMenu(_f, "EinstellungenVersandToolStripMenuItem")
        Dim mail As String = Mails.Single
        Assert.Contains("To: kunde@example.org", mail)
        Assert.Contains("Subject: ZalleNor Test Mail", mail)
        Assert.Equal({"Prüfung: OK"}, _boxes)
    End Sub
End Class
