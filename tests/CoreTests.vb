Imports System.Reflection
Imports ZalleNor

''' <summary>
''' The rules the jobs rest on: profiles on disk, the carrier lookups, the import's CSV split, SQL literals and the
''' stock check before packing. They run behind the licence check, with the state frmMain sets up after it.
''' </summary>
Public Class CoreTests
    Implements IDisposable

    ''' <summary>
    ''' Set only by the tests that open a company through CompanyDb. Dispose reads it as the sign
    ''' that a company was opened: while it is Nothing, nothing is closed or deleted.
    ''' </summary>
    Private _dataDir As String

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this runs before every test. The tests share
    ''' the globals in main, so each one starts with licence type "7" and an empty Profile, whatever
    ''' the test before it left there.
    ''' </summary>
    Public Sub New()
        main.lic.License.LicenseType = "7"
        main.selectedProfile = New Profile
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _dataDir IsNot Nothing Then
            ' The company is closed before its folder is removed. The folder is then deleted
            ' together with everything in it.
            main.lc.Close()
            Directory.Delete(_dataDir, True)
        End If
    End Sub

    <Fact>
    Public Sub ProfileIsSavedAndLoadedBack()
        ' The GUID in "N" form gives 32 hex digits with no hyphens, so each run writes its own
        ' file in the temp folder.
        Dim file As String = Path.Combine(Path.GetTempPath, "profil-" & Guid.NewGuid.ToString("N") & ".lpp")
        ' The profile covers one field of each kind the serializer must carry: strings, integers,
        ' an enum, a Boolean, an ArrayList that holds the "< keine >" entry, and an array of
        ' nested Accounts.
        Dim p As New Profile With {.Profilname = "Versand Nord", .LexwareDatabase = "F1", .Auftragstyp = 5, .Trennzeichen = 1,
                                   .Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen, .v_DHLAPI1Chk = True,
                                   .v_DHLAPI1Versandart = New ArrayList From {"DHL Paket", "< keine >"},
                                   .Account = {New Profile.Accounts With {.user = "lager", .pass = "geheim"}}}
        Serializer.SerializeProfile(p, file)
        Dim q As Profile = Serializer.DeSerializeProfile(file)
        ' The file is deleted before the asserts, so a failing assert does not leave it behind in
        ' the temp folder.
        IO.File.Delete(file)

        Assert.Equal("Versand Nord", q.Profilname)
        Assert.Equal("F1", q.LexwareDatabase)
        Assert.Equal(5, q.Auftragstyp)
        Assert.Equal(1, q.Trennzeichen)
        Assert.Equal(Lexware.Type.LS_Prüfen, q.Auftragskennung_pruef_weiterf)
        Assert.True(q.v_DHLAPI1Chk)
        Assert.Equal({"DHL Paket", "< keine >"}, q.v_DHLAPI1Versandart.Cast(Of String))
        Assert.Equal("lager", q.Account.Single.user)
        ' Lizenztyp was never set on p. The only 7 in the setup is the licence type the
        ' constructor sets, so the loaded profile is expected to carry that licence type.
        Assert.Equal(7, q.Lizenztyp)
    End Sub

    <Fact>
    Public Sub VersandartLooksUpCountriesLengthsAndProducts()
        ' The lookup ignores case ("österreich" gives AUT). An empty country falls back to DE. A
        ' code that is already given ("CH") comes back unchanged even when alpha-3 is asked for.
        ' An unknown name gives "", not Nothing.
        Assert.Equal("DE", Versandart.GetIsoCode("Deutschland", Versandart.isocode.ISO_3166_ALPHA_2))
        Assert.Equal("AUT", Versandart.GetIsoCode("österreich", Versandart.isocode.ISO_3166_ALPHA_3))
        Assert.Equal("DE", Versandart.GetIsoCode("", Versandart.isocode.ISO_3166_ALPHA_2))
        Assert.Equal("CH", Versandart.GetIsoCode("CH", Versandart.isocode.ISO_3166_ALPHA_3))
        Assert.Equal("", Versandart.GetIsoCode("Atlantis", Versandart.isocode.ISO_3166_ALPHA_2))

        ' Trimlength trims both before and after cutting. With "  Lager Nord  " and 5, cutting
        ' first would give "Lag", yet the result is "Lager". With "Ab cd" and 3, the cut gives "Ab
        ' ", and its trailing space is removed as well.
        Assert.Equal("Lager", Versandart.Trimlength("  Lager Nord  ", 5))
        Assert.Equal("Ab", Versandart.Trimlength("Ab cd", 3))
        Assert.Equal("", Versandart.Trimlength(Nothing, 3))

        ' Both carriers are enabled, and "DHL Paket" is in both lists, so the lookup must settle
        ' which of them wins. "< keine >" in the DPDDelisprint1 list is the entry that catches an
        ' order with no shipping method.
        With main.selectedProfile
            .v_DHLAPI1Chk = True
            .v_DHLAPI1Versandart = New ArrayList From {"DHL Paket"}
            .v_DPDDelisprint1Chk = True
            .v_DPDDelisprint1Versandart = New ArrayList From {"DHL Paket", "DPD", "< keine >"}
        End With
        ' "DHL Paket" is listed for DHLAPI1 and for DPDDelisprint1 alike. The expected answer is
        ' DHLAPI1, the first of the two.
        Assert.Equal("DHLAPI1", Versandart.GetVersandartMatch("DHL Paket"))
        Assert.Equal("DPDDelisprint1", Versandart.GetVersandartMatch("DPD"))
        Assert.Equal("DPDDelisprint1", Versandart.GetVersandartMatch(""))
        ' Matching is case-sensitive: "dpd" matches no entry, and the result is Nothing rather
        ' than "".
        Assert.Null(Versandart.GetVersandartMatch("dpd"))
    End Sub

    <Fact>
    Public Sub SplitCSVStringKeepsQuotedFieldsWhole()
        ' With Trennzeichen 1 the fields split at ";", and with 0 they split at ",", as the inputs
        ' below show. The second argument picks the line: 2 skips the "Kopf;1" header line and
        ' takes the data line.
        main.selectedProfile.Trennzeichen = 1
        ' Quoted fields keep any separator inside them. The outer quotes are dropped, and a
        ' doubled quote inside a field becomes one quote.
        Dim text As String = "Kopf;1" & vbCrLf & "A-1;""Schraube; verzinkt"";""2,5"";""sagt """"ja"""""""
        Assert.Equal({"A-1", "Schraube; verzinkt", "2,5", "sagt ""ja"""}, csvImport.SplitCSVString(text, 2))

        main.selectedProfile.Trennzeichen = 0
        Assert.Equal({"x", "y;z"}, csvImport.SplitCSVString("x,""y;z""", 1))
        ' With the third argument True, the comma profile splits at ";" instead, so "x,y" stays
        ' one field.
        Assert.Equal({"x,y", "z"}, csvImport.SplitCSVString("x,y;z", 1, True))
    End Sub

    <Fact>
    Public Sub EscapeSqlTextDoublesQuotesAndBackslashes()
        ' EscapeSqlText is private and shared, so it is reached through reflection with NonPublic
        ' and Static.
        Dim escape As MethodInfo = GetType(Lexware).GetMethod("EscapeSqlText", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim nr As String = "O'Neil\7"
        ' Both the single quote and the backslash are doubled: "O'Neil\7" becomes "O''Neil\\7". A
        ' DBNull value gives "".
        Assert.Equal("O''Neil\\7", escape.Invoke(Nothing, {nr}))
        Assert.Equal("", escape.Invoke(Nothing, {DBNull.Value}))

        main.lc = CompanyDb.Connect()
        _dataDir = CompanyDb.DataDir
        ' The row is written through a parameter, so the raw text is stored. The SELECT then finds
        ' it by a literal built from the escaped text, so the database must read the escaped
        ' literal back as the original.
        Dim insert As New Sap.Data.SQLAnywhere.SACommand("INSERT INTO FK_Artikel (SheetNr, ArtikelNr) VALUES (1, ?)")
        insert.Parameters.Add(New Sap.Data.SQLAnywhere.SAParameter With {.Value = nr})
        main.lc.ExecuteNonQuery(insert)
        Assert.Equal(1, CInt(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & escape.Invoke(Nothing, {nr}) & "'")))
    End Sub

    <Fact>
    Public Sub EnoughStockqtyChecksStockAndBatches()
        main.lc = CompanyDb.Connect()
        _dataDir = CompanyDb.DataDir
        main.lexV = main.lc.LexwareVersion
        ' A1 and C1 have bStatus_lager 1 and A2 has 0. A1 holds 5 in warehouse 1 and 50 in
        ' warehouse 2. Batch L1 exists twice: 99 free for article id 1 and 2 free for article id 3
        ' (C1), in a row whose lID is 7. The row with lID 3 belongs to A1, so C1 must be matched
        ' by article id.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, bStatus_lager) VALUES (1, 'A1', 1), (2, 'A2', 0), (3, 'C1', 1)")
        main.lc.ExecuteNonQuery("INSERT INTO FK_LagerBestand (lArtikelId, lLagerId, Bestand) VALUES (1, 1, 5), (1, 2, 50)")
        main.lc.ExecuteNonQuery("INSERT INTO FK_SerienNr (lID, lArtikelID, lLagerId, szSerienNr, dftMengeFrei) VALUES (3, 1, 1, 'L1', 99), (7, 3, 1, 'L1', 2)")
        Dim lw As New Lexware

        main.selectedProfile.Auftragstyp = 0
        ' 5 passes and 5.5 fails, so only the 5 in warehouse 1 counts for A1, not the 50 in
        ' warehouse 2.
        Assert.True(lw.enoughStockqty("A1", 5, ""))
        Assert.False(lw.enoughStockqty("A1", 5.5, ""))
        Assert.True(lw.enoughStockqty("A1", 0, ""))
        ' A2 is not stock-kept, so any quantity passes, and a quantity of 0 passes for A1.
        Assert.True(lw.enoughStockqty("A2", 99, ""))
        ' C1 is checked against its own batch L1 with 2 free. The 99 that A1 holds in a batch of
        ' the same name does not count.
        Assert.True(lw.enoughStockqty("C1", 2, "L1"))
        Assert.False(lw.enoughStockqty("C1", 3, "L1"))

        main.selectedProfile.Auftragstyp = 4
        ' With Auftragstyp 4, a quantity far over A1's stock still passes.
        Assert.True(lw.enoughStockqty("A1", 99, ""))

        main.selectedProfile.Auftragstyp = 1
        main.lc.ExecuteNonQuery("UPDATE FK_Firma SET bNegativerBestandZul = 1")
        ' Once the company allows negative stock (bNegativerBestandZul 1), article stock no longer
        ' limits, but a batch still does: 3 of C1 in L1 fails.
        Assert.True(lw.enoughStockqty("A1", 99, ""))
        Assert.False(lw.enoughStockqty("C1", 3, "L1"))
    End Sub

    <Fact>
    Public Sub DhlEasyLogWritesTheOrderLine()
        main.lc = CompanyDb.Connect()
        _dataDir = CompanyDb.DataDir
        ' No order number (NULL) and the country as a lower-case code: a domestic line with an empty first column.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsKennung, AuftragsNr, BestellNr, Anschrift_Firma, Anschrift_Land, Anschrift_Email) " &
                                "VALUES (1, 2, 'LS-1', NULL, 'Kunde 1', 'de', 'k1@example.org'), (2, 2, 'LS-2', 'B-2', 'Kunde 2', 'Südafrika', 'k2@example.org')")
        ' For each order number, the lambda opens a CSV named after it in the data folder and
        ' writes that order's row with AuftragsKennung 2. It reads the file back in the system
        ' default encoding and returns the last line split at ";".
        Dim dhl As New DHLEasyLogcsv
        Dim fields = Function(nr As String)
                         Assert.True(dhl.Openfile(_dataDir, nr & ".csv"))
                         dhl.WriteOrder(main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & nr & "' AND AuftragsKennung = 2"))
                         Return File.ReadAllLines(Path.Combine(_dataDir, nr & ".csv"), Text.Encoding.Default).Last.Split(";"c)
                     End Function
        ' Only columns 0, 1, 3, 5 and 19 are compared, picked by index through the indexed Where
        ' overload. A NULL BestellNr leaves column 0 empty. The lower-case "de" and the name
        ' "Südafrika" both turn into upper-case ISO codes in column 19.
        Assert.Equal({"", "1", "1", "101", "DE"}, fields("LS-1").Where(Function(f, i) {0, 1, 3, 5, 19}.Contains(i)))
        Assert.Equal({"B-2", "1", "53", "5301", "ZA"}, fields("LS-2").Where(Function(f, i) {0, 1, 3, 5, 19}.Contains(i)))
    End Sub

    <Fact>
    Public Sub InvoiceFromDeliveryNoteKeepsTheCentsOfItsTerms()
        main.lc = CompanyDb.Connect()
        _dataDir = CompanyDb.DataDir
        main.lexV = main.lc.LexwareVersion
        main.selectedProfile.Auftragstyp = 0
        ' Skonto 2.5 and Rabatt 1.75 both have decimal places, so any rounding to whole percent on
        ' the way to the invoice would show.
        main.lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsKennung, AuftragsNr, Konditionen_Skonto_Proz, Konditionen_Rabatt_Proz) VALUES (1, 2, 'LS-1', 2.5, 1.75)")
        main.lc.ExecuteNonQuery("INSERT INTO FK_AuftragPos (LNr, LfdNr, AuftragsKennung, AuftragsNr, PosTyp, Artikel_Bezeichnung, Artikel_Menge) VALUES (1, 1, 2, 'LS-1', 1, 'Text', 1)")
        ' The delivery note is continued 1:1 into an invoice, and the call returns the new invoice
        ' number. The invoice is then looked up under AuftragsKennung 3.
        Dim nr As String = New Lexware().Weiterfuehren1zu1LSRG("LS-1", Lexware.Type.LS, Lexware.Type.RG, True, Nothing)
        Dim rg As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 3 AND AuftragsNr = '" & nr & "'")
        Assert.Equal({2.5, 1.75}, {CDbl(rg("Konditionen_Skonto_Proz")), CDbl(rg("Konditionen_Rabatt_Proz"))})
    End Sub
End Class
