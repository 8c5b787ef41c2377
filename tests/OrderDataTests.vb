''' <summary>
''' Checks order data helpers without any form: mail validation by RegexUtilities.IsValidEmail,
''' Lexware.CloseOrder summing an invoice with a fractional VAT rate under de-DE into both sum
''' tables, and the splitting and joining of IPluginLP.item batch entries at "|". The close test
''' replaces shared state, namely the thread culture, main.selectedProfile and main.lc, and in
''' Finally restores the culture, closes main.lc and deletes the data folder. The batch test sets
''' the shared ChargenPruefung flag and clears it again in Finally.
''' </summary>
Public Class OrderDataTests

    <Fact>
    Public Sub MailAddressesAreCheckedBeforeTheyAreUsed()
        ' Surrounding spaces, a plus sign and non-ASCII letters are accepted; each address is
        ' passed as the assertion message, so a failure names it.
        For Each gut In {"max.mustermann@example.de", " a+b@sub.example.com ", "jürgen@müller.de"}
            Assert.True(ZalleNor.RegexUtilities.IsValidEmail(gut), gut)
        Next
        ' Nothing, empty, a missing local part or domain, a domain without a dot, inner spaces,
        ' two addresses and double dots are all rejected.
        For Each schlecht In {Nothing, "", "max@", "@example.de", "max@example", "max mustermann@example.de", "a@b.de; c@d.de", "max..m@example.de"}
            Assert.False(ZalleNor.RegexUtilities.IsValidEmail(schlecht), schlecht)
        Next
    End Sub

    <Fact>
    Public Sub CloseOrderSumsAFractionalVatRateUnderAGermanCulture()
        ' The culture is saved before the switch so Finally can put it back for later tests on
        ' this thread.
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        ZalleNor.main.selectedProfile = New ZalleNor.Profile
        ZalleNor.main.lc = CompanyDb.Connect()
        ' DataDir is read now so Finally can delete that folder after the connection is closed.
        Dim dataDir As String = CompanyDb.DataDir
        Try
            ' Account 8300 leads to tax key 5, and key 5 leads to account 1775 at 7.5 %; UstKonto
            ' is expected to come from this chain.
            ZalleNor.main.lc.ExecuteNonQuery("INSERT INTO BH_STEUERAUTOMATIK (lKonto, lSteuer, datGueltigAb) VALUES (8300, 5, '2000-01-01 00:00:00')")
            ZalleNor.main.lc.ExecuteNonQuery("INSERT INTO BH_STEUERSCHLUESSEL (lNr, lKonto, dftProzent) VALUES (5, 1775, 7.5)")
            ' Each position is 10.00 net + 0.75 = 10.75; the expected totals are those of one
            ' position, so the test holds that only one of the two PosTyp values is summed.
            For Each posTyp In {0, 3}
                CompanyDb.Insert("FK_AuftragPos", "AuftragsNr", "R1", "AuftragsKennung", CInt(ZalleNor.Lexware.Type.RG), "PosTyp", posTyp, "ErloesKonto", 8300, "Summen_ust_proz", 7.5,
                                 "Summen_ust_nach_Aufrab", 0.75, "Summen_netto_nach_Aufrab", 10.0, "Summen_brutto_nach_Aufrab", 10.75)
            Next
            ZalleNor.Lexware.CloseOrder("R1", ZalleNor.Lexware.Type.RG)
            For Each tabelle In {"FK_PosSum", "FK_PosSumNeben"}
                Dim r As DataRow = ZalleNor.main.lc.GetRow("SELECT * FROM " & tabelle & " WHERE AuftragsNr = 'R1'")
                Assert.Equal({1775.0, 0.75, 10.0, 10.75}, {CDbl(r("UstKonto")), CDbl(r("UstSumme")), CDbl(r("Summe_netto")), CDbl(r("Summe_brutto"))})
            Next
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
            ZalleNor.main.lc.Close()
            Directory.Delete(dataDir, True)
        End Try
    End Sub

    <Fact>
    Public Sub BatchEntryIsSplitIntoItsPartsAndBuiltAgain()
        ' ChargeneintragSet splits at "|" into charge, Datum and Lagerort, and ChargeneintragGet
        ' joins them back unchanged.
        Dim gelesen As New IPluginLP.item With {.ChargeneintragSet = "A7|250101|L1"}
        Assert.Equal({"A7", "250101", "L1"}, {gelesen.charge, gelesen.Datum, gelesen.Lagerort})
        Assert.Equal("A7|250101|L1", gelesen.ChargeneintragGet)

        ' Without a date the middle part stays empty and Like puts % there; once Lagerort is
        ' cleared, both trailing parts are dropped.
        Dim gescannt As New IPluginLP.item With {.charge = "A7", .Lagerort = "L1"}
        Assert.True(gescannt.ChargeneintragCheck)
        Assert.Equal("A7||L1", gescannt.ChargeneintragGet)
        Assert.Equal("A7|%|L1", gescannt.ChargeneintragLike)
        gescannt.Lagerort = ""
        Assert.Equal("A7", gescannt.ChargeneintragGet)
        Assert.Equal("A7%", gescannt.ChargeneintragLike)

        ' Without a charge the check fails and Get returns an empty string, even though a date is
        ' set.
        Dim ohneCharge As New IPluginLP.item With {.Datum = "250101"}
        Assert.False(ohneCharge.ChargeneintragCheck)
        Assert.Equal("", ohneCharge.ChargeneintragGet)

        ' A part the profile requires (here the date) must be given.
        IPluginLP.item.ChargenPruefung(1) = True
        ' ChargenPruefung is shared, so Finally clears it even when an assertion fails; otherwise
        ' it would change the check for every later test.
        Try
            Assert.False(gescannt.ChargeneintragCheck)
            Assert.True(gelesen.ChargeneintragCheck)
        Finally
            IPluginLP.item.ChargenPruefung(1) = False
        End Try
    End Sub

End Class
