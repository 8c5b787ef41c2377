Imports System.Data.Odbc
Imports System.IO
Imports System.ComponentModel
Imports Newtonsoft.Json.Linq
Imports Renci.SshNet
Imports Newtonsoft
Imports Newtonsoft.Json
Imports RestSharp
Imports s2industries.ZUGFeRD
Imports Sap.Data.SQLAnywhere
Imports LexCom.cSQLcommand
Imports System.Drawing
Imports System.Drawing.Printing
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports PdfiumViewer
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Web
Imports System.Drawing.Drawing2D
Imports System.Security
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Renders the order's XML export through the XSL template Vorlage with FOP into pdfFile. On
    ''' return, pdfFile holds the final path: the ZF_ copy when an e-invoice was embedded, or empty
    ''' after an exception.
    ''' </summary>
    Public Function PrintWithFOP(AuftragsNr As String, AuftragsKennung As IPluginLP.Ordertype, Vorlage As String, print As Boolean, ByRef pdfFile As String, Optional Ausdruckanzahl As Integer = 1) As Boolean

        ' Without the template file on disk only an error is logged, pdfFile is left unchanged and
        ' the function returns its default value False.
        If File.Exists(Vorlage) Then
            Dim XmlDatei As String = String.Empty
            Dim cmdProcess As System.Diagnostics.Process
            Dim startInfo As System.Diagnostics.ProcessStartInfo
            Dim inv As s2industries.ZUGFeRD.InvoiceDescriptor = Nothing

            Try
                ' OrigPdfFile keeps the caller's path so that every retry starts from the same
                ' name, because the loop body rewrites pdfFile with the default name, the ä
                ' replacement or the ZF_ prefix.
                Dim OrigPdfFile As String = pdfFile
                ' The whole export and render cycle repeats until a non-empty PDF exists, or until
                ' the user answers No to the retry prompt.
                Do
                    pdfFile = OrigPdfFile
                    ' The XML is exported again on every pass of the retry loop. inv is handed to
                    ' ExportLxXML and checked further down; while it is Nothing, no e-invoice is
                    ' embedded and the plain PDF is used.
                    XmlDatei = ExportLxXML(AuftragsNr, AuftragsKennung, inv, AuftragsKennung.ToString().Replace("ä", "ae"))

                    'PDF Datei ertellen
                    If String.IsNullOrEmpty(Vorlage) Then
                        AddLog("eine Druckvorlage ist für den Auftragstyp nicht hinterlegt, " & AuftragsKennung.ToString & " " & AuftragsNr, , LogIcons.Error)

                    Else
                        AddLog("Druckvorlage " & Vorlage & " wird verwendet, " & AuftragsKennung.ToString & " " & AuftragsNr, , LogIcons.Info)
                        If String.IsNullOrEmpty(pdfFile) Then
                            ' Default name example: with AuftragsExPDFDir "C:\out" and order 1234,
                            ' the file becomes "C:\out\<Kennung>-1234.pdf", with ä written as ae,
                            ' the same as the name passed to ExportLxXML.
                            pdfFile = main.selectedProfile.AuftragsExPDFDir & "\" & AuftragsKennung.ToString().Replace("ä", "ae") & "-" & AuftragsNr & ".pdf"
                        Else
                            ' A path supplied by the caller gets the same ä to ae replacement as
                            ' the default name, so both kinds of name are written the same way.
                            pdfFile = pdfFile.Replace("ä", "ae")
                        End If
                        AddLog("Druck Vorlage erfolgreich erstellt, " & AuftragsKennung.ToString().Replace("ä", "ae") & " " & AuftragsNr, , LogIcons.Success)

                        startInfo = New System.Diagnostics.ProcessStartInfo()
                        ' Only the bare name java is given, so a Java runtime must be found by the
                        ' system's normal program lookup when the process starts.
                        startInfo.FileName = "java"
                        ' The paths are quoted so that spaces survive. fop.jar and fop.xconf are
                        ' relative paths, so they resolve against the current working directory,
                        ' because WorkingDirectory is not set.
                        startInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl """ & Vorlage & """ -xml """ & XmlDatei & """ -pdf """ & pdfFile & """").Replace("\", Path.DirectorySeparatorChar)
                        ' ErrorDialog asks the system to show a message to the user if the process
                        ' cannot be started.
                        startInfo.ErrorDialog = True
                        startInfo.WindowStyle = ProcessWindowStyle.Hidden

                        AddLog("Datei " & AuftragsKennung.ToString() & "-" & AuftragsNr & ".pdf wird erstellt", , LogIcons.Success)

                        cmdProcess = New System.Diagnostics.Process()
                        cmdProcess.StartInfo = startInfo
                        ' If java cannot be started, Start throws. The outer Catch then empties
                        ' pdfFile and logs the failure, and no retry prompt is shown.
                        cmdProcess.Start()
                        ' After 30 seconds the code continues whether or not FOP has finished. The
                        ' File.Exists check below decides whether a PDF was produced.
                        cmdProcess.WaitForExit(30000)
                        ' Close and Dispose only release this process object; they do not stop an
                        ' FOP run that is still going after the timeout.
                        cmdProcess.Close()
                        cmdProcess.Dispose()
                        cmdProcess = Nothing
                        ' A short fixed pause comes after the process ends and before the
                        ' existence check of the output file.
                        Thread.Sleep(500)

                        If File.Exists(pdfFile) Then
                            ' Both conditions must hold for an e-invoice: ZugferdChk must accept
                            ' this order, and inv must have been filled by the export. Otherwise
                            ' the plain PDF goes on to printing unchanged.
                            If ZugferdChk(AuftragsNr, AuftragsKennung) Then
                                If inv IsNot Nothing Then
                                    Dim WriteAgain As Boolean = False
                                    'rename file, create zf_file, delete old file
                                    Do
                                        WriteAgain = False
                                        AddLog("erstelle e-Rechnung " & Path.GetDirectoryName(pdfFile) & "\ZF_" & Path.GetFileName(pdfFile), , LogIcons.Info)

                                        Try
                                            ' Reads pdfFile and writes a ZF_ prefixed copy next to
                                            ' it (ZUGFeRD 2.3, Basic profile, CII syntax).
                                            Dim SaveToPdfAsync = s2industries.ZUGFeRD.PDF.InvoicePdfProcessor.SaveToPdfAsync(Path.GetDirectoryName(pdfFile) & "\ZF_" & Path.GetFileName(pdfFile), ZUGFeRDVersion.Version23, s2industries.ZUGFeRD.Profile.Basic, ZUGFeRDFormats.CII, pdfFile, inv, Nothing)

                                            AddLog("warte auf Fertigstellung der eRechnung", , LogIcons.Info)
                                            ' Blocks the calling thread until the task ends. A
                                            ' failure surfaces as an AggregateException, which is
                                            ' why the inner message is logged as well.
                                            SaveToPdfAsync.Wait()
                                            ' The task has finished by now, because Wait returned
                                            ' without throwing, so disposing it here does not
                                            ' interrupt the write.
                                            SaveToPdfAsync.Dispose()
                                            AddLog("e-Rechnung erstellt " & Path.GetDirectoryName(pdfFile) & "\ZF_" & Path.GetFileName(pdfFile), , LogIcons.Success)
                                        Catch ex As Exception
                                            AddLog("Erstellung e-Rechnung fehlerhaft. " & ex.Message, , LogIcons.Error)
                                            If ex.InnerException IsNot Nothing Then
                                                If Not String.IsNullOrEmpty(ex.InnerException.Message) Then
                                                    AddLog(ex.InnerException.Message, , LogIcons.Error)
                                                End If
                                            End If
                                            ' Answering No leaves WriteAgain False, so the inner
                                            ' loop ends. The plain PDF is deleted next even when
                                            ' the ZF_ copy was never written.
                                            If MessageBox.Show("Erstellung der e-Rechnung wiederholen?", "Fehler e-Rechnung", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                                WriteAgain = True
                                            End If
                                        End Try

                                        ' The plain PDF is deleted only when no retry is
                                        ' requested, because a retry needs it again as the source.
                                        If Not WriteAgain Then
                                            Try
                                                ' A failed delete is ignored, and the plain PDF then
                                                ' stays next to the ZF_ copy.
                                                File.Delete(pdfFile)
                                            Catch ex As Exception
                                            End Try
                                        End If

                                    Loop While WriteAgain
                                    ' From here on, pdfFile names the ZF_ copy, for example
                                    ' C:\out\A-1.pdf becomes C:\out\ZF_A-1.pdf. If that copy was
                                    ' not written, the size check below finds no file and the user
                                    ' is asked to retry.
                                    pdfFile = Path.GetDirectoryName(pdfFile) & "\ZF_" & Path.GetFileName(pdfFile)
                                End If
                            End If
                        End If

                        ' The profile's printer and the caller's print flag are passed on. With
                        ' print False nothing is printed, but the file can still be opened below.
                        SendToPrinter(pdfFile, main.selectedProfile.Printer, print, Ausdruckanzahl)
                        Thread.Sleep(500)
                        If main.selectedProfile.DocumentAutoopen Then
                            Try
                                AddLog("öffne " & pdfFile, , LogIcons.Info)
                                ' Starting a document path opens it in the application registered
                                ' for its file type. Any failure here is ignored, so the result of
                                ' the function does not change.
                                Process.Start(pdfFile)
                            Catch ex As Exception
                            End Try
                        End If
                    End If
                    ' A zero-byte file counts as a failed render, just like a missing file.
                    If File.Exists(pdfFile) AndAlso FileLen(pdfFile) <> 0 Then
                        ' Assigning to the function name sets the return value. Exit Do also skips
                        ' the retry prompt in the Loop While condition.
                        PrintWithFOP = True
                        Exit Do
                    Else
                        Try
                            ' File.Delete does not throw for a file that does not exist, so the
                            ' success message is also logged when nothing was there to delete.
                            File.Delete(pdfFile)
                            AddLog("leere PDF Datei gelöscht " & pdfFile, , LogIcons.Success)
                        Catch ex As Exception
                            AddLog("fehlerhafte PDF Datei konnte nicht gelöscht werden, " & AuftragsKennung.ToString & " " & AuftragsNr, , LogIcons.Error)
                            AddLog(ex.Message, , LogIcons.Error)
                        End Try
                    End If
                Loop While MessageBox.Show(AuftragsKennung.ToString() & "-" & AuftragsNr & ".pdf konnte nicht erstellt werden." & "PDF File: " & pdfFile & vbNewLine & "XML File: " & XmlDatei & vbNewLine & "Vorlage: " & Vorlage & vbNewLine & "Erneut versuchen?", "PDF Fehler", MessageBoxButtons.YesNo, MessageBoxIcon.Error) <> System.Windows.Forms.DialogResult.No
            Catch ex As Exception
                ' The empty path tells the caller that no PDF is available.
                pdfFile = String.Empty
                ' The order type, the number and the template are all logged, so a failed run can
                ' be traced without the retry dialog.
                AddLog("PDF Erzeugung fehlgeschlagen, " & AuftragsKennung.ToString & " " & AuftragsNr & ", Vorlage: " & Vorlage, , LogIcons.Error)
                AddLog(ex.Message, , LogIcons.Error)
            End Try
        Else
            'Datei nicht vorhanden
            AddLog("Vorlage: " & Vorlage & " für PDF Erstellung existiert nicht", , LogIcons.Error)
        End If
    End Function

    ''' <summary>
    ''' Does nothing when ausdrucken is False. An empty printer name falls back to the profile's
    ''' printer.
    ''' </summary>
    Public Sub SendToPrinter(file2print As String, printer As String, ausdrucken As Boolean, Optional Ausdruckanzahl As Integer = 1)
        ' With ausdrucken False the method returns at once, without a log entry.
        If ausdrucken Then
            Try
                ' Each AddLog is wrapped so that a failure in logging cannot stop the printing or
                ' its result handling.
                AddLog("Datei " & file2print & " wird gedruckt...", , LogIcons.Info)
            Catch ex As Exception
            End Try
            If String.IsNullOrEmpty(printer) Then
                printer = main.selectedProfile.Printer
            End If
            ' The paper name passed is the literal "1". PrintPDF_with_PDFiumViewer keeps the
            ' printer's default paper unless the printer reports a paper size with exactly that
            ' name.
            If PrintPDF_with_PDFiumViewer(printer, "1", file2print, Ausdruckanzahl) Then
                ' A short pause follows a successful print call before the success is logged.
                Thread.Sleep(100)
                Try
                    AddLog("Datei " & file2print & "  gedruckt", , LogIcons.Success)
                Catch ex As Exception
                End Try
            Else
                Try
                    AddLog("Datei " & file2print & " Druckfehler", , LogIcons.Error)
                Catch ex As Exception
                End Try

            End If
        End If
    End Sub

    ''' <summary>
    ''' Druckt eine PDF-Datei über PdfiumViewer ohne Druckdialog; paperName wählt das Papierformat des Druckers, sonst gilt sein Standard
    ''' </summary>
    Public Function PrintPDF_with_PDFiumViewer(printer As String, paperName As String, filename As String, copies As Integer) As Boolean
        Try
            ' CShort throws an OverflowException for copies above 32767, and the Catch below turns
            ' that into False.
            Dim printerSettings As New PrinterSettings With {.PrinterName = printer, .Copies = CShort(copies)}
            ' The page settings are built from these printer settings and given zero margins.
            Dim pageSettings As New PageSettings(printerSettings) With {.Margins = New Margins(0, 0, 0, 0)}
            ' The first paper size whose name matches exactly wins. If none matches, pageSettings
            ' keeps the paper size it got from printerSettings.
            For Each paperSize As PaperSize In printerSettings.PaperSizes
                If paperSize.PaperName = paperName Then
                    pageSettings.PaperSize = paperSize
                    Exit For
                End If
            Next
            ' Load throws for a missing or unreadable file, so the function returns False before
            ' anything is sent to the printer.
            Using document = PdfiumViewer.PdfDocument.Load(filename)
                Using printDocument = document.CreatePrintDocument()
                    printDocument.PrinterSettings = printerSettings
                    printDocument.DefaultPageSettings = pageSettings
                    ' StandardPrintController prints without the progress window that a
                    ' PrintDocument shows by default.
                    printDocument.PrintController = New StandardPrintController()
                    ' Print hands the pages to the spooler, so True means the job was passed on,
                    ' not that the paper came out.
                    printDocument.Print()
                End Using
            End Using
            Return True
        Catch ex As Exception
            ' Every exception turns into False without being logged here; SendToPrinter then logs
            ' only a general print error.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Tries to open the file with an exclusive lock, up to 21 times (versuche 0 through 20). A
    ''' missing file returns False. The result becomes True as soon as any attempt fails and stays
    ''' True even if a later attempt succeeds.
    ''' </summary>
    Public Function FileInUse(ByVal sFile As String) As Boolean
        'prüft ob Datei noch durch ein anderes Programm verwendet wird.
        'File which is to be checked if it is being used or not

        FileInUse = False

        'If this file is exist then only it will check for the task
        'Wenn diese Datei vorhanden ist, wird die Aufgabe überprüft
        Dim versuche As Integer = 0

        Do
            If File.Exists(sFile) Then

                Try
                    ' FreeFile returns the next unused file number for the VB FileOpen functions.
                    Dim nr As Short = FreeFile()

                    ' ReadWrite access with LockReadWrite fails while any other handle to the file
                    ' is open, so a successful open means no other process holds it.
                    FileOpen(nr, sFile, OpenMode.Binary, OpenAccess.ReadWrite, OpenShare.LockReadWrite)

                    ' The handle is closed again at once, so the check itself leaves no lock on
                    ' the file.
                    FileClose(nr)
                    Thread.Sleep(50)
                    'If controll comes to this position then it means that this file is not in use 
                    'Kehrt diese Position um, bedeutet dies, dass diese Datei nicht verwendet wird
                    Exit Do

                Catch ex As Exception
                    ' Each failed attempt is logged. There is no pause after a failure, so the up
                    ' to 21 attempts follow each other quickly.
                    AddLog(ex.Message, , LogIcons.Info)
                    FileInUse = True
                End Try
            End If

            ' The counter also advances while the file is missing, so for a missing path the loop
            ' runs through all passes and does nothing.
            versuche += 1
        Loop While versuche <= 20

    End Function

    ''' <summary>
    ''' Moves srcfile into destdir and never overwrites an existing file. It returns False when
    ''' srcfile is missing, when all suffixes are taken, or when an exception occurs.
    ''' </summary>
    Public Function MoveFile(srcfile As String, destdir As String) As Boolean
        Try
            If File.Exists(srcfile) Then
                ' CreateDirectory also creates any missing parent folders of destdir.
                If Directory.Exists(destdir) = False Then
                    Directory.CreateDirectory(destdir)
                End If
                If File.Exists(destdir & "\" & Path.GetFileName(srcfile)) Then
                    ' Numbering starts at 2. Example: if a.pdf already exists, the file is moved
                    ' as a(2.pdf) style name a(2).pdf, then a(3).pdf, up to a(100000).pdf.
                    For i = 2 To 100000
                        ' Example: moving C:\in\a.pdf to D:\arch while D:\arch\a.pdf and
                        ' D:\arch\a(2).pdf exist tests a(2).pdf, finds it taken, and moves the
                        ' file as D:\arch\a(3).pdf.
                        If File.Exists(destdir & "\" & Path.GetFileNameWithoutExtension(srcfile) & "(" & CStr(i) & ")" & Path.GetExtension(srcfile)) = False Then
                            File.Move(srcfile, destdir & "\" & Path.GetFileNameWithoutExtension(srcfile) & "(" & CStr(i) & ")" & Path.GetExtension(srcfile))
                            AddLog("Datei " & Path.GetFileName(srcfile) & " nach " & destdir & " verschoben", , LogIcons.Success)
                            Return True
                        End If
                    Next
                Else
                    ' The target name was just checked, but another process could create that file
                    ' before the move; File.Move then throws, and the Catch logs the failure and
                    ' returns False.
                    File.Move(srcfile, destdir & "\" & Path.GetFileName(srcfile))
                    AddLog("Datei " & Path.GetFileName(srcfile) & " nach " & destdir & " verschoben", , LogIcons.Success)
                    Return True
                End If

            End If
        Catch ex As Exception
            ' Only the file name and the target folder are logged, not the exception message.
            AddLog("Datei " & Path.GetFileName(srcfile) & " verschieben nach " & destdir & " fehlgeschlagen", , LogIcons.Error)
            Return False
        End Try
    End Function

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components in the container are released only on an explicit Dispose call (disposing
            ' True), not from a finalizer.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally, the base class Dispose runs even when disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenEtikettToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenLagerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MandantenauswahlToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenVersandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EinstellungenWandelnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MandantToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NeuesProfilToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LagerbereinigungCahrgenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BenutzerWechselnToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÖffnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LagermodulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PackmodulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VersandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EtikettmodulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WandelmodulToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ÜberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendDateiErneutErstellenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.cmsDelete = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.FileSystemWatcher = New System.IO.FileSystemWatcher()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.timerScannerimport10s = New System.Windows.Forms.Timer(Me.components)
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.TimerScanEnde = New System.Windows.Forms.Timer(Me.components)
        Me.NotifyIcon1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.bgwFortschritt = New System.ComponentModel.BackgroundWorker()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
        Me.MenuStrip.SuspendLayout()
        Me.cmsDelete.SuspendLayout()
        CType(Me.FileSystemWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.BackColor = System.Drawing.Color.LightSteelBlue
        Me.MenuStrip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProfileToolStripMenuItem, Me.OptionenToolStripMenuItem, Me.BenutzerWechselnToolStripMenuItem, Me.ÖffnenToolStripMenuItem, Me.ToolStripMenuItem2, Me.LagermodulToolStripMenuItem, Me.PackmodulToolStripMenuItem, Me.VersandToolStripMenuItem, Me.EtikettmodulToolStripMenuItem, Me.WandelmodulToolStripMenuItem, Me.ÜberToolStripMenuItem, Me.BeendenToolStripMenuItem, Me.SendDateiErneutErstellenToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(1264, 24)
        Me.MenuStrip.TabIndex = 6
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'ProfileToolStripMenuItem
        '
        Me.ProfileToolStripMenuItem.Name = "ProfileToolStripMenuItem"
        Me.ProfileToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.ProfileToolStripMenuItem.Text = "Profile"
        '
        'OptionenToolStripMenuItem
        '
        Me.OptionenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EinstellungenEtikettToolStripMenuItem, Me.EinstellungenLagerToolStripMenuItem, Me.MandantenauswahlToolStripMenuItem, Me.EinstellungenVersandToolStripMenuItem, Me.EinstellungenWandelnToolStripMenuItem, Me.ToolStripSeparator4, Me.MandantToolStripMenuItem, Me.ToolStripSeparator1, Me.NeuesProfilToolStripMenuItem, Me.LagerbereinigungCahrgenToolStripMenuItem})
        Me.OptionenToolStripMenuItem.Name = "OptionenToolStripMenuItem"
        Me.OptionenToolStripMenuItem.Size = New System.Drawing.Size(69, 20)
        Me.OptionenToolStripMenuItem.Text = "Optionen"
        '
        'EinstellungenEtikettToolStripMenuItem
        '
        Me.EinstellungenEtikettToolStripMenuItem.Name = "EinstellungenEtikettToolStripMenuItem"
        Me.EinstellungenEtikettToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.EinstellungenEtikettToolStripMenuItem.Text = "Einstellungen Etikett"
        '
        'EinstellungenLagerToolStripMenuItem
        '
        Me.EinstellungenLagerToolStripMenuItem.Name = "EinstellungenLagerToolStripMenuItem"
        Me.EinstellungenLagerToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.EinstellungenLagerToolStripMenuItem.Text = "Einstellungen Lager"
        '
        'MandantenauswahlToolStripMenuItem
        '
        Me.MandantenauswahlToolStripMenuItem.Name = "MandantenauswahlToolStripMenuItem"
        Me.MandantenauswahlToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.MandantenauswahlToolStripMenuItem.Text = "Einstellungen Pack"
        '
        'EinstellungenVersandToolStripMenuItem
        '
        Me.EinstellungenVersandToolStripMenuItem.Name = "EinstellungenVersandToolStripMenuItem"
        Me.EinstellungenVersandToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.EinstellungenVersandToolStripMenuItem.Text = "Einstellungen Versand"
        '
        'EinstellungenWandelnToolStripMenuItem
        '
        Me.EinstellungenWandelnToolStripMenuItem.Name = "EinstellungenWandelnToolStripMenuItem"
        Me.EinstellungenWandelnToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.EinstellungenWandelnToolStripMenuItem.Text = "Einstellungen Wandeln"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(195, 6)
        '
        'MandantToolStripMenuItem
        '
        Me.MandantToolStripMenuItem.Name = "MandantToolStripMenuItem"
        Me.MandantToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.MandantToolStripMenuItem.Text = "Grundeinstellungen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(195, 6)
        '
        'NeuesProfilToolStripMenuItem
        '
        Me.NeuesProfilToolStripMenuItem.Name = "NeuesProfilToolStripMenuItem"
        Me.NeuesProfilToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.NeuesProfilToolStripMenuItem.Text = "neues Profil"
        '
        'LagerbereinigungCahrgenToolStripMenuItem
        '
        Me.LagerbereinigungCahrgenToolStripMenuItem.Name = "LagerbereinigungCahrgenToolStripMenuItem"
        Me.LagerbereinigungCahrgenToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.LagerbereinigungCahrgenToolStripMenuItem.Text = "alle Artikel mit Chargen"
        Me.LagerbereinigungCahrgenToolStripMenuItem.Visible = False
        '
        'BenutzerWechselnToolStripMenuItem
        '
        Me.BenutzerWechselnToolStripMenuItem.Name = "BenutzerWechselnToolStripMenuItem"
        Me.BenutzerWechselnToolStripMenuItem.Size = New System.Drawing.Size(117, 20)
        Me.BenutzerWechselnToolStripMenuItem.Text = "Benutzer wechseln"
        Me.BenutzerWechselnToolStripMenuItem.Visible = False
        '
        'ÖffnenToolStripMenuItem
        '
        Me.ÖffnenToolStripMenuItem.Name = "ÖffnenToolStripMenuItem"
        Me.ÖffnenToolStripMenuItem.Size = New System.Drawing.Size(56, 20)
        Me.ÖffnenToolStripMenuItem.Text = "Öffnen"
        Me.ÖffnenToolStripMenuItem.Visible = False
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4, Me.ToolStripMenuItem5, Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10})
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(84, 20)
        Me.ToolStripMenuItem2.Text = "Schriftgröße"
        Me.ToolStripMenuItem2.Visible = False
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.CheckOnClick = True
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem4.Text = "8"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.CheckOnClick = True
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem5.Text = "9"
        Me.ToolStripMenuItem5.Visible = False
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.CheckOnClick = True
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem6.Text = "10"
        Me.ToolStripMenuItem6.Visible = False
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.CheckOnClick = True
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem7.Text = "11"
        Me.ToolStripMenuItem7.Visible = False
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.CheckOnClick = True
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem8.Text = "12"
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.CheckOnClick = True
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem9.Text = "13"
        Me.ToolStripMenuItem9.Visible = False
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.CheckOnClick = True
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(86, 22)
        Me.ToolStripMenuItem10.Text = "14"
        Me.ToolStripMenuItem10.Visible = False
        '
        'LagermodulToolStripMenuItem
        '
        Me.LagermodulToolStripMenuItem.Name = "LagermodulToolStripMenuItem"
        Me.LagermodulToolStripMenuItem.Size = New System.Drawing.Size(83, 20)
        Me.LagermodulToolStripMenuItem.Text = "Lagermodul"
        '
        'PackmodulToolStripMenuItem
        '
        Me.PackmodulToolStripMenuItem.Name = "PackmodulToolStripMenuItem"
        Me.PackmodulToolStripMenuItem.Size = New System.Drawing.Size(79, 20)
        Me.PackmodulToolStripMenuItem.Text = "Packmodul"
        '
        'VersandToolStripMenuItem
        '
        Me.VersandToolStripMenuItem.Name = "VersandToolStripMenuItem"
        Me.VersandToolStripMenuItem.Size = New System.Drawing.Size(95, 20)
        Me.VersandToolStripMenuItem.Text = "Versandmodul"
        '
        'EtikettmodulToolStripMenuItem
        '
        Me.EtikettmodulToolStripMenuItem.Name = "EtikettmodulToolStripMenuItem"
        Me.EtikettmodulToolStripMenuItem.Size = New System.Drawing.Size(87, 20)
        Me.EtikettmodulToolStripMenuItem.Text = "Etikettmodul"
        '
        'WandelmodulToolStripMenuItem
        '
        Me.WandelmodulToolStripMenuItem.Name = "WandelmodulToolStripMenuItem"
        Me.WandelmodulToolStripMenuItem.Size = New System.Drawing.Size(94, 20)
        Me.WandelmodulToolStripMenuItem.Text = "Wandelmodul"
        '
        'ÜberToolStripMenuItem
        '
        Me.ÜberToolStripMenuItem.Name = "ÜberToolStripMenuItem"
        Me.ÜberToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ÜberToolStripMenuItem.Text = "Über"
        '
        'BeendenToolStripMenuItem
        '
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        Me.BeendenToolStripMenuItem.Size = New System.Drawing.Size(65, 20)
        Me.BeendenToolStripMenuItem.Text = "Beenden"
        '
        'SendDateiErneutErstellenToolStripMenuItem
        '
        Me.SendDateiErneutErstellenToolStripMenuItem.Name = "SendDateiErneutErstellenToolStripMenuItem"
        Me.SendDateiErneutErstellenToolStripMenuItem.Size = New System.Drawing.Size(159, 20)
        Me.SendDateiErneutErstellenToolStripMenuItem.Text = "Send Datei erneut erstellen"
        Me.SendDateiErneutErstellenToolStripMenuItem.Visible = False
        '
        'imgIcons
        '
        Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ' The resx holds no ImageStream: blank placeholder images, one per key below.
        If Me.imgIcons.Images.Count = 0 Then Me.imgIcons.Images.AddRange({New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16)})
        Me.imgIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIcons.Images.SetKeyName(0, "accept.png")
        Me.imgIcons.Images.SetKeyName(1, "exclamation.png")
        Me.imgIcons.Images.SetKeyName(2, "error.png")
        Me.imgIcons.Images.SetKeyName(3, "information.png")
        '
        'cmsDelete
        '
        Me.cmsDelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.cmsDelete.Name = "cmsDelete"
        Me.cmsDelete.Size = New System.Drawing.Size(116, 26)
        Me.cmsDelete.Text = "löschen"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.AccessibleDescription = "Eintarg löschen"
        Me.ToolStripMenuItem1.AccessibleName = "löschen"
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(115, 22)
        Me.ToolStripMenuItem1.Text = "löschen"
        '
        'FileSystemWatcher
        '
        Me.FileSystemWatcher.EnableRaisingEvents = True
        Me.FileSystemWatcher.SynchronizingObject = Me
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "alle Dateien|*.*|edi Dateien|*.edi|cvs Dateien|*.csv|txt Dateien|*.txt"
        '
        'timerScannerimport10s
        '
        Me.timerScannerimport10s.Interval = 10000
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'TimerScanEnde
        '
        Me.TimerScanEnde.Interval = 1000
        '
        'NotifyIcon1
        '
        Me.NotifyIcon1.Text = "NotifyIcon1"
        Me.NotifyIcon1.Visible = True
        '
        'bgwFortschritt
        '
        Me.bgwFortschritt.WorkerSupportsCancellation = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 24)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.SplitContainer1.Panel1MinSize = 300
        Me.SplitContainer1.Panel2MinSize = 50
        Me.SplitContainer1.Size = New System.Drawing.Size(1264, 737)
        Me.SplitContainer1.SplitterDistance = 368
        Me.SplitContainer1.TabIndex = 9
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1264, 761)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.MenuStrip)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip
        Me.MinimumSize = New System.Drawing.Size(1280, 800)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZalleNorPro"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.cmsDelete.ResumeLayout(False)
        CType(Me.FileSystemWatcher, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
