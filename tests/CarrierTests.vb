Imports LorviLia
Imports ZalleNor

''' <summary>
''' The carriers' web services from the shipping module's label run (Versandmodul, "Versandlabel generieren"), with
''' the addresses in the application settings pointed at stubs/CarrierServer on loopback.
''' </summary>
Public Class CarrierTests
    Implements IDisposable

    ''' <summary>
    ''' The port is drawn once per test run, between 40000 and 49999 because Random.Next excludes
    ''' its upper bound. Shared fields initialise in textual order, so Prefix is set before
    ''' StartServer uses it below.
    ''' </summary>
    Private Shared ReadOnly Prefix As String = "http://127.0.0.1:" & New Random().Next(40000, 50000) & "/"
    ''' <summary>
    ''' Created through the shared initialiser, so the server runs and the settings are rewritten
    ''' before the first test instance is built.
    ''' </summary>
    Private Shared ReadOnly Carriers As CarrierServer.Server = StartServer()
    ''' <summary>
    ''' Each test instance gets its own folder. It holds the profile path and the label folder, and
    ''' Dispose deletes it recursively.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath, "carrier-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly _f As New frmMain

    Private Shared Function StartServer() As CarrierServer.Server
        Dim srv As New CarrierServer.Server(Prefix)
        srv.Start()
        ' As ZalleNor.exe.config would set them: every carrier address on this machine.
        Dim settings = CType(GetType(frmMain).Assembly.GetType("ZalleNor.My.MySettings").GetProperty("Default").GetValue(Nothing), Configuration.ApplicationSettingsBase)
        ' Each entry is a setting name and a path below Prefix, joined by "=". For example,
        ' "GLS_Url=public/v1/shipments" becomes Prefix & "public/v1/shipments". A path containing
        ' "=" would be cut at that sign.
        For Each s In {"DHL_SandboxUrl=dhl", "ZalleNor_com_dpd_cloud_DPDCloudService_v1=dpdcloud", "ZalleNor_com_dpd_LoginService_LoginService_Public_2_0=dpdlogin",
                       "ZalleNor_com_dpd_ShipmentService_ShipmentService_Public_3_2=dpdshipment", "GLS_ShipIT_Url=backend/rs/shipments", "GLS_Url=public/v1/shipments",
                       "UPS_Url=api/webservices/Ship", "UPS_TokenUrl=security/v1/oauth/token"}
            settings(s.Split("="c)(0)) = Prefix & s.Split("="c)(1)
        Next
        Return srv
    End Function

    ''' <summary>
    ''' xUnit builds a new instance for every test, so this setup and Dispose run once around each
    ''' test.
    ''' </summary>
    Public Sub New()
        Directory.CreateDirectory(_dir)
        ' The licence counter's report goes nowhere (nothing listens on port 1).
        Call New RegistryWorker("TormeLio\LorviLia").Save("SERVER_URL", "http://127.0.0.1:1/")
        ' A newly created company per test, so the orders that Ship inserts as sheets 1 and 2 are
        ' the ones the assertions query by SheetNr.
        main.lc = CompanyDb.Connect()
        main.lexV = 2021
        main.lic.License.LicenseType = "7"
        main.rw.Save("profil", Path.Combine(_dir, "profil.lpp"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The main form is closed before its working folder is removed.
        CloseMain(_f)
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>
    ''' A profile shipping the delivery type "Paket" with the slot (e.g. DHLAPI1) and the settings given as name=value,
    ''' tracking numbers with prefix into szUserdefined3; two delivery notes of today (order numbers prefix 1 and 2), the
    ''' second with the street given. Then the Versandmodul item, "Tabelle aktualisieren" and the label run.
    ''' </summary>
    Private Function Ship(slot As String, street As String, settings As String(), Optional prefix As String = "LS-") As Windows.Forms.ListView
        ' Every parcel weighs a fixed 2.5. Tracking numbers with their prefix go to free field 2,
        ' which the tests read back from szUserdefined3. Auftragsart 2 matches the AuftragsKennung
        ' of the inserted orders and the combo index selected in the shipping form.
        Dim p As New Profile With {.v_AbsenderFirma = "Lager GmbH", .v_AbsenderStrasse = "Hafenweg", .v_AbsenderHausNr = "4", .v_AbsenderPlz = "20457",
                                   .v_AbsenderOrt = "Hamburg", .v_AbsenderLand = "Deutschland", .v_Paketmarkenverzeichnis = _dir, .v_FestgewichtChk = True,
                                   .v_Festgewicht = "2.5", .v_TrackingnummerFreifeldChk = True, .v_TrackingnummerFreifeld = 2, .v_TrackingNrmitPräfiximFF = True,
                                   .v_Auftragsart = 2}
        ' The property names are built from the slot. For example, "DHLAPI1" sets v_DHLAPI1Chk and
        ' v_DHLAPI1Versandart, and a slot without such properties fails at run time in CallByName.
        CallByName(p, "v_" & slot & "Chk", CallType.Let, True)
        ' The same delivery type that the inserted orders carry in Konditionen_Lieferart.
        CallByName(p, "v_" & slot & "Versandart", CallType.Let, New ArrayList From {"Paket"})
        For Each s In settings
            ' Values are passed as strings, so "v_DHL_Sandbox=True" hands "True" to late binding,
            ' which converts it to the property's type.
            CallByName(p, s.Split("="c)(0), CallType.Let, s.Split("="c)(1))
        Next
        main.selectedProfile = p
        ' The first order always has a street, and the second takes the argument, so passing ""
        ' leaves only the second one without a street. With the default prefix, the order numbers
        ' are LS-1 and LS-2.
        For Each o In {Tuple.Create(1, prefix & "1", "Hauptstraße"), Tuple.Create(2, prefix & "2", street)}
            Insert("FK_Auftrag", "SheetNr", o.Item1, "AuftragsKennung", 2, "AuftragsNr", o.Item2, "Anschrift_Vorname", "Erika", "Anschrift_Name", "Muster",
                   "Anschrift_Strasse", o.Item3, "Anschrift_HausNr", "7", "Anschrift_Plz", "53113", "Anschrift_Ort", "Bonn", "Anschrift_Land", "Deutschland",
                   "Konditionen_Lieferart", "Paket", "Datum_erfassung", Now)
        Next
        ' The same sequence a user would follow: open the shipping module, choose the order type,
        ' refresh the table, then start the label run.
        ClickMenu(_f, "VersandToolStripMenuItem")
        Ctl(Of ComboBox)(main.send, "cmbAuftragsart").SelectedIndex = 2
        Press(main.send, "btnAktualisieren")
        Press(main.send, "btnEtikettenErstellen")
        ' The run reports to lstLog of main.log, and callers read column 3 of its items as the
        ' message text.
        Return Ctl(Of Windows.Forms.ListView)(main.log, "lstLog")
    End Function

    <Theory>
    <InlineData("DHLAPI1", "DHL", "FrankierteEtiketten", 2, "v_DHL_Sandbox=True", "v_DHLAPI1Key=22222222220101", "v_DHL_User=2222222222_01", "v_DHL_Pass=pass")>
    <InlineData("DPD1", "DPD", "TESTVERSAND", 1, "v_DPD_Service=0", "v_DPD_User=4711", "v_DPD_Pass=token")>
    <InlineData("DPD1", "DPD", "TESTVERSAND", 2, "v_DPD_Service=1", "v_DPD_User=delis", "v_DPD_Pass=pass")>
    <InlineData("GLS3", "GLS", "Versandlabel", 2, "v_GLS_ShipItApi=True", "v_GLS_ShipperID=276a45fkgH", "v_GLS_User=user", "v_GLS_Pass=pass")>
    <InlineData("GLS3", "GLS", "Versandlabel", 2, "v_GLS_ShipItApi=False", "v_GLS_ShipperID=2764200001", "v_GLS_User=user", "v_GLS_Pass=pass")>
    <InlineData("UPS1", "UPS", "UPSSend", 2, "v_UPS_User=A1B2C3", "v_UPS_ShipperNumber=A1B2C3", "v_UPS_AccesslicNumber=key")>
    Public Sub LabelRunShipsTwoOrders(slot As String, carrier As String, counter As String, labelFiles As Integer, ParamArray settings As String())
        ' The licence's use counter keeps what it could not report: it grows by the label files saved.
        Dim key As String = "License\" & CStr(GetType(Licenser).GetField("_guid", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(main.lic)) & "\Counter"
        ' The counter is read before the run, with "0" when absent, so the final check measures
        ' growth and not an absolute value.
        Dim pending As Integer = CInt(New RegistryWorker("TormeLio\LorviLia").Read(counter, "0", key))
        Ship(slot, "Ringstraße", settings)
        For sheet As Integer = 1 To 2
            Assert.Equal(1, CInt(main.lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE SheetNr = " & sheet)))
            ' The pattern requires the carrier name, one word-character token and a trailing
            ' space, with nothing else in the field.
            Assert.Matches("^" & carrier & " \w+ $", CStr(main.lc.GetValue("SELECT szUserdefined3 FROM FK_Auftrag WHERE SheetNr = " & sheet)))
            ' The label, linked to the order as the reprint offer finds it.
            Dim label As String = CStr(main.lc.GetValue("SELECT szDokumentDateiPfad FROM FK_Dokument WHERE lID IN (SELECT lDokumentID FROM FK_KontaktDokument WHERE lKontaktID IN (SELECT lKontaktID FROM FK_AuftragNotizKontakt WHERE lAuftragID = " & sheet & "))"))
            ' The label file name contains "_", the carrier and a dot, which ties the linked
            ' document to this carrier.
            Assert.Contains("_" & carrier & ".", label)
            Assert.True(File.Exists(label), label)
        Next
        ' labelFiles is 1 only for the DPD case with v_DPD_Service=0 and 2 for all others, so the
        ' counter follows the files saved, not the orders shipped.
        Assert.Equal(pending + labelFiles, CInt(New RegistryWorker("TormeLio\LorviLia").Read(counter, "0", key)))
    End Sub

    <Fact>
    Public Sub DhlLogsTheValidationMessageForAnOrderWithoutStreet()
        ' "Wollen Sie dennoch übertragen?" is answered No.
        Dim answer = Watch(Function(f)
                               ' Removing "&" lets a caption with an accelerator such as "&No"
                               ' match. If no such button is on the form, nothing is clicked.
                               Dim no = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "No")
                               no?.PerformClick()
                               Return no IsNot Nothing
                           End Function)
        Dim log = Ship("DHLAPI1", "", {"v_DHL_Sandbox=True", "v_DHL_User=2222222222_01", "v_DHL_Pass=pass"})
        answer.Stop()
        ' The message must name LS-2, the order whose street was left empty.
        Assert.Contains(log.Items.Cast(Of ListViewItem), Function(i) i.SubItems(3).Text.Trim = "Auftrag LS-2: Bitte geben Sie eine Straße an.")
        ' The run must leave both orders unfranked, including LS-1, which has a street.
        Assert.Equal(0, CInt(main.lc.GetValue("SELECT COUNT(*) FROM FK_Auftrag WHERE bStatus_frankiert = 1")))
    End Sub

    <Fact>
    Public Sub DhlFranksOrdersWithALongOrderNumber()
        ' "LS-2026-0000000000000001 Nr 1 #1" is longer than the 30 characters of DHL's sequence number.
        Ship("DHLAPI1", "Ringstraße", {"v_DHL_Sandbox=True", "v_DHL_User=2222222222_01", "v_DHL_Pass=pass"}, "LS-2026-000000000000000")
        ' Both orders must be franked even with the longer order numbers, for example
        ' LS-2026-0000000000000001.
        For sheet As Integer = 1 To 2
            Assert.Equal(1, CInt(main.lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE SheetNr = " & sheet)))
            Assert.Matches("^DHL \w+ $", CStr(main.lc.GetValue("SELECT szUserdefined3 FROM FK_Auftrag WHERE SheetNr = " & sheet)))
        Next
    End Sub

    <Fact>
    Public Sub GlsSingleParcelModeShipsEachOrderOnce()
        ' "weiteres Label der Lieferung erstellen?" is answered No each time.
        Dim answer = Watch(Function(f)
                               ' Only frmAbfrageYN is answered, and it always gets btnNein.
                               If f.Name = "frmAbfrageYN" Then Ctl(Of Button)(f, "btnNein").PerformClick()
                               Return False
                           End Function)
        Ship("GLS3", "Ringstraße", {"v_GLS_GLSEinzelPaketeGewicht=True", "v_GLS_ShipItApi=True", "v_GLS_ShipperID=276a45fkgH", "v_GLS_User=user", "v_GLS_Pass=pass"})
        answer.Stop()
        ' Each order must hold exactly one GLS tracking entry. A second label would add more than
        ' one token before the trailing space and fail the pattern.
        For sheet As Integer = 1 To 2
            Assert.Matches("^GLS \w+ $", CStr(main.lc.GetValue("SELECT szUserdefined3 FROM FK_Auftrag WHERE SheetNr = " & sheet)))
        Next
    End Sub

    <Fact>
    Public Sub GlsOldApiLogsALabelThatCannotBeSaved()
        ' A file stands where the year's label folder belongs.
        File.WriteAllText(Path.Combine(_dir, CStr(Now.Year)), "")
        ' With a file named after the current year already in _dir, the label cannot be saved
        ' there, and the log must report the error for order LS-1.
        Dim log = Ship("GLS3", "Ringstraße", {"v_GLS_ShipItApi=False", "v_GLS_ShipperID=2764200001", "v_GLS_User=user", "v_GLS_Pass=pass"})
        Assert.Contains(log.Items.Cast(Of ListViewItem), Function(i) i.SubItems(3).Text.StartsWith("Fehler beim Verarbeiten der Antwort von GLS im Auftrag LS-1"))
    End Sub
End Class
