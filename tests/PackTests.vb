Imports ZalleNor

''' <summary>
''' The Pack module's jobs as the Packmodul item shows main.pack, on ModuleFormTests' stand-in company (order
''' confirmation 1001 with A1 ×2 and A2 ×3 in stock) and profile, in the main window as after the licence check, with
''' the pack form as a fresh start makes it.
''' </summary>
Public Class PackTests
    Implements IDisposable

    Private ReadOnly _order As New ModuleFormTests
    Private ReadOnly _f As New BehindTheCheck
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "pack-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _config As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")

    Public Sub New()
        ' The application data folder, under the test's folder, as the start's Load makes it.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _dir)
        Directory.CreateDirectory(Path.Combine(_dir, "TormeLio/ZalleNor/Profiles"))
        main.selectedProfile.Logverzeichnis = Path.Combine(_dir, "log")
        main.selectedProfile.AuftragsExPDFDir = _dir
        main.rw.Save("profil", Path.Combine(_dir, "profil.lpp"))
        main.rw.Save("modul", "Pack")
        main.pack.Dispose()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        main.pack.Hide()
        Ctl(Of SplitContainer)(_f, "SplitContainer1").Panel1.Controls.Clear()
        _f.Dispose()
        _order.Dispose()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", _config)
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>Shows the window and the Pack module, then lets the events of the given time run.</summary>
    Private Sub ShowPack()
        _f.Show()
        ClickMenu(_f, "PackmodulToolStripMenuItem")
        Pump(500)
    End Sub

    Private Shared Sub Pump(ms As Integer, Optional until As Func(Of Boolean) = Nothing)
        Dim t = Stopwatch.StartNew
        While t.ElapsedMilliseconds < ms AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Shared Function LogLines() As String()
        Return Ctl(Of ListView)(main.log, "lstLog").Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(3).Text).ToArray
    End Function

    <Fact>
    Public Sub ImportFolderFileIsReadOnceAndContinued()
        Dim import As String = Path.Combine(_dir, "import")
        Directory.CreateDirectory(import)
        main.selectedProfile.DateiimportPack = True
        main.selectedProfile.DateiimportPackAutoOpen = True
        main.selectedProfile.DateiimportPackVerzeichnis = import
        Dim asked As Boolean = False
        Dim w = Watch(Function(f)
                          If f.Text <> "Weiterführen?" Then Return False
                          asked = True
                          f.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "No").PerformClick()
                          Return True
                      End Function)
        ShowPack()
        File.WriteAllText(Path.Combine(import, "scan.txt"), "1001" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Dim dgv = Ctl(Of DataGridView)(main.pack, "dgv")
        Pump(10000, Function() dgv.RowCount > 0)
        Pump(1000)
        w.Stop()
        Assert.False(asked)
        Assert.Equal(1, Ctl(Of ListView)(main.pack, "ListViewFiles").Items.Count)
        Assert.Single(LogLines.Where(Function(l) l.StartsWith("Öffne Datei")))
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        Assert.Equal(1L, main.lc.GetValue("SELECT COUNT(*) FROM FK_Auftrag WHERE AuftragsKennung = 2"))
        Assert.Empty(Directory.GetFiles(import))
    End Sub

    Private Shared Sub Scan(text As String)
        Ctl(Of TextBox)(main.pack, "txtInput").Text = text
        Ctl(Of Button)(main.pack, "btnEinlesen").PerformClick()
    End Sub

    <Fact>
    Public Sub Auftragstyp1FindsTheOrderByTheCustomersOrderNumber()
        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET BestellNr = 'K-77' WHERE AuftragsNr = '1001'")
        main.selectedProfile.Auftragstyp = 1
        ShowPack()
        Scan("K-77" & vbCrLf & "A1,2" & vbCrLf & "A2,3")
        Ctl(Of Button)(main.pack, "btnWeiterf").PerformClick()
        Assert.Equal("K-77", main.lc.GetValue("SELECT BestellNr FROM FK_Auftrag WHERE AuftragsKennung = 2"))
        Assert.Equal({8.0, 7.0}, main.lc.GetTable("SELECT Bestand FROM FK_LagerBestand ORDER BY lArtikelId").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
    End Sub
End Class
