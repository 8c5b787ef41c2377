' Handles the main window's startup, module choice, shutdown, logging, menu commands and keyboard
' input. frmMain_Load checks the license, finds or creates a profile file, connects lc to the
' profile's company and restores saved window settings. frmMain_Shown then uses the license type
' and the stored "modul" value to pick a module and click its menu item. The selected profile and
' the lc connection are shared by almost every handler; MandantVerbinden rebuilds that connection
' after the company changes. frmMain_Close writes the profile back to the path stored under
' "profil", the same path Load reads it from.
Imports System.IO
Imports System.Net
Imports System.Net.Http.Headers
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.Windows.Forms.ListView
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports RestSharp

Imports LexCom.Excel
Imports ZalleNor.Excel
Imports Renci.SshNet
Imports LexCom
Imports s2industries.ZUGFeRD
Imports s2industries.ZUGFeRD.PDF

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Startevent von LexFaktura. Legt die Grundeinstellungen für die Datenbankverbindung und die Starteinstellungen fest
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The license check runs before any other setup, and LexwareCheck's return value is its
        ' argument, so a failed license ends the program before a profile is touched.
        lic.Logo = My.Resources.lp
        If Not lic.CheckLicense(LexwareCheck()) Then
            Application.Exit()
            Return
        End If

        ' SettingsUpgrade is reset to False and saved right after Upgrade, so the settings are
        ' carried over only on the first start after the flag is set.
        If My.Settings.SettingsUpgrade Then
            My.Settings.Upgrade()
            My.Settings.SettingsUpgrade = False
            My.Settings.Save()
        End If

        Me.Size = My.Settings.Size

        'Konsolenausgabe initialisieren
        SplitContainer1.Panel2.Controls.Add(log)
        ' The log control must sit in the form before any AddLog call below, because AddLog writes
        ' through it.
        log.Show()

        'Prüfen, ob es ein gültiges Profil gibt.
        If selectedProfile Is Nothing Then
            'Checken, ob im Arbeitsverzeichnis ein Profil existiert.
            If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Profiles") Then
                ' The Profiles folder under the user's application data is created on the first
                ' start, so GetFiles below cannot fail on a missing folder.
                Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Profiles")
            End If
            Dim profiles() As String = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Profiles", "*.lpp")
            'Muss ein Profil anlegen.
            If profiles.Count = 0 Then
                ' No .lpp file exists yet. The new profile gets its name from the user, or
                ' "Profil_1" if the input is left empty. Only its path is stored under "profil"
                ' here; the file itself is written by frmMain_Close.
                selectedProfile = New Profile
                selectedProfile.Profilname = (InputBox("Bitte geben Sie einen Profilnamen ein", "neues Profil"))
                If String.IsNullOrEmpty(selectedProfile.Profilname) Then selectedProfile.Profilname = "Profil_1"
                ' The profile name is passed through ReplaceInvalidFileNameChars, so a name such
                ' as "Lager:1" becomes the file "Lager_1.lpp" on Windows.
                rw.Save("profil", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Profiles\" & ReplaceInvalidFileNameChars(selectedProfile.Profilname) & ".lpp", "")
                frmMandant.ShowDialog()
            Else
                'Wenn das Stammprofil gefunden wurde, laden
                Try
                    ' The profile path is first taken from "profil". If reading it fails, the
                    ' first .lpp file in the folder is loaded instead and its path is stored, so
                    ' the next start reads that file directly.
                    selectedProfile = Serializer.DeSerializeProfile(rw.Read("profil"))

                Catch ex As Exception
                    'Sonst das erste lpp im Verzeichnis laden
                    selectedProfile = Serializer.DeSerializeProfile(profiles(0))
                    rw.Save("profil", (profiles(0)), "")
                End Try
                CheckProfilverzeichnisse()
                ' The window title shows the profile name only in this branch; a newly created
                ' profile leaves the default title.
                Me.Text = String.Format("ZalleNor Version {0}, Profil: " & selectedProfile.Profilname, My.Application.Info.Version.ToString)
            End If
            'Profil geladen, aber kein Mandant eingestellt.
        Else
            ' A profile that already exists but has no company set gets the company dialog here.
            If selectedProfile.LexwareDatabase = "" Then frmMandant.ShowDialog()
        End If
        ' Still no company after the dialogs means there is nothing to connect to, so the program
        ' is closed.
        If selectedProfile.LexwareDatabase = "" Then

            AddLog("kein Mandant ausgewählt", "", LogIcons.Error)
            MessageBox.Show("Es wurde kein Mandant ausgewählt", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
        End If

        'Verbindung zu Lexware aufbauen
        lc.Company = selectedProfile.LexwareDatabase

        ' A False result from ConnectToCompany ends the program. An exception from it is only
        ' logged, and the program goes on to the lc.Connect check below.
        Try


        'Direktverbindung versuchen
            If lc.ConnectToCompany Then
                AddLog("Verbindung zu Lexwaremandant " & lc.Company & " hergestellt", "", LogIcons.Success)
            Else
                MessageBox.Show("Verbindung zu Mandant " & lc.Company & " nicht möglich" & vbNewLine & vbNewLine & "Mandant auswählen, Programm neu starten und das Supervisorpasswort bereithalten", "Angaben vervollständigen", MessageBoxButtons.OK, MessageBoxIcon.Error)
                frmMandant.ShowDialog()
                Application.Exit()
                Return
            End If
        Catch ex As Exception
            AddLog(ex.Message, "", LogIcons.Error)

        End Try
        ' lc.Connect is the check that decides: if it fails, the user can choose another company,
        ' and then the program closes, so the choice takes effect at the next start.
        If Not lc.Connect Then
            MessageBox.Show("Konnte keine Verbindung zu Mandant " & lc.Company & " aufbauen", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            frmMandant.ShowDialog()
            Application.Exit()
            Return
        End If

        ' Check, ob eine lexwareversion über das Shopmodul geliefert wird
        Dim version As String = lc.GetValue("SELECT szUserdefined5 FROM FK_Artikel WHERE ArtikelNr = '1'")

        If IsNumeric(version) Then
            Dim v As Double = CDbl(version.Replace(".", ","))

        End If

        Me.Size = My.Settings.Size

        'Das Watcherobjekt aktivieren.
        Try
            ' With Direktimport the watcher is left unset. Otherwise it watches the pack import
            ' folder, but only if that folder exists.
            If selectedProfile.Direktimport Then
                If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\") Then
                    'Wird alles in LexTomax beim Einleselauf Importieren erledigt
                End If
            Else
                If Directory.Exists(selectedProfile.DateiimportPackVerzeichnis) Then FileSystemWatcher.Path = selectedProfile.DateiimportPackVerzeichnis
            End If

        Catch ex As Exception
            MsgBox(ex.Message, , "Direkt")
        End Try


        ' The automatic import timer runs only while DirektimportAuto is set; txtInput_KeyPress
        ' stops it during typing and starts it again.
        If selectedProfile.DirektimportAuto Then
            timerScannerimport10s.Start()
        Else
            timerScannerimport10s.Stop()
        End If
        Try
            FillProfiles()
        Catch ex As Exception

        End Try

        ' Only logs the version that ex reports; keinExcel writes no entry.
        Select Case ex.Version
            Case ExcelVersion.Excel2016
                AddLog("Ihr System verwendet Excel 2016", "", LogIcons.Info)
            Case ExcelVersion.Excel2013
                AddLog("Ihr System verwendet Excel 2013", "", LogIcons.Info)
            Case ExcelVersion.Excel2010
                AddLog("Ihr System verwendet Excel 2010", "", LogIcons.Info)
            Case ExcelVersion.Excel2007
                AddLog("Ihr System verwendet Excel 2007", "", LogIcons.Info)
            Case ExcelVersion.Excel2003
                AddLog("Ihr System verwendet Excel  2003", "", LogIcons.Info)
            Case ExcelVersion.Lower2003
                AddLog("Ihr System verwendet Excel 2000/2002", "", LogIcons.Info)
            Case ExcelVersion.keinExcel

        End Select

        AddLog(selectedProfile.DateiimportPackVerzeichnis & " als Importverzeichnis Packmodul gewählt", "", LogIcons.Info)
        AddLog(selectedProfile.DateiimportLagerVerzeichnis & " als Importverzeichnis Lagermodul gewählt", "", LogIcons.Info)

        ' Restores the maximized state that frmMain_Close saved.
        If CBool(rw.Read("Maximised", False)) Then Me.WindowState = FormWindowState.Maximized

        ' Only the stored font sizes 8 to 14 are applied, each by clicking its menu item and
        ' setting FontHeight. Any other value leaves the font unchanged.
        Select Case rw.Read("Font", 8)


            Case 8
                Me.ToolStripMenuItem4.PerformClick()
                Me.FontHeight = 8
            Case 9
                Me.ToolStripMenuItem5.PerformClick()
                Me.FontHeight = 9
            Case 10
                Me.ToolStripMenuItem6.PerformClick()
                Me.FontHeight = 10
            Case 11
                Me.ToolStripMenuItem7.PerformClick()
                Me.FontHeight = 11
            Case 12
                Me.ToolStripMenuItem8.PerformClick()
                Me.FontHeight = 12
            Case 13
                Me.ToolStripMenuItem9.PerformClick()
                Me.FontHeight = 13
            Case 14
                Me.ToolStripMenuItem10.PerformClick()
                Me.FontHeight = 14

        End Select

        ' Sets TLS 1.2 for the whole process, so every later web request made through
        ' ServicePointManager uses it.
        System.Net.ServicePointManager.SecurityProtocol = System.Net.SecurityProtocolType.Tls12

        'verschiedene Checkboxen entfernen.
        rw.Save("chkLagerInventurCharge0", False, "")
        rw.Save("chkeBayReset", False, "")

        SplitContainer1.SplitterDistance = My.Settings.SplitterdistanceMain

    End Sub

    ''' <summary>
    ''' Shown runs after Load, so the module is chosen only once the profile and the connection are
    ''' in place.
    ''' </summary>
    Private Sub frmMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Load ended the program (Application.Exit has closed the window): no module is shown.
        If IsDisposed Then Return
        ' The license type decides which module menu items are visible and the default Modus.
        ' Types 4 to 7 allow more than one module, and the stored "modul" value picks among them.
        ' If none of the comparisons matches, Modus keeps its earlier value.
        Select Case lic.License.LicenseType
            Case "0", "1"
                VersandToolStripMenuItem.Visible = False
                LagermodulToolStripMenuItem.Visible = False
                PackmodulToolStripMenuItem.Visible = True
                Modus = modustype.Zallenor
            Case "2"
                VersandToolStripMenuItem.Visible = False
                LagermodulToolStripMenuItem.Visible = True
                PackmodulToolStripMenuItem.Visible = False
                Modus = modustype.LexLager
            Case "3"
                VersandToolStripMenuItem.Visible = True
                LagermodulToolStripMenuItem.Visible = False
                PackmodulToolStripMenuItem.Visible = False
                Modus = modustype.Lexversand
            Case "4"
                VersandToolStripMenuItem.Visible = False
                LagermodulToolStripMenuItem.Visible = True
                PackmodulToolStripMenuItem.Visible = True
                If rw.Read("modul", "Pack") = "Pack" Then
                    Modus = modustype.Zallenor
                ElseIf rw.Read("modul", "Lager") = "Lager" Then
                    Modus = modustype.LexLager
                End If

            Case "5"
                VersandToolStripMenuItem.Visible = True
                LagermodulToolStripMenuItem.Visible = False
                PackmodulToolStripMenuItem.Visible = True
                If rw.Read("modul", "Pack") = "Pack" Then
                    Modus = modustype.Zallenor
                ElseIf rw.Read("modul", "Versand") = "Versand" Then
                    Modus = modustype.Lexversand
                End If
            Case "6"
                VersandToolStripMenuItem.Visible = True
                LagermodulToolStripMenuItem.Visible = True
                PackmodulToolStripMenuItem.Visible = False
                If rw.Read("modul", "Versand") = "Versand" Then
                    Modus = modustype.Lexversand
                ElseIf rw.Read("modul", "Lager") = "Lager" Then
                    Modus = modustype.LexLager
                End If
            Case "7"
                VersandToolStripMenuItem.Visible = True
                LagermodulToolStripMenuItem.Visible = True
                PackmodulToolStripMenuItem.Visible = True
                If rw.Read("modul", "Versand") = "Versand" Then
                    Modus = modustype.Lexversand
                ElseIf rw.Read("modul", "Lager") = "Lager" Then
                    Modus = modustype.LexLager
                ElseIf rw.Read("modul", "Pack") = "Pack" Then
                    Modus = modustype.Zallenor
                End If
        End Select
        ' "Wandeln" and "label" override the module chosen by the license, whatever the license
        ' type is.
        Select Case rw.Read("modul")
            Case "Wandeln"
                Modus = modustype.LexConvert
            Case "label"
                Modus = modustype.LexLabel

        End Select

        ' Clicking the menu item for the chosen module opens it in the same way a user click
        ' would.
        Select Case Modus
            Case modustype.LexConvert
                WandelmodulToolStripMenuItem.PerformClick()
            Case modustype.LexLabel
                EtikettmodulToolStripMenuItem.PerformClick()
            Case modustype.LexLager
                LagermodulToolStripMenuItem.PerformClick()
            Case modustype.Zallenor
                PackmodulToolStripMenuItem.PerformClick()
            Case modustype.Lexversand
                VersandToolStripMenuItem.PerformClick()
        End Select
    End Sub

    ' On FormClosing: Mono's Application.Exit (Beenden) raises FormClosing but not FormClosed.
    Private Sub frmMain_Close(sender As Object, e As EventArgs) Handles Me.FormClosing

        ' Writes the profile to the path stored under "profil", which is the path Load read it
        ' from or created it under.
        If Not selectedProfile Is Nothing Then Serializer.SerializeProfile(selectedProfile, rw.Read("profil"))
        If Me.WindowState = FormWindowState.Maximized Then
            rw.Save("Maximised", True, "")
        Else
            rw.Save("Maximised", False, "")
        End If

        'Excelobjekt kontrolliert schließen
        Try
            ' Errors from CloseApp are swallowed, so a failure there cannot stop the window from
            ' closing.
            ex.CloseApp()
        Catch ex As Exception

        End Try

        ' Stored in My.Settings and read back by frmMain_Load at the next start.
        My.Settings.SplitterdistanceMain = SplitContainer1.SplitterDistance
        My.Settings.Size = Me.Size

    End Sub

    ''' <summary>
    ''' Legt fest, was die Loggingfunktion tun soll
    ''' </summary>
    ''' <param name="txt"></param>
    ''' <param name="zeile"></param>
    ''' <param name="icon"></param>
    ''' <remarks></remarks>
    Private Sub LogEvent(txt As String, zeile As String, icon As frmMain.LogIcons) Handles csv.Message, ex.Message, edi.Message, lw.Message, dhl.Message
        ' A single handler collects the Message events of csv, ex, edi, lw and dhl, so all of them
        ' end up in the main log.
        AddLog(txt, zeile, icon)
    End Sub

    ''' <summary>
    ''' Prints the label files of the Printdata handed to RunWorkerAsync on the label printer; entries left
    ''' Nothing (labels not fetched) are skipped. The callers wait on IsBusy meanwhile.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        ' Runs on the worker thread. Entries left empty in pd.files are skipped, and an empty
        ' Printdata prints nothing.
        Dim pd As Printdata = e.Argument
        If pd.files Is Nothing Then Return
        For Each file As String In pd.files
            If Not String.IsNullOrEmpty(file) Then SendToPrinter(file, pd.Printer, True)
        Next
    End Sub

    ''' <summary>
    ''' Runs while the UI thread is busy, from RunWorkerAsync until CancelAsync.
    ''' </summary>
    Private Sub bgwFortschritt_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgwFortschritt.DoWork
        ' Polls every 50 ms until CancelAsync is called. Setting e.Cancel marks the run as
        ' cancelled for RunWorkerCompleted.
        Do Until bgwFortschritt.CancellationPending
            Thread.Sleep(50)
        Loop
        e.Cancel = True
    End Sub


#End Region


#Region "Funktionen"


    'Prüfen, ob Lexware läuft und die Programmversion ermitteln

    ''' <summary>
    ''' Prüft, ob Lexware korrekt installiert ist, eine gültige Mandantendatenbank ausgewählt wurde, korrekt verbindet und gibt die Version zurück
    ''' </summary>
    ''' <returns>Die Lexwareversion als Double</returns>
    ''' <remarks>Lexversion wird in main.lexV gespeichert. Sofern dies bereits einen Wert hat, wird er zurückgegeben, ohne eine neue Verbindung aufzubauen.</remarks>
    Public Function LexwareCheck() As Double
        ' The version is cached in lexV, so later calls return at once without opening the splash
        ' window or connecting again. Each failure path returns -1.
        If lexV > 0 Then Return lexV

        Dim splash As New frmSplash
        splash.SetStatus("Prüfe Lexwareverbindung...")
        splash.Show()

        ' No data directory in the registry counts as a missing installation.
        If ReadLexDataDir() Is Nothing Then
            MessageBox.Show("Es konnte keine gültige Lexware Professional - Installation ermittelt werden." & vbNewLine & "Diese ist Voraussetzung für das Funktionieren von LexFaktura." & vbNewLine & "LexFaktura wird nun beendet", "Keine gültige Lexware - Installation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return -1
        End If

        ' Verbindung zu Lexware aufbauen

        Try
            ' An exception from lc.Connect is shown to the user but is not a failure; the check
            ' continues with CompanyPaths.
            If Not lc.Connect Then
                MessageBox.Show("Es konnte keine Lexwareverbindung aufgebaut werden." & vbNewLine & "Bitte prüfen Sie, ob der Datenbankserver korrekt arbeitet", "Keine Lexwareverbindung möglich", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return -1
            End If
        Catch ex As Exception
            MessageBox.Show(ex.ToString, "Datenbankverbindung Lexware", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' An empty list of company paths opens the missing-dependency dialog and returns -1.
        If lc.CompanyPaths.Count = 0 Then

            Dim ds As New frmDependencyMissing
            ds.Init("SQL Anywhere", "http://downloads.example/dependencies/sqlany11.msi")
            ds.ShowDialog()
            ds.Dispose()
            Return -1
        End If


        ' CompanyPaths is indexed from 1 to Count. Each company is tested, and only the splash
        ' status shows the result; no outcome here makes the method fail.
        For i As Integer = 1 To lc.CompanyPaths.Count
            Try
                If lc.TestConnectToCompany(lc.CompanyPaths(i)) = "1" Then
                    splash.SetStatus("Mandant:  " & lc.CompanyPaths(i) & "     Lexwareverbindung erfolgreich hergestellt.")
                Else
                    splash.SetStatus("Mandant:  " & lc.CompanyPaths(i) & "     Lexwareverbindung noch nicht verfügbar.")
                End If
            Catch ex As Exception
                splash.SetStatus("Mandant:  " & lc.CompanyPaths(i) & "     Lexwareverbindung nicht erfolgreich hergestellt.")
            End Try
        Next

        splash.Dispose()
        ' The version is stored in lexV before it is returned, so the next call takes the shortcut
        ' at the top of the method.
        lexV = lc.LexwareVersion
        Return CDbl(lc.LexwareVersion)


    End Function

    ''' <summary>
    ''' Liest aus der Registry den Standardpfad der Lexwaredateien aus
    ''' </summary>
    ''' <returns>Den Pfad zu den Lexwaredateien</returns>
    ''' <remarks></remarks>
    Public Function ReadLexDataDir() As String
        ' Tries the registry key under Wow6432Node first, which is where it lies for 32-bit
        ' software on a 64-bit system, then the plain path. Returns the "Daten" value, or Nothing
        ' if neither key exists.
        Dim mRegKeyReg As RegistryKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\Wow6432Node\Lexware\Lexware professional\Verzeichnisse\")
        If mRegKeyReg Is Nothing Then
            'läuft auf einem 32 Bit System
            mRegKeyReg = Registry.LocalMachine.OpenSubKey("SOFTWARE\Lexware\Lexware professional\Verzeichnisse\")
        End If
        If mRegKeyReg Is Nothing Then
            Return Nothing
        Else
            Return mRegKeyReg.GetValue("Daten")
        End If

    End Function

    Public Sub AddLog(msg As String, Optional ByVal row As String = "", Optional ByVal icon As LogIcons = LogIcons.Info) Handles csvex.Message
        ' Also handles csvex.Message. Every entry goes to the log in LogMode.Main.
        log.AddLog(msg, row, icon, frmLog.LogMode.Main)
    End Sub

    ''' <summary>
    ''' Wie frmLog.ResetLog: die bisherigen Einträge der Liste werden von SaveLog nicht mehr gespeichert
    ''' </summary>
    Public Sub ResetLog(lst As ListView)
        ' Only the Tag of each item is cleared; the items stay visible in the list.
        For Each item As ListViewItem In lst.Items
            item.Tag = Nothing
        Next
    End Sub

    ''' <summary>
    ''' Splits the text at spaces into log lines of about 175 characters at most. For example, a
    ''' 100-character line followed by an 80-character word gives 180, which is over 175, so the 100
    ''' characters are logged and the word starts the next line. A single word longer than 175
    ''' characters gets a line of its own, and each line ends with a space.
    ''' </summary>
    Public Sub AddLog(msg As String, icon As LogIcons)
        Dim parts() As String = Split(msg, " ")
        Dim value As String = ""

        For Each part As String In parts
            If value <> "" AndAlso value.Length + part.Length > 175 Then
                AddLog(value, "", icon)
                value = part & " "
            Else
                value &= part & " "
            End If
        Next

        AddLog(value, "", icon)
        ' Update repaints at once, so the lines appear even while the UI thread stays busy.
        Me.Update()
    End Sub

    Public Function GetOrderKeyName(ByVal key As Integer) As String
        ' Only 0 and 1 have their own names; every other key, negative ones included, gives
        ' "Auftragskey".
        Select Case key
            Case 0 : Return "Belegnummer"
            Case 1 : Return "Bestellnummer"
            Case Else : Return "Auftragskey"
        End Select
    End Function

#End Region

#Region "Menüeinträge"

    Private Sub ÖffnenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ÖffnenToolStripMenuItem.Click
        OpenFileDialog.InitialDirectory = (rw.Read("OpenFileDialog"))
        ' The folder is remembered only when the user confirms a file; Cancel keeps the earlier
        ' folder.
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then rw.Save("OpenFileDialog", System.IO.Path.GetDirectoryName(OpenFileDialog.FileName))

    End Sub

    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BeendenToolStripMenuItem.Click
        Application.Exit()
    End Sub

    Private Sub ÜberToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ÜberToolStripMenuItem.Click
        AboutBox.ShowDialog()

    End Sub

    Private Sub EinstellungenEtikettToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenEtikettToolStripMenuItem.Click
        frmSelectEtiketten.ShowDialog()
    End Sub

    Private Sub EinstellungenLagerToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenLagerToolStripMenuItem.Click
        frmSelectLager.ShowDialog()
        ' Reloads the options after the dialog, so the warehouse module uses the new settings at
        ' once.
        lager.ReloadOptions()
    End Sub

    Private Sub EinstellungenVersandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenVersandToolStripMenuItem.Click
        frmSelectVersand.ShowDialog()
    End Sub

    Private Sub EinstellungenWandelnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EinstellungenWandelnToolStripMenuItem.Click
        frmSelectWandeln.ShowDialog()
    End Sub

    ''' <summary>
    ''' alle Artikel mit Chargen: sets each batch article's stock in every warehouse holding its batches to the sum
    ''' of their free quantities.
    ''' </summary>
    Private Sub LagerbereinigungCahrgenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LagerbereinigungCahrgenToolStripMenuItem.Click
        ' Lists each distinct article/warehouse pair in FK_SerienNr whose article has
        ' fSerienChargenNr = 1, joined through SheetNr. If the query returns Nothing, the method
        ' stops without a log entry.
        Dim dt As DataTable = lc.GetTable("SELECT DISTINCT s.lArtikelID, s.lLagerId FROM FK_SerienNr s, FK_Artikel a WHERE a.SheetNr = s.lArtikelID AND a.fSerienChargenNr = 1")
        If dt Is Nothing Then Return
        For Each row As DataRow In dt.Rows
            lw.ChargenmengeKorrektur(row("lArtikelID"), row("lLagerId"))
        Next
        AddLog("Lagerbestand von " & dt.Rows.Count & " Chargenartikel/Lager-Paaren nach den Chargen korrigiert", "", LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Grundeinstellungen: after another company is chosen the connection is rebuilt to it, as after
    ''' the Pack settings. If the final connect fails, the program exits.
    ''' </summary>
    Private Sub MandantToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MandantToolStripMenuItem.Click
        ' Reconnects only when the dialog returns OK. If the connect fails, MandantVerbinden has
        ' already logged the error or closed the program.
        If frmMandant.ShowDialog() <> DialogResult.OK Then Return
        If Not MandantVerbinden() Then Return
        AddLog("Verbindung zu Lexwaremandant " & lc.Company & " hergestellt", "", LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Another user logs in; CheckProfilverzeichnisse then checks the login as at the start.
    ''' </summary>
    Private Sub BenutzerWechselnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BenutzerWechselnToolStripMenuItem.Click
        frmLogin.ShowDialog()
        CheckProfilverzeichnisse()
    End Sub

    ''' <summary>
    ''' Unlike the company dialog above, this reconnects whatever frmSelect returns, then reloads
    ''' the pack options so they match the connected company.
    ''' </summary>
    Private Sub OptionenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MandantenauswahlToolStripMenuItem.Click

        frmSelect.ShowDialog(Me.Owner)
        If Not MandantVerbinden() Then Return
        pack.ReloadOptions()
        AddLog("Verbindung zu Lexwaremandant " & lc.Company & " hergestellt", "", LogIcons.Success)
    End Sub

    ''' <summary>
    ''' Closes the connection and rebuilds it to the profile's company. False when the connect call
    ''' throws (logged) or the final connect fails (the program exits).
    ''' </summary>
    Private Function MandantVerbinden() As Boolean
        ' Closing first releases the old company before lc.Company is set to the one in the
        ' profile.
        lc.Close()
        lc.Company = selectedProfile.LexwareDatabase
        Try
            ' The return value of ConnectToCompany is ignored; only an exception counts as a
            ' failure. The outcome is decided by lc.Connect below.
            lc.ConnectToCompany()
        Catch ex As Exception
            AddLog(ex.Message, "", LogIcons.Error)
            Return False
        End Try


        If Not lc.Connect Then
            MessageBox.Show("Konnte keine Verbindung zu Mandant " & lc.Company & " aufbauen", "Fehler", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Application.Exit()
            Return False
        End If
        Return True
    End Function

#End Region


    ''' <summary>
    ''' Runs on each key press in the input field. Optionally remaps characters key by key, turns
    ''' some Enter keys into commas when lines are entered one by one with quantities, and controls
    ''' both timers.
    ''' </summary>
    Private Sub txtInput_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        ' Stopping here and starting again at the end makes the automatic import count from the
        ' last key press.
        timerScannerimport10s.Stop()

        ' Both counters start again with each new input, while the input field is still empty.
        If sender.Text = "" Then
            zeile = 0
            spalte = 0
        End If


        ' With Keyboardlayoutdt set, characters are not remapped; only the Enter handling runs,
        ' and then control jumps to Ende.
        If selectedProfile.Keyboardlayoutdt Then

            If e.KeyChar = vbCr And selectedProfile.Dateneingabe_zeilenweise Then
                ' For order types 2, 3, 6 and 7, zeile starts at 1, so the very first Enter is
                ' already counted as a data line.
                If selectedProfile.Auftragstyp = 2 Or selectedProfile.Auftragstyp = 3 Or selectedProfile.Auftragstyp = 6 Or selectedProfile.Auftragstyp = 7 Then
                    If zeile = 0 Then zeile = 1
                End If
                zeile += 1

                If zeile > 1 AndAlso selectedProfile.mitStck Then
                    If spalte = 0 Then
                        spalte = 1
                        e.KeyChar = ","
                    Else
                        spalte = 0
                    End If
                End If

            End If
            GoTo Ende
        End If

        ' Each listed character is replaced by the one given, for example ß by "-", and y/z
        ' swapped in both cases; characters not listed are left unchanged. The Enter handling
        ' below then runs on the replaced character.
        Select Case e.KeyChar

            Case Chr(94)
                e.KeyChar = "`"

            Case "ß"c
                e.KeyChar = "-"

            Case "´"c
                e.KeyChar = "="

            Case "°"c
                e.KeyChar = "~"

            Case Chr(34)
                e.KeyChar = "@"

            Case "§"c
                e.KeyChar = "#"

            Case Chr(38)
                e.KeyChar = "^"

            Case Chr(47)
                e.KeyChar = "&"

            Case Chr(40)
                e.KeyChar = "*"

            Case Chr(41)
                e.KeyChar = "("

            Case Chr(61)
                e.KeyChar = ")"

            Case Chr(63)
                e.KeyChar = "_"

            Case Chr(96)
                e.KeyChar = "+"

            Case "ü"c
                e.KeyChar = "["

            Case Chr(43)
                e.KeyChar = "]"

            Case "ö"c
                e.KeyChar = ";"

            Case "ä"c
                e.KeyChar = "'"

            Case Chr(35)
                e.KeyChar = "\"

            Case Chr(45)
                e.KeyChar = "/"

            Case "Ü"c
                e.KeyChar = "{"

            Case Chr(42)
                e.KeyChar = "}"

            Case "Ö"
                e.KeyChar = ":"
            Case "Ä"
                e.KeyChar = """"

                ' y and z change for right Layout

            Case "z"
                e.KeyChar = "y"

            Case "y"
                e.KeyChar = "z"


            Case "Z"
                e.KeyChar = "Y"

            Case "Y"
                e.KeyChar = "Z"


            Case ";"
                e.KeyChar = "<"

            Case ":"
                e.KeyChar = ">"

            Case "_"
                e.KeyChar = "?"

            Case "'"
                e.KeyChar = "|"

        End Select


        ' With quantities (mitStck), Enter keys from the second line on alternate between being
        ' turned into a comma and being kept. For order type 2, starting from an empty field: the
        ' first Enter sets zeile to 2 and spalte to 1 and becomes ",", the second sets spalte back
        ' to 0 and stays Enter, giving article,quantity pairs. For other types, the first Enter
        ' only sets zeile to 1 and stays Enter, so the first line stands on its own.
        If e.KeyChar = vbCr And selectedProfile.Dateneingabe_zeilenweise Then
            If selectedProfile.Auftragstyp = 2 Or selectedProfile.Auftragstyp = 3 Or selectedProfile.Auftragstyp = 6 Or selectedProfile.Auftragstyp = 7 Then
                If zeile = 0 Then zeile = 1
            End If
            zeile += 1

            If zeile > 1 AndAlso selectedProfile.mitStck Then

                Select Case spalte
                    Case 0
                        spalte = 1
                        e.KeyChar = ","
                    Case Else
                        spalte = 0
                End Select

            End If

        End If

Ende:

        ' With special code 1002, TimerScanEnde is switched on with the interval timer_Scanende at
        ' each key press; without that code it is stopped.
        If selectedProfile.Specialcode.Contains("1002") Then
            TimerScanEnde.Enabled = True
            TimerScanEnde.Interval = selectedProfile.timer_Scanende
            TimerScanEnde.Start()
        Else
            TimerScanEnde.Stop()
            TimerScanEnde.Enabled = False
        End If


        Select Case e.KeyChar
            Case vbLf
                ' Was vbLf (Linefeed) für nicht 11er Windows

        End Select
        ' Starts the import timer again, which was stopped at the top of this handler, but only
        ' while DirektimportAuto is set.
        If selectedProfile.DirektimportAuto Then
            timerScannerimport10s.Start()
        End If

    End Sub

    Public Function ReplaceInvalidFileNameChars(ByVal file As String) As String
        ' Each character that is invalid in a file name on the current platform becomes "_", so
        ' "Lager:1" gives "Lager_1" on Windows.
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            file = file.Replace(c, "_")
        Next

        Return file
    End Function

End Class
