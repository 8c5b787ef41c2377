Imports PdfSharp.Pdf.IO
Imports ZalleNor

''' <summary>
''' Printing as the program prints (frmMain.SendToPrinter through System.Drawing to CUPS), to the printer stand-in:
''' the cups-pdf queue "PDF" that stubs/printer.sh adds, which writes each job as a PDF into ~/PDF of the user.
''' </summary>
Public Class PrintTests
    Implements IDisposable

    Private ReadOnly _f As New CheckedMain
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "print-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _cwd As String = Environment.CurrentDirectory

    Public Sub New()
        Directory.CreateDirectory(_dir)
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        AfterTheCheck(New Profile With {.LexwareDatabase = "F1", .Etikettendrucker = "PDF", .AuftragsExPDFDir = _dir, .Logverzeichnis = _dir})
        Insert("FK_Artikel", "SheetNr", 1, "ArtikelNr", "A1", "Bezeichnung", "Schraube", "Einheit", "Stk")
        ' A label module as a new start has it: another test's one was first shown in a hidden window.
        main.label.Dispose()
        _f.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMain(_f)
        Environment.CurrentDirectory = _cwd
        Directory.Delete(_dir, True)
    End Sub

    <Fact>
    Public Sub LabelReachesThePrinterAsPdf()
        Dim home As String = File.ReadAllLines("/etc/passwd").First(Function(l) l.StartsWith(Environment.UserName & ":")).Split(":"c)(5)
        Dim cupsPdf As New DirectoryInfo(Path.Combine(home, "PDF"))
        Dim before As Date = Date.Now
        ClickMenu(_f, "EtikettmodulToolStripMenuItem")
        Ctl(Of TextBox)(main.label, "txtEtikettArtikelNrVorauswahl").Text = "A1"
        Ctl(Of ListBox)(main.label, "lbArtikel4Etikett").SelectedIndex = 0
        Ctl(Of NumericUpDown)(main.label, "NumericUpDownEtikett").Value = 2
        Press(main.label, "btnEtikettmodul_erstellen1")

        ' cups-pdf writes the job's PDF there: it is done when its length stays. The messages are pumped meanwhile
        ' (the module's progress worker reports its end through them).
        Dim printed As FileInfo = Nothing, length As Long = 0
        For i = 1 To 100
            Threading.Thread.Sleep(300)
            Application.DoEvents()
            cupsPdf.Refresh()
            printed = If(cupsPdf.Exists, cupsPdf.GetFiles("*.pdf").FirstOrDefault(Function(p) p.LastWriteTime >= before.AddSeconds(-1)), Nothing)
            If printed IsNot Nothing AndAlso printed.Length > 0 AndAlso printed.Length = length Then Exit For
            length = If(printed?.Length, 0)
        Next
        Assert.NotNull(printed)
        ' Two labels of the one article: two pages through FOP, the stand-in viewer and CUPS.
        Using pdf = PdfReader.Open(printed.FullName, PdfDocumentOpenMode.Import)
            Assert.Equal(2, pdf.PageCount)
        End Using
        ' Not blank: its first page, rendered by pdftoppm at a low resolution, holds dark pixels.
        Dim png As String = Path.Combine(_dir, "printed")
        Process.Start(New ProcessStartInfo("pdftoppm", "-r 20 -f 1 -singlefile -png """ & printed.FullName & """ """ & png & """") With {.UseShellExecute = False}).WaitForExit()
        Using page As New Bitmap(png & ".png")
            Assert.True(Enumerable.Range(0, page.Width * page.Height).Any(Function(i) page.GetPixel(i Mod page.Width, i \ page.Width).GetBrightness < 0.5))
        End Using
    End Sub
End Class
