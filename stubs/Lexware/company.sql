-- Stand-in for a Lexware company database (SQL Anywhere): the tables and columns ZalleNor reads and writes,
-- as SQLite. Unset values read as Lexware gives them: '' for text, 0 for numbers, 1970-01-01 for dates.
-- LexwareSetup (Installation.vb) makes <data directory>\<company>.db from this script.

CREATE TABLE FK_Anschrift (
    Anschrift_Email VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Email2 VARCHAR DEFAULT '' COLLATE NOCASE,
    lId INTEGER DEFAULT 0,
    lKundeID INTEGER DEFAULT 0
);
CREATE TABLE FK_Artikel (
    ArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Beschreibung VARCHAR DEFAULT '' COLLATE NOCASE,
    Bezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    bMengenstaffel INTEGER DEFAULT 0,
    bStatus_lager INTEGER DEFAULT 0,
    bStatus_stueckliste INTEGER DEFAULT 0,
    Einheit VARCHAR DEFAULT '' COLLATE NOCASE,
    fReservieren INTEGER DEFAULT 0,
    fSerienChargenNr INTEGER DEFAULT 0,
    Gewicht DOUBLE DEFAULT 0,
    Lagerort VARCHAR DEFAULT '' COLLATE NOCASE,
    lKalkStammdatenID INTEGER DEFAULT 0,
    lTextID_ebay INTEGER DEFAULT 0,
    Matchcode VARCHAR DEFAULT '' COLLATE NOCASE,
    Menge_bestand DOUBLE DEFAULT 0,
    Menge_bestellt DOUBLE DEFAULT 0,
    SheetNr INTEGER DEFAULT 0,
    szHauptbarcode VARCHAR DEFAULT '' COLLATE NOCASE,
    szKurzbezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined1 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined2 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined3 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined4 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined5 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined6 VARCHAR DEFAULT '' COLLATE NOCASE,
    Vk_Preisfaktor DOUBLE DEFAULT 0,
    WarengrpNr INTEGER DEFAULT 0
);
CREATE TABLE FK_ArtikelBestandOptionen (
    Lagerort VARCHAR DEFAULT '' COLLATE NOCASE,
    lArtikelId INTEGER DEFAULT 0,
    lLagerId INTEGER DEFAULT 0,
    Mindestbestand DOUBLE DEFAULT 0,
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_ArtikelBezugsQ (
    ArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    dftEK_Preisfaktor DOUBLE DEFAULT 0,
    Ek_preis_eur DOUBLE DEFAULT 0,
    LieferantenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    LieferPrio INTEGER DEFAULT 0
);
CREATE TABLE FK_Artikelreservierung (
    dftGeliefertMenge DOUBLE DEFAULT 0,
    dftResMenge DOUBLE DEFAULT 0,
    fAbgeschlossen INTEGER DEFAULT 0,
    lArtikelID INTEGER DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lLagerId INTEGER DEFAULT 0,
    lType INTEGER DEFAULT 0,
    szUser VARCHAR DEFAULT '' COLLATE NOCASE,
    szVorgang VARCHAR DEFAULT '' COLLATE NOCASE,
    tsAktion TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    tsResBis TIMESTAMP DEFAULT '1970-01-01 00:00:00'
);
CREATE TABLE FK_Auftrag (
    Anschrift_Anrede VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Ansprech VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Email VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Fax VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Firma VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_HausNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Land VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Name VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Ort VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Plz VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Strasse VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel1 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Vorname VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Zusatz VARCHAR DEFAULT '' COLLATE NOCASE,
    AuftragsKennung INTEGER DEFAULT 0,
    AuftragsNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Bearbeiter VARCHAR DEFAULT '' COLLATE NOCASE,
    BestellNr VARCHAR DEFAULT '' COLLATE NOCASE,
    bKonditionen_ist_brutto INTEGER DEFAULT 0,
    bKonditionen_keine_ust INTEGER DEFAULT 0,
    bKontierungUmkehr_13b INTEGER DEFAULT 0,
    bSelbstkostenkomplett INTEGER DEFAULT 0,
    bStatus_bezahlt INTEGER DEFAULT 0,
    bStatus_festgeschrieben INTEGER DEFAULT 0,
    bStatus_frankiert INTEGER DEFAULT 0,
    bStatus_gedruckt INTEGER DEFAULT 0,
    bStatus_geliefert INTEGER DEFAULT 0,
    bStatus_gemailt INTEGER DEFAULT 0,
    bStatus_lagergebucht INTEGER DEFAULT 0,
    bStatus_obsolet INTEGER DEFAULT 0,
    bStatus_storniert INTEGER DEFAULT 0,
    bStatus_weitergefuehrt INTEGER DEFAULT 0,
    Datum_erfassung TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    Datum_Leistung TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    dftSummen_Gegeben DOUBLE DEFAULT 0,
    dftSummen_Selbstkosten DOUBLE DEFAULT 0,
    Konditionen_Lieferart VARCHAR DEFAULT '' COLLATE NOCASE,
    Konditionen_PreisgrpNr INTEGER DEFAULT 0,
    Konditionen_Rabatt DOUBLE DEFAULT 0,
    Konditionen_Rabatt_Proz DOUBLE DEFAULT 0,
    Konditionen_Skonto_Proz DOUBLE DEFAULT 0,
    Konditionen_Skonto_Tage INTEGER DEFAULT 0,
    Konditionen_Skonto_Text VARCHAR DEFAULT '' COLLATE NOCASE,
    Konditionen_Skonto_Text_Rechng VARCHAR DEFAULT '' COLLATE NOCASE,
    Konditionen_Waehrung INTEGER DEFAULT 0,
    Konditionen_Zahlungsart INTEGER DEFAULT 0,
    Konditionen_Zahlungsbedingung VARCHAR DEFAULT '' COLLATE NOCASE,
    Konditionen_Ziel_Tage INTEGER DEFAULT 0,
    Kontierung_EG_ID_Nr VARCHAR DEFAULT '' COLLATE NOCASE,
    Kontierung_Forderungskonto VARCHAR DEFAULT '' COLLATE NOCASE,
    Kostentraeger INTEGER DEFAULT 0,
    KundenMatchcode VARCHAR DEFAULT '' COLLATE NOCASE,
    KundenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lAbschlagRgnOrderUp INTEGER DEFAULT 0,
    lAnschriftID INTEGER DEFAULT 0,
    lBranchenID INTEGER DEFAULT 0,
    lHerkunft INTEGER DEFAULT 0,
    LieferantenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lKontierungFrage_13b INTEGER DEFAULT 0,
    lKundengruppenID INTEGER DEFAULT 0,
    lSammelRgnOrderUp INTEGER DEFAULT 0,
    lStatusNotiz INTEGER DEFAULT 0,
    lVertreterID INTEGER DEFAULT 0,
    ProjektNr VARCHAR DEFAULT '' COLLATE NOCASE,
    SheetNr INTEGER DEFAULT 0,
    Summen_abschlag_forderung DOUBLE DEFAULT 0,
    Summen_brutto_haupt DOUBLE DEFAULT 0,
    Summen_brutto_neben DOUBLE DEFAULT 0,
    Summen_gesamt DOUBLE DEFAULT 0,
    Summen_netto_haupt DOUBLE DEFAULT 0,
    Summen_netto_neben DOUBLE DEFAULT 0,
    Summen_roherloes DOUBLE DEFAULT 0,
    Summen_roherloesEK DOUBLE DEFAULT 0,
    Summen_roherloesVK DOUBLE DEFAULT 0,
    Summen_ust_gesamt DOUBLE DEFAULT 0,
    System_created TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined1 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined2 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined3 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined4 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined5 VARCHAR DEFAULT '' COLLATE NOCASE,
    szUserdefined6 VARCHAR DEFAULT '' COLLATE NOCASE,
    Texte_Fusstext VARCHAR DEFAULT '' COLLATE NOCASE,
    Texte_Kopftext VARCHAR DEFAULT '' COLLATE NOCASE,
    tsLieferTermin TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    Version INTEGER DEFAULT 0,
    Verweis_weiter_aus_nr INTEGER DEFAULT 0,
    Verweis_weiter_in_nr INTEGER DEFAULT 0,
    VorgangNr INTEGER DEFAULT 0
);
CREATE TABLE FK_AuftragNotizKontakt (
    lAuftragID INTEGER DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lKontaktID INTEGER DEFAULT 0
);
CREATE TABLE FK_AuftragPos (
    Artikel_Bezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    Artikel_Einheit VARCHAR DEFAULT '' COLLATE NOCASE,
    Artikel_kg_Einheit DOUBLE DEFAULT 0,
    Artikel_Matchcode VARCHAR DEFAULT '' COLLATE NOCASE,
    Artikel_Menge DOUBLE DEFAULT 0,
    Artikel_Preisfaktor DOUBLE DEFAULT 0,
    ArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    AuftragsKennung INTEGER DEFAULT 0,
    AuftragsNr VARCHAR DEFAULT '' COLLATE NOCASE,
    BestellNr VARCHAR DEFAULT '' COLLATE NOCASE,
    bMitAuftragsrabatt INTEGER DEFAULT 0,
    dftArtikel_Selbstkosten DOUBLE DEFAULT 0,
    dftArtikelpreisBrutto DOUBLE DEFAULT 0,
    dftArtikelpreisNetto DOUBLE DEFAULT 0,
    dftSumme_GewinnNetto_NAR DOUBLE DEFAULT 0,
    ErloesKonto INTEGER DEFAULT 0,
    fPreisManuell INTEGER DEFAULT 0,
    fRabattWarnung INTEGER DEFAULT 0,
    fReserviert INTEGER DEFAULT 0,
    fSerienChargenNr INTEGER DEFAULT 0,
    ist DOUBLE DEFAULT 0,
    lArtikelID INTEGER DEFAULT 0,
    lArtikelReservierungID INTEGER DEFAULT 0,
    LfdNr INTEGER DEFAULT 0,
    lLagerId INTEGER DEFAULT 0,
    LNr INTEGER DEFAULT 0,
    lPreisArt INTEGER DEFAULT 0,
    lPreisID INTEGER DEFAULT 0,
    lStdLeistungID INTEGER DEFAULT 0,
    lVerweis_LNrAB INTEGER DEFAULT 0,
    Menge DOUBLE DEFAULT 0,
    PosNr INTEGER DEFAULT 0,
    PosText VARCHAR DEFAULT '' COLLATE NOCASE,
    PosTyp INTEGER DEFAULT 0,
    Saldo_Menge_geliefert DOUBLE DEFAULT 0,
    soll DOUBLE DEFAULT 0,
    Summen_brutto DOUBLE DEFAULT 0,
    Summen_brutto_nach_Aufrab DOUBLE DEFAULT 0,
    Summen_netto DOUBLE DEFAULT 0,
    Summen_netto_nach_Aufrab DOUBLE DEFAULT 0,
    Summen_preis DOUBLE DEFAULT 0,
    Summen_rabatt DOUBLE DEFAULT 0,
    Summen_rabatt_proz DOUBLE DEFAULT 0,
    Summen_roherloes DOUBLE DEFAULT 0,
    Summen_ust_gesamt DOUBLE DEFAULT 0,
    Summen_ust_nach_Aufrab DOUBLE DEFAULT 0,
    Summen_ust_proz DOUBLE DEFAULT 0,
    System_created TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    szArtikel_Barcode VARCHAR DEFAULT '' COLLATE NOCASE,
    szArtikel_Kurzbezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    szPosNr VARCHAR DEFAULT '' COLLATE NOCASE,
    tsLieferRueckstand TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    Version INTEGER DEFAULT 0,
    Verweis_StammPosNr INTEGER DEFAULT 0,
    WarengrpNr INTEGER DEFAULT 0
);
CREATE TABLE FK_AuftragsVorgaben (
    lKennung INTEGER DEFAULT 0,
    lKopf INTEGER DEFAULT 0,
    lWerbung INTEGER DEFAULT 0
);
CREATE TABLE FK_Barcode (
    lArtikelID INTEGER DEFAULT 0,
    szBarcode VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Config (
    lState INTEGER DEFAULT 0,
    szName VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Dokument (
    lID INTEGER DEFAULT 0,
    System_created TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    szDokumentDateiPfad VARCHAR DEFAULT '' COLLATE NOCASE,
    tsLastUpdate TIMESTAMP DEFAULT '1970-01-01 00:00:00'
);
CREATE TABLE FK_Einheiten (
    EinheitenNr INTEGER DEFAULT 0,
    Text VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Firma (
    bBrutto INTEGER DEFAULT 0,
    bLagerbuchungBeiRE INTEGER DEFAULT 0,
    bNegativerBestandZul INTEGER DEFAULT 0,
    bOneStopShopVerwenden INTEGER DEFAULT 0,
    bStaffelpreise INTEGER DEFAULT 0,
    lID_Firma INTEGER DEFAULT 0
);
CREATE TABLE FK_KalkStammdaten (
    lID INTEGER DEFAULT 0,
    szCalcXML VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Kontakt (
    lArt INTEGER DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lKennung INTEGER DEFAULT 0,
    System_created TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    szAnsprechpartner VARCHAR DEFAULT '' COLLATE NOCASE,
    szBemerkung VARCHAR DEFAULT '' COLLATE NOCASE,
    tsKontakt TIMESTAMP DEFAULT '1970-01-01 00:00:00'
);
CREATE TABLE FK_KontaktDokument (
    lDokumentID INTEGER DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lKontaktID INTEGER DEFAULT 0
);
CREATE TABLE FK_Kunde (
    Anschrift_Anrede VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Ansprech VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Email VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Email2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Fax VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Firma VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_HausNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Land VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_MobilTel VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Name VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Ort VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Plz VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Strasse VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel1 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel3 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Vorname VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Zusatz VARCHAR DEFAULT '' COLLATE NOCASE,
    bKontierung_Umsaetze_Steuerbar INTEGER DEFAULT 0,
    fUseElectronicInvoice INTEGER DEFAULT 0,
    Konditionen_PreisgrpNr INTEGER DEFAULT 0,
    Konditionen_Rabatt_Proz DOUBLE DEFAULT 0,
    Konditionen_Zahlungsart INTEGER DEFAULT 0,
    Konditionen_Zahlungsbedingung VARCHAR DEFAULT '' COLLATE NOCASE,
    Kontierung_DebitorenNr INTEGER DEFAULT 0,
    Kontierung_EG_ID_Nr VARCHAR DEFAULT '' COLLATE NOCASE,
    Kontierung_KreditorenNr INTEGER DEFAULT 0,
    KundenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lBranchenID INTEGER DEFAULT 0,
    Liefer_Anrede VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Ansprech VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Email VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Email2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Fax VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Firma VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_HausNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Land VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Name VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Ort VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Plz VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Strasse VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Tel1 VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Tel2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Vorname VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Zusatz VARCHAR DEFAULT '' COLLATE NOCASE,
    LieferantenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lKontierungFrage_13b INTEGER DEFAULT 0,
    lKundengruppenID INTEGER DEFAULT 0,
    lVertreterID INTEGER DEFAULT 0,
    Matchcode VARCHAR DEFAULT '' COLLATE NOCASE,
    SheetNr INTEGER DEFAULT 0
);
CREATE TABLE FK_Kundengruppen (
    lID INTEGER DEFAULT 0,
    lKundengruppenID INTEGER DEFAULT 0,
    szBezeichnung VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Lager (
    lId INTEGER DEFAULT 0,
    Name VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_LagerBestand (
    Bestand DOUBLE DEFAULT 0,
    lArtikelId INTEGER DEFAULT 0,
    lId INTEGER DEFAULT 0,
    lLagerId INTEGER DEFAULT 0,
    Menge_Bestellt DOUBLE DEFAULT 0,
    System_created TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Lagerjournal (
    dftBestand DOUBLE DEFAULT 0,
    dftBestellt DOUBLE DEFAULT 0,
    dftMenge DOUBLE DEFAULT 0,
    fSerienChargenNr INTEGER DEFAULT 0,
    lAuftragsKennung INTEGER DEFAULT 0,
    lLagerId INTEGER DEFAULT 0,
    lNr INTEGER DEFAULT 0,
    lPos INTEGER DEFAULT 0,
    lType INTEGER DEFAULT 0,
    szArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    szAuftragNr VARCHAR DEFAULT '' COLLATE NOCASE,
    szBeschreibung VARCHAR DEFAULT '' COLLATE NOCASE,
    szUser VARCHAR DEFAULT '' COLLATE NOCASE,
    tsAktion TIMESTAMP DEFAULT '1970-01-01 00:00:00'
);
CREATE TABLE FK_LagerjournalSerienNr (
    dftMenge DOUBLE DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lLagerjournalID INTEGER DEFAULT 0,
    lMenge INTEGER DEFAULT 0,
    lSerienNrID INTEGER DEFAULT 0
);
CREATE TABLE FK_Lieferant (
    Anschrift_Anrede VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Ansprech VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Email VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Email2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Fax VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Firma VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_HausNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Land VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_MobilTel VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Name VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Ort VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Plz VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Strasse VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel1 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Tel3 VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Vorname VARCHAR DEFAULT '' COLLATE NOCASE,
    Anschrift_Zusatz VARCHAR DEFAULT '' COLLATE NOCASE,
    bKonditionen_EK_brutto INTEGER DEFAULT 0,
    bKontierung_Umsaetze_Steuerbar INTEGER DEFAULT 0,
    fUseElectronicInvoice INTEGER DEFAULT 0,
    Konditionen_PreisgrpNr INTEGER DEFAULT 0,
    Konditionen_Rabatt_Proz DOUBLE DEFAULT 0,
    Konditionen_Zahlungsart INTEGER DEFAULT 0,
    Konditionen_Zahlungsbedingung VARCHAR DEFAULT '' COLLATE NOCASE,
    Kontierung_DebitorenNr INTEGER DEFAULT 0,
    Kontierung_EG_ID_Nr VARCHAR DEFAULT '' COLLATE NOCASE,
    Kontierung_KreditorenNr INTEGER DEFAULT 0,
    KundenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lBranchenID INTEGER DEFAULT 0,
    Liefer_Anrede VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Ansprech VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Email VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Email2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Fax VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Firma VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_HausNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Land VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Name VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Ort VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Plz VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Strasse VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Tel1 VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Tel2 VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Vorname VARCHAR DEFAULT '' COLLATE NOCASE,
    Liefer_Zusatz VARCHAR DEFAULT '' COLLATE NOCASE,
    LieferantenNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lKontierungFrage_13b INTEGER DEFAULT 0,
    lKundengruppenID INTEGER DEFAULT 0,
    lVertreterID INTEGER DEFAULT 0,
    Matchcode VARCHAR DEFAULT '' COLLATE NOCASE,
    SheetNr INTEGER DEFAULT 0
);
CREATE TABLE FK_Lieferart (
    LieferartNr INTEGER DEFAULT 0,
    Text VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Menge (
    ArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Menge DOUBLE DEFAULT 0,
    MengenNr INTEGER DEFAULT 0
);
CREATE TABLE FK_Nummerkreis (
    Bezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    Kennung INTEGER DEFAULT 0,
    lNaechsteNr INTEGER DEFAULT 0,
    szName VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_PosSum (
    AuftragsKennung INTEGER DEFAULT 0,
    AuftragsNr VARCHAR DEFAULT '' COLLATE NOCASE,
    lKalkAuftragPosID INTEGER DEFAULT 0,
    Summe_brutto DOUBLE DEFAULT 0,
    Summe_netto DOUBLE DEFAULT 0,
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    UstKonto INTEGER DEFAULT 0,
    UstSatz DOUBLE DEFAULT 0,
    UstSumme DOUBLE DEFAULT 0
);
CREATE TABLE FK_PosSumNeben (
    AuftragsKennung INTEGER DEFAULT 0,
    AuftragsNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Summe_brutto DOUBLE DEFAULT 0,
    Summe_netto DOUBLE DEFAULT 0,
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    UstKonto INTEGER DEFAULT 0,
    UstSatz DOUBLE DEFAULT 0,
    UstSumme DOUBLE DEFAULT 0
);
CREATE TABLE FK_Preis (
    lArtikelID INTEGER DEFAULT 0,
    lKundenID INTEGER DEFAULT 0
);
CREATE TABLE FK_Preismatrix (
    ArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    MengeNr INTEGER DEFAULT 0,
    PreisgrpNr INTEGER DEFAULT 0,
    Vk_preis_eur DOUBLE DEFAULT 0
);
CREATE TABLE FK_Projekt (
    Bezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    ProjektNr VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_SerienNr (
    dftMengeFrei DOUBLE DEFAULT 0,
    dftMengeGesamt DOUBLE DEFAULT 0,
    fChargenNr INTEGER DEFAULT 0,
    lArtikelID INTEGER DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lLagerId INTEGER DEFAULT 0,
    szSerienNr VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_SerNrAuftPos (
    dftMenge DOUBLE DEFAULT 0,
    lArtikelID INTEGER DEFAULT 0,
    lAuftragsKennung INTEGER DEFAULT 0,
    lAuftragsPosID INTEGER DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lSerienNrID INTEGER DEFAULT 0,
    szAuftragsNr VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Stueckliste (
    ArtikelNr VARCHAR DEFAULT '' COLLATE NOCASE,
    Menge DOUBLE DEFAULT 0,
    UnterartikelNr VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Text (
    lID INTEGER DEFAULT 0,
    lKennung INTEGER DEFAULT 0,
    lTyp INTEGER DEFAULT 0,
    szText VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Textbaustein (
    LfNr INTEGER DEFAULT 0,
    Text VARCHAR DEFAULT '' COLLATE NOCASE,
    Text_Name VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Vertreter (
    lID INTEGER DEFAULT 0,
    szBezeichnung VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Vorgang (
    dftUrbeleg_Rabatt DOUBLE DEFAULT 0,
    lID INTEGER DEFAULT 0,
    lKV_Status INTEGER DEFAULT 0,
    lStatusFakturiert INTEGER DEFAULT 0,
    lUrbeleg INTEGER DEFAULT 0,
    lUrbeleg_rabatt_direkt INTEGER DEFAULT 0,
    lUrbelegKennung INTEGER DEFAULT 0,
    szUserCreated VARCHAR DEFAULT '' COLLATE NOCASE,
    szVorgangNr VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE FK_Vorgang2Anschrift (
    lAnschriftId INTEGER DEFAULT 0,
    lId INTEGER DEFAULT 0,
    lVorgangId INTEGER DEFAULT 0
);
CREATE TABLE FK_VorgangAnschrift2Belegart (
    lBelegart INTEGER DEFAULT 0,
    lVorgang2AnschriftId INTEGER DEFAULT 0
);
CREATE TABLE FK_Warengruppe (
    ArtikelRabattgrp VARCHAR DEFAULT '' COLLATE NOCASE,
    Bezeichnung VARCHAR DEFAULT '' COLLATE NOCASE,
    Bezeichnung_kurz VARCHAR DEFAULT '' COLLATE NOCASE,
    fKalkAutoUpdate INTEGER DEFAULT 0,
    Kontierung_ausland INTEGER DEFAULT 0,
    Kontierung_EG_steuerfrei INTEGER DEFAULT 0,
    Kontierung_inland INTEGER DEFAULT 0,
    lKontierung_Bau INTEGER DEFAULT 0,
    lKontierung_EG13b INTEGER DEFAULT 0,
    lKontierungWE_ausland INTEGER DEFAULT 0,
    lKontierungWE_Bau INTEGER DEFAULT 0,
    lKontierungWE_EG_steuerfrei INTEGER DEFAULT 0,
    lKontierungWE_inland INTEGER DEFAULT 0,
    Parent INTEGER DEFAULT 0,
    System_created TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_created_user VARCHAR DEFAULT '' COLLATE NOCASE,
    System_updated TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    System_updated_user VARCHAR DEFAULT '' COLLATE NOCASE,
    WarengrpNr INTEGER DEFAULT 0
);
CREATE TABLE FK_Zahlungsbed (
    dftSkontoProz2 DOUBLE DEFAULT 0,
    lSkontoTage2 INTEGER DEFAULT 0,
    lTageVorlauf INTEGER DEFAULT 0,
    lTagVonMonat INTEGER DEFAULT 0,
    Name VARCHAR DEFAULT '' COLLATE NOCASE,
    Skonto_Proz DOUBLE DEFAULT 0,
    Skonto_Tage INTEGER DEFAULT 0,
    Skonto_Text_Rechnung VARCHAR DEFAULT '' COLLATE NOCASE,
    Skonto_Text_Sonstige VARCHAR DEFAULT '' COLLATE NOCASE,
    ZahlungszielTage INTEGER DEFAULT 0
);
CREATE TABLE BH_STEUERAUTOMATIK (
    datGueltigAb TIMESTAMP DEFAULT '1970-01-01 00:00:00',
    lKonto INTEGER DEFAULT 0,
    lSteuer INTEGER DEFAULT 0
);
CREATE TABLE BH_STEUERSCHLUESSEL (
    dftProzent DOUBLE DEFAULT 0,
    lKonto INTEGER DEFAULT 0,
    lNr INTEGER DEFAULT 0,
    szKurz VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE LX_FINAMT (
    szSteuerNr VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE LX_FIRMA (
    lID_Firma INTEGER DEFAULT 0,
    szEUID VARCHAR DEFAULT '' COLLATE NOCASE,
    szKtoRahmen VARCHAR DEFAULT '' COLLATE NOCASE,
    szName VARCHAR DEFAULT '' COLLATE NOCASE,
    szName2 VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE LX_FIRMA_ADRESSE (
    lID_Land INTEGER DEFAULT 0,
    szHausnummer VARCHAR DEFAULT '' COLLATE NOCASE,
    szOrt VARCHAR DEFAULT '' COLLATE NOCASE,
    szPlz VARCHAR DEFAULT '' COLLATE NOCASE,
    szStrasse VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE LX_KOSTENTRAEGER (
    lID_Kostentraeger INTEGER DEFAULT 0,
    szBezeichnung VARCHAR DEFAULT '' COLLATE NOCASE
);
CREATE TABLE LX_LAND (
    lID_Land INTEGER DEFAULT 0,
    szName VARCHAR DEFAULT '' COLLATE NOCASE
);

-- What a new company starts with: the company, its main warehouse, delivery types, its number regions
-- (szName as LexConnection.NumberRegionNextValue takes it, Kennung = AuftragsKennung) and for each kind of
-- document the defaults of a new one (FK_AuftragsVorgaben, lKennung = AuftragsKennung) with their header texts.
INSERT INTO FK_Firma (lID_Firma) VALUES (1);
INSERT INTO LX_FIRMA (lID_Firma) VALUES (1);
INSERT INTO FK_Lager (lId, Name) VALUES (1, 'Hauptlager');
INSERT INTO FK_Lieferart (LieferartNr, Text) VALUES (1, 'Post'), (2, 'Spedition'), (3, 'Selbstabholer');
INSERT INTO FK_Nummerkreis (Kennung, szName, Bezeichnung, lNaechsteNr) VALUES
    (0, 'AG', 'Angebot', 1), (1, 'AB', 'Auftragsbestätigung', 1), (2, 'LS', 'Lieferschein', 1),
    (3, 'RG', 'Rechnung', 1), (4, 'GS', 'Gutschrift', 1), (5, 'B', 'Bestellung', 1),
    (8, 'IA', 'Internetauftrag', 1), (13, 'PR', 'PR', 1), (15, 'BA', 'BA', 1), (16, 'WE', 'Wareneingang', 1),
    (18, 'ER', 'Eingangsrechnung', 1), (19, 'LG', 'LG', 1), (34, 'GT', 'GT', 1), (-1, 'Vorg', 'Vorgang', 1);
INSERT INTO FK_Textbaustein (LfNr, Text_Name, Text) VALUES
    (1, 'Kopf Angebot', 'Wir bieten Ihnen an:'), (2, 'Kopf Auftrag', 'Wir bestätigen Ihren Auftrag:'),
    (3, 'Kopf Lieferschein', 'Wir liefern Ihnen:'), (4, 'Kopf Rechnung', 'Wir berechnen Ihnen:'),
    (5, 'Kopf Gutschrift', 'Wir schreiben Ihnen gut:'), (6, 'Kopf Bestellung', 'Wir bestellen:');
INSERT INTO FK_AuftragsVorgaben (lKennung, lKopf, lWerbung) VALUES (0, 1, 0), (1, 2, 0), (2, 3, 0), (3, 4, 0), (4, 5, 0), (5, 6, 0);
