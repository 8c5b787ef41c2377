Imports LexCom
Imports LexCom.Database
Imports Sap.Data.SQLAnywhere
Imports ZalleNor

Public Class LexComTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own connected company database. Dispose closes the connection
    ''' and then deletes the data folder recursively.
    ''' </summary>
    Private ReadOnly lc As LexConnection = CompanyDb.Connect()

    Public Sub Dispose() Implements IDisposable.Dispose
        lc.Close()
        Directory.Delete(CompanyDb.DataDir, True)
    End Sub

    <Fact>
    Public Sub ReadsBackTheRowsItsStatementsWrite()
        lc.ExecuteNonQuery("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, Menge_bestand) VALUES (4, 'A1', 'Schraube', 12.5)")
        lc.ExecuteNonQuery("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Bezeichnung, Menge_bestand) VALUES (9, 'A2', NULL, 0)")

        Assert.Equal(12.5, CDbl(lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE ArtikelNr = 'A1'")))
        Assert.Equal("Schraube", lc.GetValue("FK_Artikel", "SheetNr = 4", "Bezeichnung"))
        ' A NULL value comes back as Nothing by default. Passing False (next line) returns
        ' DBNull.Value instead, and a query with no row also gives Nothing.
        Assert.Null(lc.GetValue("SELECT Bezeichnung FROM FK_Artikel WHERE ArtikelNr = 'A2'"))
        Assert.Equal(DBNull.Value, lc.GetValue("SELECT Bezeichnung FROM FK_Artikel WHERE ArtikelNr = 'A2'", False))
        Assert.Null(lc.GetValue("SELECT Bezeichnung FROM FK_Artikel WHERE ArtikelNr = 'A3'"))
        Assert.Equal("A2", lc.GetRow("SELECT * FROM FK_Artikel WHERE SheetNr = 9")("ArtikelNr"))
        ' GetRow gives Nothing when the query finds no row.
        Assert.Null(lc.GetRow("SELECT * FROM FK_Artikel WHERE SheetNr = 5"))
        Assert.Equal(2, lc.GetTable("SELECT * FROM FK_Artikel ORDER BY SheetNr").Rows.Count)
        ' 'a1' finds 'A1': text comparison in this database ignores case.
        Assert.True(lc.CheckExistance("SELECT * FROM FK_Artikel WHERE ArtikelNr = 'a1'"))
        Assert.False(lc.CheckExistance("SELECT * FROM FK_Artikel WHERE ArtikelNr = 'A3'"))
        ' The quoted '9' matches the integer column SheetNr.
        Assert.True(lc.CheckExistance("FK_Artikel", "SheetNr = '9'"))
        Assert.False(lc.CheckExistance("FK_Artikel", "SheetNr = '5'"))
        Assert.Equal(9, lc.GetMax("FK_Artikel", "SheetNr"))
        Assert.Equal(4, lc.GetMax("FK_Artikel", "SheetNr", "ArtikelNr = 'A1'"))
        ' On an empty table GetMax returns 0, so the next journal number is 1.
        Assert.Equal(1, lc.GetMax("FK_Lagerjournal", "lNr") + 1)
    End Sub

    <Fact>
    Public Sub FailingStatementRaisesLexCommException()
        ' The exception message names the column that does not exist.
        Dim ex As LexCommException = Assert.Throws(Of LexCommException)(Sub() lc.ExecuteNonQuery("UPDATE FK_Artikel SET Gibtsnicht = 1"))
        Assert.Contains("Gibtsnicht", ex.Message)
        Assert.Throws(Of LexCommException)(Sub() lc.ExecuteNonQuery(New SACommand("INSERT INTO FK_Gibtsnicht (a) VALUES(?)")))
        Assert.Throws(Of LexCommException)(Sub() lc.GetTable("SELECT * FROM FK_Gibtsnicht"))
        ' Passing True makes the failing update return −1 instead of throwing.
        Assert.Equal(-1, lc.ExecuteNonQuery("UPDATE FK_Artikelreservierung SET Gibtsnicht = 1", True))

        lc.Close()
        ' After Close every query throws until Connect succeeds again. The count is 0 because this
        ' test inserted nothing.
        Assert.Throws(Of LexCommException)(Sub() lc.GetValue("SELECT COUNT(*) FROM FK_Artikel"))
        Assert.True(lc.Connect())
        Assert.Equal(0, CInt(lc.GetValue("SELECT COUNT(*) FROM FK_Artikel")))
    End Sub

    <Fact>
    Public Sub CommandBuilderInsertAndUpdateRoundTrip()
        Dim created As New Date(2024, 3, 5, 14, 30, 15)
        Dim builder As New LexCommandBuilder
        builder.AddParameter("SheetNr", 7, SADbType.Integer)
        ' The quote travels as a parameter value, so it needs no escaping here. The literal in the
        ' query below has to double it.
        builder.AddParameter("AuftragsNr", "AB-1'7", SADbType.VarChar)
        builder.AddParameter("AuftragsKennung", 1, SADbType.Int32)
        builder.AddParameter("Summen_gesamt", 19.95, SADbType.Double)
        builder.AddParameter("System_created", created, SADbType.TimeStamp)
        ' A date given as text for a DateTime column reads back as that day at midnight.
        builder.AddParameter("tsLieferTermin", "2024-03-06 00:00:00.000", SADbType.DateTime)
        lc.ExecuteNonQuery(builder.InsertCommand("FK_Auftrag"))

        Dim row As DataRow = lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsNr = 'AB-1''7' AND AuftragsKennung = '1'")
        Assert.Equal(7, CInt(row("SheetNr")))
        Assert.Equal(19.95, CDbl(row("Summen_gesamt")))
        Assert.Equal(created, row("System_created"))
        Assert.Equal(New Date(2024, 3, 6), row("tsLieferTermin"))
        ' Datum_Leistung was not set, and the new row holds 1970-01-01 for it.
        Assert.Equal(New Date(1970, 1, 1), row("Datum_Leistung"))

        builder = New LexCommandBuilder
        builder.AddParameter("Summen_gesamt", 21.5, SADbType.Double)
        builder.AddParameter("bStatus_gedruckt", 1, SADbType.Integer)
        builder.AddParameter("System_updated", created.AddDays(1), SADbType.TimeStamp)
        builder.AddParameter("Anschrift_Name", "Müller", SADbType.VarChar)
        ' Only the four given columns change; AuftragsNr keeps "AB-1'7".
        lc.ExecuteNonQuery(builder.UpdateCommand("FK_Auftrag", "SheetNr = 7"))

        row = lc.GetRow("SELECT * FROM FK_Auftrag WHERE SheetNr = 7")
        Assert.Equal(21.5, CDbl(row("Summen_gesamt")))
        Assert.Equal(1, CInt(row("bStatus_gedruckt")))
        Assert.Equal(created.AddDays(1), row("System_updated"))
        Assert.Equal("Müller", row("Anschrift_Name"))
        Assert.Equal("AB-1'7", row("AuftragsNr"))
    End Sub

    <Fact>
    Public Sub SqlAnywhereQueriesOfTheCodeGiveTheirRows()
        lc.ExecuteNonQuery("INSERT INTO BH_STEUERAUTOMATIK (lKonto, lSteuer, datGueltigAb) VALUES (8400, 1, '2007-01-01 00:00:00.000'), (8400, 2, '2021-01-01 00:00:00.000'), (8400, 3, '2099-01-01 00:00:00.000')")
        ' Keys 1, 2 and 3 become valid in 2007, 2021 and 2099. The query below drops 2099 as not
        ' yet valid and takes the newest of the rest, key 2 with 19 %.
        lc.ExecuteNonQuery("INSERT INTO BH_STEUERSCHLUESSEL (lNr, dftProzent) VALUES (1, 16), (2, 19), (3, 7)")
        ' Lexware.AddItem: the newest tax key already valid.
        Assert.Equal(19.0, CDbl(lc.GetValue("SELECT dftProzent FROM BH_STEUERSCHLUESSEL WHERE lNr = (SELECT FIRST lSteuer FROM BH_STEUERAUTOMATIK WHERE lKonto = '8400' AND datGueltigAb <= '" & Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & "' ORDER BY datGueltigAb DESC)")))

        lc.ExecuteNonQuery("INSERT INTO FK_AuftragPos (AuftragsNr, AuftragsKennung, szPosNr) VALUES ('1', 1, '9'), ('1', 1, '10'), ('1', 1, '2')")
        ' szPosNr is text. Multiplying by 1 makes the order numeric, so '10' comes first; in text
        ' order '9' would.
        Assert.Equal("10", lc.GetValue("SELECT FIRST(szPosNr) FROM FK_AuftragPos WHERE AuftragsNr = '1' AND AuftragsKennung = '1' Order BY szPosNr * 1 DESC"))

        ' frmLager.Lagerartikelliste and Lexware.Adressen: + joins text, also of text columns alone.
        Assert.Equal("Hauptlager (1)", lc.GetRow("SELECT lId, Name + ' (' + LTRIM(STR(lId)) + ')' AS Name FROM FK_Lager")("Name"))
        lc.ExecuteNonQuery("INSERT INTO FK_Kunde (KundenNr, Liefer_Firma, Liefer_Ort, Liefer_Name, Liefer_Vorname, Liefer_Plz) VALUES ('10000', 'Kraft', 'Bonn', 'Eck', 'Ina', '53111')")
        ' ISNULL returns its first non-NULL argument, here the joined address, because every part
        ' is set.
        Assert.Equal("KraftBonnEckIna53111", lc.GetValue("SELECT ISNULL(Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz,'',Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz) FROM FK_Kunde WHERE KundenNr = '10000'"))

        ' Packliste: IFNULL with three arguments and STRING(); Lexware.Zahlungsbedingung: CHARINDEX and ISNUMERIC.
        lc.ExecuteNonQuery("INSERT INTO FK_SerienNr (lID, szSerienNr, dftMengeFrei) VALUES (1, 'C-7', 2.5), (2, NULL, 1)")
        ' With three arguments, ifnull gives the second when the first is NULL and the third
        ' otherwise. So row 1 reads "C-7 = 2.5" and row 2 reads "".
        Dim packliste As DataTable = lc.GetTable("SELECT ifnull(s.szSerienNr,'',string(s.szSerienNr,' = ',s.dftMengeFrei)) AS Packliste FROM FK_SerienNr s ORDER BY s.lID")
        Assert.Equal({"C-7 = 2.5", ""}, packliste.Rows.Cast(Of DataRow).Select(Function(r) r("Packliste")))
        Const zahlungsbed As String = "SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '%|%' AND isnumeric(substr(name,CHARINDEX('|', Name )+1)) = 1"
        lc.ExecuteNonQuery("INSERT INTO FK_Zahlungsbed (Name) VALUES ('14 Tage|Text')")
        ' 'Text' after the bar is not numeric, so no row matches until '14 Tage|2' is inserted.
        Assert.False(lc.CheckExistance(zahlungsbed))
        lc.ExecuteNonQuery("INSERT INTO FK_Zahlungsbed (Name) VALUES ('14 Tage|2')")
        Assert.True(lc.CheckExistance(zahlungsbed))

        ' frmEtikett: the owner-qualified table; Lexware.DuplicateItemsKomplett: backslashes doubled in the literal.
        lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsNr, AuftragsKennung, BestellNr) VALUES (3, '1', 2, 'C:\\Auftrag\\1')")
        ' The doubled backslashes in the literal are stored as single ones.
        Assert.Equal("C:\Auftrag\1", lc.GetValue("SELECT a.BestellNr FROM F1.FK_Auftrag a WHERE a.AuftragsKennung = '2'"))
    End Sub

    <Fact>
    Public Sub SqlAnywhereUpdatesOfTheCodeChangeTheirRows()
        lc.ExecuteNonQuery("INSERT INTO FK_Artikel (SheetNr, ArtikelNr, Menge_bestellt) VALUES (1, 'A1', 3), (2, 'A2', 8)")
        lc.ExecuteNonQuery("INSERT INTO FK_LagerBestand (lArtikelId, lLagerId, Bestand, Menge_Bestellt) VALUES (1, 1, 10, 3), (1, 2, 10, 3), (2, 1, 10, 8)")

        ' Lexware.Lagerbestand: ordered stock goes down, not below 0.
        For Each nr As String In {"A1", "A2"}
            ' A1: 3 − 5 < 0 gives 0; A2: 8 − 5 gives 3.
            lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestellt = ( IF Menge_bestellt - " & 5 & " < 0 THEN 0 ELSE Menge_bestellt - " & 5 & " ENDIF ) WHERE ArtikelNr = '" & nr & "'")
            ' Only warehouse 1 rows change: (1,1) 3 → 0 and (2,1) 8 → 3, while (1,2) keeps its 3.
            lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Menge_Bestellt =( IF l.Menge_Bestellt - " & 5 & " < 0 THEN 0 ELSE l.Menge_Bestellt - " & 5 & " ENDIF ) WHERE l.lLagerId = '1' AND a.SheetNr = l.lArtikelId AND a.ArtikelNr = '" & nr & "'")
        Next
        Assert.Equal({0.0, 3.0}, lc.GetTable("SELECT Menge_bestellt FROM FK_Artikel ORDER BY SheetNr").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
        Assert.Equal({0.0, 3.0, 3.0}, lc.GetTable("SELECT Menge_Bestellt FROM FK_LagerBestand ORDER BY lArtikelId, lLagerId").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))

        ' frmMain.Helpers: a quoted quantity is added as a number; csvExport: + before a text column joins text.
        lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = l.Bestand + '2.5' WHERE a.SheetNr = l.lArtikelId AND l.lLagerId = '2' AND a.ArtikelNr = 'A1'")
        ' Only A1's warehouse 2 row took the added 2.5: 10 → 12.5.
        Assert.Equal({10.0, 12.5, 10.0}, lc.GetTable("SELECT Bestand FROM FK_LagerBestand ORDER BY lArtikelId, lLagerId").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))))
        lc.ExecuteNonQuery("INSERT INTO FK_Auftrag (SheetNr, AuftragsNr, AuftragsKennung, szUserdefined4) VALUES (1, '5', 2, 'DHL')")
        ' + joins text here: 'fulfil ' + 'DHL'.
        lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szUserdefined4 = 'fulfil ' + szUserdefined4 WHERE AuftragsKennung = '2' AND AuftragsNr = '5'")
        Assert.Equal("fulfil DHL", lc.GetValue("SELECT szUserdefined4 FROM FK_Auftrag WHERE SheetNr = 1"))
    End Sub

    <Fact>
    Public Sub FindsTheInstallationItsCompaniesAndNumberRegions()
        Assert.Equal(2021.0, lc.LexwareVersion)
        Assert.Equal(1, lc.CompanyPaths.Count)
        Assert.Equal(Path.Combine(CompanyDb.DataDir, "F1.db"), lc.CompanyPaths(1))
        ' The existing F1.db answers "1"; the missing F2.db answers "0".
        Assert.Equal("1", lc.TestConnectToCompany(lc.CompanyPaths(1)))
        Assert.Equal("0", lc.TestConnectToCompany(Path.Combine(CompanyDb.DataDir, "F2.db")))
        Assert.Equal("Testfirma", lc.CompanyNames(lc.Company))

        ' Each region counts on its own: AB gives 1 and then 2, and the call without True gives 3.
        ' LS starts at 1, and the unknown region XY gives "-1".
        Assert.Equal("1", lc.NumberRegionNextValue("AB", True))
        Assert.Equal("2", lc.NumberRegionNextValue("AB", True))
        Assert.Equal("3", lc.NumberRegionNextValue("AB"))
        Assert.Equal("1", lc.NumberRegionNextValue("LS", True))
        Assert.Equal("-1", lc.NumberRegionNextValue("XY", True))

        lc.Company = "F2"
        ' F2 does not exist, so neither call connects, and an empty company name fails too.
        Assert.False(lc.ConnectToCompany())
        Assert.False(lc.Connect())
        lc.Company = ""
        Assert.False(lc.Connect())
    End Sub
End Class
