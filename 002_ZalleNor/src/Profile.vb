' Holds one user profile of settings as a single mutable object. Most of it is public fields with
' defaults, covering printing, batches, packing lists, imports, order continuation, numbered
' carrier slots, mail texts and print templates. Three option arrays (DHL, GLS, DPD) are keyed by
' LwVersandart. Each is read through Get properties that return the first entry with a matching
' key, and written through WriteOnly Set properties that update one field in place or append a new
' entry. The delivery-side mail properties fall back lazily to the invoice-side values, and
' GetDruckXSL picks a print template from FOPxslMatrix or from a default for the order kind.
' Nothing here loads, saves or validates, so callers fill and read the fields directly, and the
' setting order only matters for the option arrays and the mail fallback.
Imports LexCom

''' <summary>
''' Every field is Public and has no range or consistency check, so any caller can change any
''' setting at any time. A new instance starts with exactly the defaults written below.
''' </summary>
Public Class Profile

    ''' <summary>
    ''' A user and password pair kept as plain strings. The Account array further down holds these
    ''' pairs and stays Nothing until a caller assigns or ReDims it.
    ''' </summary>
    Public Structure Accounts
        Public user As String
        Public pass As String
    End Structure
    ''' <summary>
    ''' Per-shipping-method DHL flags. The Get and Set properties below find an entry by comparing
    ''' LwVersandart with =, so that string works as the identity of each array element. Two entries
    ''' with the same key never arise through those setters.
    ''' </summary>
    Public Structure DHLVersandartoptionen
        Public LwVersandart As String
        Public Nachnahme As Boolean
        Public Nachnahmeaddfee As Boolean
        Public Nachnahmegebühr As Decimal
        Public Sperrgut As Boolean
        Public Premium As Boolean
    End Structure
    ''' <summary>
    ''' Only the food flag is stored per shipping method. GetDPDFood and SetDPDFood are its
    ''' accessors, and a new entry written by the setter copies both fields of the value it is
    ''' given.
    ''' </summary>
    Public Structure DPDVersandartoptionen
        Public LwVersandart As String
        Public food As Boolean
    End Structure
    ''' <summary>
    ''' incoterm uses the enum from GLSData. A method with no entry reads back as duty_paid_taxed_10
    ''' through GetGLSIncotermOptions, not as the enum's zero value.
    ''' </summary>
    Public Structure GLSVersandartoptionen
        Public LwVersandart As String
        Public incoterm As GLSData.incotermvalues
    End Structure
    ''' <summary>
    ''' One row of FOPxslMatrix. GetDruckXSL compares its argument with Eintrag ignoring case,
    ''' compares Kennung exactly with the order kind, and returns xsl from the first row that
    ''' matches both.
    ''' </summary>
    Public Structure FOP
        Public Eintrag As String
        Public xsl As String
        Public Kennung As Integer
    End Structure
    ''' <summary>
    ''' Members take the implicit values 0 to 3 in declaration order. The ZugferdExportversion field
    ''' further down has no initializer, so a new Profile starts at keine.
    ''' </summary>
    Enum ZugferdExportversionen
        keine
        allDE
        Kundenstatus
        Firma_gefüllt
    End Enum

    ''' <summary>
    ''' Backs the Overridable LexwareDatabase property at the end of the class. It starts as an
    ''' empty string, so reading the property before any assignment returns "" rather than Nothing.
    ''' </summary>
    Private _LexwareDatabase As String = ""
    Public Profilname As String = ""
    Public ComputerNetzlaufwerk As Boolean = False
    Public ComputerName As String = ""
    Public ComputerUser As String = ""
    Public ComputerPass As String = ""
    Public Lizenztyp As Integer = -1
    ''' <summary>
    ''' Folder defaults like this one are built once, when the instance is created, from the current
    ''' user's ApplicationData folder plus a fixed subfolder. The joining backslash is literal, so
    ''' the result is a Windows path, and later changes to the environment do not update it.
    ''' </summary>
    Public Logverzeichnis As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Log"
    Public Printer As String = ""
    Public Printer2 As String = ""
    Public Etikettendrucker As String = ""
    Public Etikettendrucker2 As String = ""
    Public Etikettendrucker3 As String = ""
    Public ZusatzAusdruckPDFWrGrpKurz As Boolean = False
    Public PrintAuto As Boolean = False
    Public RGdruckenWennKeineMail As Boolean = True
    ''' <summary>
    ''' This class often keeps a switch and a count as separate fields, as here with
    ''' PrinterAnzahlAusdruckAFFChk and PrinterAnzahlAusdruckAFF. The count defaults to 1 and keeps
    ''' its value even while the switch is off.
    ''' </summary>
    Public PrinterAnzahlAusdruckAFFChk As Boolean = False
    Public PrinterAnzahlAusdruckAFF As Integer = 1
    Public Adobereaderpath As String = ""
    Public Files2Orderpath As String = ""
    Public PDF2BestellNr As Boolean = False
    Public DocumentAutoopen As Boolean = False

    Public Specialcode As String = "1012" '1012 Einkaufspreis
    Public Specialcodestring As String = ""
    Public Chargenbezeichnung As String = "Charge" 'Verschiedene Begriffe um Chargen
    ''' <summary>
    ''' Four integers start as the distinct values 0, 1, 2 and 3. Each one matches by number a
    ''' ChargenCheckTeil flag below that starts False.
    ''' </summary>
    Public Chargengererierung1 As Integer = 0
    Public Chargengererierung2 As Integer = 1
    Public Chargengererierung3 As Integer = 2
    Public Chargengererierung4 As Integer = 3
    Public ChargenCheckTeil1 As Boolean = False
    Public ChargenCheckTeil2 As Boolean = False
    Public ChargenCheckTeil3 As Boolean = False
    Public ChargenCheckTeil4 As Boolean = False
    ''' <summary>
    ''' A standard .NET date format string: two-digit year, month and day with no separators, so a
    ''' formatted date is always six digits. The separator in the next field is a separate single
    ''' character, a vertical bar by default.
    ''' </summary>
    Public ChargengererierungDatum As String = "yyMMdd"
    Public ChargengererierungTrennzeichen As String = "|"

    Public ArtikelzuCharge As Boolean = False
    ''' <summary>
    ''' Has no initializer, so it is Nothing rather than empty until assigned. A VB = comparison
    ''' with "" still treats Nothing as equal, but calling a string method on it needs a value
    ''' first.
    ''' </summary>
    Public ArtikelzuChargeChargenbezeichnung As String
    Public ChargengererierungStandardLagerort As String = ""
    Public UmbuchnungAusCharge As String = "" '13.06.2022
    Public ChargenCheckWildcardAutozuweisung As Boolean = False 'Spezial-CNC

    Public chkPacklistebezahlt As Boolean = False


    Public PacklistenachLfDnr As Boolean  '22.06.2022

    Public PacklistensortierungÜberTeilstring As Integer = 0 ' 11.12.2020
    Public PacklistensortierungOrientierung As Integer = 0 ' 0 Links 1 rechts 
    Public PacklistensortierungAnzahl As Integer = 1
    Public PacklistensortierungmitMenge As Boolean = True

    Public PacklisteLagerberücksichtigen As Boolean = True
    Public PacklisteLagerDruck As Boolean = False
    Public PacklisteLagerortDruck As Boolean = False '13.06.2022
    Public PacklistePDFAblage As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Packliste"
    Public PacklisteDrucken As Boolean = False
    Public Packlisteopen As Boolean = False
    Public PacklisteEAN As Boolean = False
    Public PacklisteDatum As Date = CDate("#01.01.1970#")
    Public PacklisteXMLOnly As Boolean = False
    Public PacklisteXMLAdd As Boolean = False

    Public ErweiterteAuftragssuche As Boolean = False

    Public LagerBuchungsartSpeichern As Boolean = False

    Public DateiimportPack As Boolean = False
    Public DateiimportPackAutoOpen As Boolean = False
    Public DateiimportPackVerzeichnis As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Import"
    Public DateiimportLager As Boolean = False
    Public DateiimportLagerAutoOpen As Boolean = False
    Public DateiimportLagerAutoImport As Boolean = False
    Public DateiimportLagerVerzeichnis As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Import"

    Public ImportInTabelle As Boolean = False
    Public DatensammlerimportTyp As Integer = 0
    ''' <summary>
    ''' The import column settings all default to -1, while the other integer settings nearby start
    ''' at 0 or above. A column index keeps -1 until a caller assigns one.
    ''' </summary>
    Public ImportspalteCharge As Integer = -1
    Public ImportspalteMenge As Integer = -1
    Public ImportspalteArtikelNr As Integer = -1
    Public ImportspalteLager As Integer = -1
    Public ImportspalteDatum As Integer = -1
    Public ImportspalteSeriennummer As Integer = -1 '8.9.2024
    Public Pos_nicht_zusammenfassen As Boolean = False
    Public Pos_Menge_verteilen As Boolean = False

    Public Direktimport As Boolean = True
    Public DirektimportAuto As Boolean = False
    Public DirektimportAuftragstabelle As Boolean = False
    Public DirektimportAuftragstabelleMengeÜbernehmen As Boolean = False

    Public LagerJournalEintragIdx As Integer = -1

    Public Exportverzeichnis As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Ablage"
    Public Artikelkennung As Integer = 0
    Public Auftragstyp As Integer = 0
    Public Trennzeichen As Integer = 0
    Public mitStck As Boolean = False

    Public mitCharge As Boolean = False
    Public mitCharge_im_Lagerort As Boolean = False
    Public mitCharge_in_Lagerort As Boolean = True
    Public mitCharge_in_eBay As Boolean = False

    Public mitChargenvoreinstellung As Boolean = False
    Public mitChargenvoreinstellungFormat As Integer = 0
    Public mit_Nichtlagerartikel As Boolean = False
    Public mitZusatzangaben As Boolean = False

    Public Dateneingabe_zeilenweise As Boolean = False
    Public beepOn As Boolean = False
    Public timer_Scanende As Integer = 1000
    Public Keyboardlayoutdt As Boolean = False

    Public Artikelliste As String = ""
    ''' <summary>
    ''' Created with New in its initializer, so every Profile gets its own empty list and callers
    ''' can Add to it at once. The array and ArrayList fields elsewhere in the class start as
    ''' Nothing instead.
    ''' </summary>
    Public WarenGrpListe As New Collections.Generic.List(Of String)
    Public Einheitumrechnung As String = ""

    Public Filetype As Integer = 0
    Public OrderPostextZusatzbezeichnung_2_Menge1 As String
    Public OrderPostextZusatzbezeichnung_2_Mengeab2 As String
    Public OrderPostextZusatzbezeichnung_1 As String  ' 25.08.2023
    ''' <summary>
    ''' Declared without a size, so it is Nothing until a caller assigns or ReDims it. Code reading
    ''' it has to allow for that before taking Length or indexing.
    ''' </summary>
    Public OrderPosZusatztext() As String  '25.11.2022

    Public Pack_Pakanzahl_in_NB As Boolean = True
    Public StandardLager As Integer = 1
    Public Positionstext_bei_Nullmenge As String = String.Empty
    Public mitNullPosition As Boolean = False


    Public Weiterführen_alte_Bemerkungen_beibehalten As Boolean = False '09.01.2022
    Public Weiterführen_alte_Bemerkungen_beibehalten_FTLS As Boolean = False '28.01.2022
    Public Weiterführen_alte_Bemerkungen_beibehalten_FTRG As Boolean = False '28.01.2022
    Public Weiterführen_alte_Bemerkungen_beibehalten_KTLS As Boolean = False '28.01.2022
    Public Weiterführen_alte_Bemerkungen_beibehalten_KTRG As Boolean = False '28.01.2022

    Public Fusstexterstellung_TxtBst_Bez_in As Integer = 0

    Public Weiterführen_bestätigen As Boolean = False
    Public erlaubte_Abweichung_pos As Double = 0
    Public erlaubte_Abweichung_neg As Double = 0
    Public WeitergeführteAufträgeNichtAbschließen As Boolean = False
    Public AB_immer_abschließen As Boolean = False
    Public AbbruchBeiFalschemArtikel As Boolean = False
    Public WfNLonlyone As Boolean = False

    Public MitNeuemBestandWeiterfuehren As Boolean = False
    Public Teilweiterführung As Boolean = False
    ''' <summary>
    ''' Typed as Lexware.Type from the imported library and preset to its LS member, unlike the
    ''' plain Integer order-kind settings nearby.
    ''' </summary>
    Public Auftragskennung_pruef_weiterf As Lexware.Type = Lexware.Type.LS
    Public LSzuRGzusätzlichWeiterführen As Boolean = False
    Public Pruefung_unvollst As String = ""
    Public Pruefung_vollst As String = ""
    Public Pruefstand_AAFreifeld As Integer = 0
    Public Auftrag_drucken As Boolean = False     ' 20.02.2023 
    Public Auftrag_druckenRG As Boolean = False    ' 23.06.2021
    Public VDA_drucken As Boolean = False    ' 22.09.2020

    Public LSDatum_aus_AB As Boolean = False

    ''' <summary>
    ''' AuftragsExPDFDir and AuftragsExPDFDirRG default to the same folder as Exportverzeichnis.
    ''' They are independent strings, so assigning one leaves the others unchanged.
    ''' </summary>
    Public AuftragsExPDFDir As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Ablage"
    Public AuftragsExPDFDirRG As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Ablage"
    Public Kennung_in_Kundenadressen As Integer = 0
    Public Lieferadressenkennung As Integer = 0
    Public UPSNotificationMessage As String = "" '25.08.2023 'EMail-Empfänger"
    Public UPSShipperCompanyName As String = "" ' 'EMail-Subject"
    Public UPSWorldshipXMLCreate As Boolean = False
    Public UPSWorldshipXMLLieferart As String = ""

    Public UPSPaketAnzahlChk As Boolean = False
    Public UPSPaketAnzahlAFF As Integer = 1
    Public UPSServicelevelzuweisungen As String = "" ' 11.01.2024

    Public UPSServicelevelFreifeld As Integer = 0

    Public UPSDescriptionOfGoods As String

    ''' <summary>
    ''' Defaults to two single-quote characters, not an empty string. A String.IsNullOrEmpty test on
    ''' the default therefore returns False.
    ''' </summary>
    Public Chargenliste As String = "''"
    Public DHLEasyLogExport As Boolean = False
    Public DHLEasyLogExportVz As String = ""
    Public DHLEasylogAblageTrackChk As Boolean = False ' Tracking in Easylog nach Rechnung in Lexware ablegen (eproc)
    Public DHLEasylogAblageTrack As String = "" ' Tracking in Easylog nach Rechnung in Lexware ablegen (eproc)

    Public DHLPaketAnzahlChk As Boolean = False
    Public DHLPaketAnzahlAFF As Integer = 1
    Public DHLEasylogLieferart As String = ""
    ''' <summary>
    ''' These template file names are read by GetDruckXSL when no FOPxslMatrix row matches.
    ''' FOPAuftragsbestätigungVorlage serves order kind 1, FOPLieferscheinVorlage serves kind 2, and
    ''' FOPRechnungVorlage serves every other kind. FOPAuftragsbestätigungVorlage starts with the
    ''' same file name as FOPRechnungVorlage.
    ''' </summary>
    Public FOPKommissionierscheinVorlage As String = "kommissionsschein_single.xsl"
    Public FOPKommissionierscheinAllInOne As Boolean = False
    Public FOPKommissionierscheinVorlageMulti As String = "kommissionsschein_multi.xsl"
    Public FOPRechnungVorlage As String = "rechnung.xsl"
    Public FOPRechnungVorlage_Druckanzahl As Integer = 1
    Public FOPRechnungVorlage2 As String = ""
    Public FOPRechnungVorlage2_Druckanzahl As Integer = 1
    Public FOPLieferscheinVorlage As String = "lieferschein.xsl"
    Public FOPAuftragsbestätigungVorlage As String = "rechnung.xsl"
    Public FOPEtikettenVorlage As String = "etikett.xsl"
    Public FOPEtikettenVorlage2 As String = ""
    Public FOPEtikettenVorlage3 As String = ""
    Public Zugferd As Boolean = False

    Public ZugferdExportversion As ZugferdExportversionen

    ''' <summary>
    ''' Free-field numbers kept as strings ("1" and "2"), whereas settings such as
    ''' v_TrackingnummerFreifeld and Pruefstand_AAFreifeld store free-field numbers as Integers.
    ''' </summary>
    Public WarenempfFreifeld As String = "1" '10.05.2021
    Public MengeFilialeFreifeld As String = "2" '25.01.2022
    Public gesperrte_Chargen_Suffix As String = "-gsp" ' Endung für als Definitiv gesperrt zu kennzeichnende Chargen
    Public EditPaketAnzahlChk As Boolean = False
    Public Pack2Versand As Boolean = False '05.01.2022
    Public Pack2Etikett As Boolean = False
    Public Ver2Iv As Boolean = True
    Public ChkVersandtextprüfung As Boolean = True
    Public LagerMaxChargenlänge As Integer = 0  ' 07.10.2024 in Keine Warndung bei Scan ablegen 
    Public ArtikelzuLagerartikel As Boolean = False
    Public ftpZugangExport As String = "" ' Zugang Anschrift und Passwort
    Public Accountsteuerung As Boolean
    Public user As String = "ZalleNor" ' eigenen Benutzernamen eintragen
    ''' <summary>
    ''' Nothing until assigned, like every array field in this class declared without a size.
    ''' </summary>
    Public Account() As Accounts
    Public LagerbuchnungAutoCharge As Boolean = False '15.01.2025
    Public LagerbuchnungAutoChargeExpDirectory As String
    Public chkWandelnOSS As Boolean = False ' 24.01.2025 
    Public chkWandelnProjektOnly As Boolean = True  ' Wandeln nur Projekt 2025 anzeigen
    Public chkWandelnUnterartikelausDateiverwenden As Boolean = False ' Wandeln mit Unterartikeln aus Datei
    Public chkWandelnUnterartikelauseBayverwenden As Boolean = False ' Wandeln mit Unterartikeln aus Bay
    Public chkWandelnUnterartikelverwenden As Boolean = False ' Wandeln mit Unterartikeln 
    Public chkWandelnStapel As Boolean = False ' Wandeln in Stapel  07.04.2025
    Public UnterartikelausDateiPfad As String
    Public WandelnBelegFreifeldNr As String = "1"
    Public WandelnVonLieferantenNr As String
    Public WandelnZuKundenNr As String
    Public WandelnAuftragsdatum As Boolean = False
    Public WandelnLieferdatum As Boolean = False
    Public WandelnAllInOne As Boolean = False


    '3.2  Paketversand/EU-Versand/Proformarechnung
    Public v_DHLAPIMailLShtm As String = ""
    ''' <summary>
    ''' Each carrier block starts with six mail strings: an HTML body, a plain text and a subject,
    ''' once with L/LS and once with R/RG in the name. All six are empty by default.
    ''' </summary>
    Public v_DHLAPIMailRGhtm As String = ""
    Public v_DHLAPIMailLText As String = ""
    Public v_DHLAPIMailRText As String = ""
    Public v_DHLAPIMailLBetreff As String = ""
    Public v_DHLAPIMailRBetreff As String = ""

    ''' <summary>
    ''' DHLAPI slots 1 to 12 share one layout: an on/off flag, a product code string, a Key string
    ''' and an ArrayList of shipping methods. The ArrayLists have no initializer and stay Nothing
    ''' until assigned, so any loop over a slot's methods must test for Nothing first.
    ''' </summary>
    Public v_DHLAPI1Chk As Boolean
    Public v_DHLAPI1ProduktKennung As String = ""
    Public v_DHLAPI1Key As String = ""
    Public v_DHLAPI1Versandart As ArrayList

    Public v_DHLAPI2Chk As Boolean
    Public v_DHLAPI2ProduktKennung As String = ""
    Public v_DHLAPI2Key As String = ""
    Public v_DHLAPI2Versandart As ArrayList

    Public v_DHLAPI3Chk As Boolean
    Public v_DHLAPI3ProduktKennung As String = ""
    Public v_DHLAPI3Key As String = ""
    Public v_DHLAPI3Versandart As ArrayList

    Public v_DHLAPI4Chk As Boolean
    Public v_DHLAPI4ProduktKennung As String = ""
    Public v_DHLAPI4Key As String = ""
    Public v_DHLAPI4Versandart As ArrayList

    Public v_DHLAPI5Chk As Boolean
    Public v_DHLAPI5ProduktKennung As String = ""
    Public v_DHLAPI5Key As String = ""
    Public v_DHLAPI5Versandart As ArrayList

    Public v_DHLAPI6Chk As Boolean
    Public v_DHLAPI6ProduktKennung As String = ""
    Public v_DHLAPI6Key As String = ""
    Public v_DHLAPI6Versandart As ArrayList

    Public v_DHLAPI7Chk As Boolean
    Public v_DHLAPI7ProduktKennung As String = ""
    Public v_DHLAPI7Key As String = ""
    Public v_DHLAPI7Versandart As ArrayList

    Public v_DHLAPI8Chk As Boolean
    Public v_DHLAPI8ProduktKennung As String = ""
    Public v_DHLAPI8Key As String = ""
    Public v_DHLAPI8Versandart As ArrayList

    Public v_DHLAPI9Chk As Boolean
    Public v_DHLAPI9ProduktKennung As String = ""
    Public v_DHLAPI9Key As String = ""
    Public v_DHLAPI9Versandart As ArrayList

    Public v_DHLAPI10Chk As Boolean
    Public v_DHLAPI10ProduktKennung As String = ""
    Public v_DHLAPI10Key As String = ""
    Public v_DHLAPI10Versandart As ArrayList

    Public v_DHLAPI11Chk As Boolean
    Public v_DHLAPI11ProduktKennung As String = ""
    Public v_DHLAPI11Key As String = ""
    Public v_DHLAPI11Versandart As ArrayList

    Public v_DHLAPI12Chk As Boolean
    Public v_DHLAPI12ProduktKennung As String = ""
    Public v_DHLAPI12Key As String = ""
    Public v_DHLAPI12Versandart As ArrayList

    ''' <summary>
    ''' Holds the per-method DHL options read and written by the property pairs below. It starts as
    ''' Nothing and gains one element for each new LwVersandart, and nothing in this class removes
    ''' entries.
    ''' </summary>
    Public v_DHLVersandartoptionen() As DHLVersandartoptionen
    ''' <summary>
    ''' Returns True as soon as any entry has Nachnahme set, whichever shipping method it belongs
    ''' to. A Nothing array, or one where every entry is False, gives False. Example: with entries A
    ''' (False) and B (True), the loop returns True at B.
    ''' </summary>
    ReadOnly Property CheckNachnahme() As Boolean
        Get
            If Not v_DHLVersandartoptionen Is Nothing Then
                For Each Entry As DHLVersandartoptionen In v_DHLVersandartoptionen
                    If Entry.Nachnahme Then Return True
                Next
            End If
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Because it is Default, this is the class indexer: profile("X") reads the fee for shipping
    ''' method X from the first entry whose LwVersandart equals the argument. With no match or no
    ''' array, Return Nothing on a Decimal yields 0, so a missing method and a stored fee of 0 look
    ''' the same to callers.
    ''' </summary>
    Default ReadOnly Property GetDHLNachnahmegebühr(Versandart As String) As Decimal
        Get
            If Not v_DHLVersandartoptionen Is Nothing Then
                For Each Eintrag In v_DHLVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.Nachnahmegebühr
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Updates or appends by key, but copies only Nachnahmegebühr and LwVersandart from value; its
    ''' other fields are ignored. An existing entry keeps its other flags unchanged. A new entry
    ''' gets False for every flag and keeps them until the matching setters are called.
    ''' </summary>
    Public WriteOnly Property SetDHLNachnahmegebühr() As DHLVersandartoptionen
        Set(value As DHLVersandartoptionen)
            If Not v_DHLVersandartoptionen Is Nothing Then
                ' Indexing the array, rather than using For Each, changes the stored element
                ' itself. A For Each variable would be a copy of the structure, and the assignment
                ' would be lost.
                For ix As Integer = 0 To v_DHLVersandartoptionen.Count - 1
                    If v_DHLVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_DHLVersandartoptionen(ix).Nachnahmegebühr = value.Nachnahmegebühr
                        Exit Property
                    End If
                Next
            End If
            ' ReDim Preserve with the old Count as the new upper bound adds exactly one slot,
            ' since VB bounds are inclusive. Example: with 2 entries at indices 0 and 1, the new
            ' bound is 2, giving 3 elements, and Count - 1 = 2 addresses the new one. A Nothing
            ' array becomes a single element at index 0.
            If v_DHLVersandartoptionen Is Nothing Then
                ReDim v_DHLVersandartoptionen(0)
            Else
                ReDim Preserve v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count)
            End If
            ' The new slot starts with default values in every field (False, 0, Nothing). After
            ' these two assignments, only the fee and the key differ from those defaults.
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).Nachnahmegebühr = value.Nachnahmegebühr
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property
    ''' <summary>
    ''' Same lookup as the fee indexer: the first entry with the same key wins. A missing method or
    ''' a Nothing array reads as False, the same answer as an entry whose Premium was never set.
    ''' </summary>
    ReadOnly Property GetDHLPremium(Versandart As String) As Boolean

        Get
            If Not v_DHLVersandartoptionen Is Nothing Then
                For Each Eintrag In v_DHLVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.Premium
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Same update-or-append pattern as SetDHLNachnahmegebühr, applied to Premium. Each setter
    ''' copies a single field, so saving several flags for one method takes one assignment per
    ''' setter. The first of these creates the entry, and the later ones find it by key.
    ''' </summary>
    Public WriteOnly Property SetDHLPremium() As DHLVersandartoptionen
        Set(value As DHLVersandartoptionen)
            If Not v_DHLVersandartoptionen Is Nothing Then
                For ix As Integer = 0 To v_DHLVersandartoptionen.Count - 1
                    If v_DHLVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_DHLVersandartoptionen(ix).Premium = value.Premium
                        Exit Property
                    End If
                Next
            End If
            If v_DHLVersandartoptionen Is Nothing Then
                ReDim v_DHLVersandartoptionen(0)
            Else
                ReDim Preserve v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count)
            End If
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).Premium = value.Premium
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property
    ''' <summary>
    ''' Returns Sperrgut of the first entry for the given method. It falls back to False when there
    ''' is no array or no match.
    ''' </summary>
    ReadOnly Property GetDHLSperrgut(Versandart As String) As Boolean

        Get
            If Not v_DHLVersandartoptionen Is Nothing Then
                For Each Eintrag In v_DHLVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.Sperrgut
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Updates or appends like the other DHL setters. A method first added here starts with
    ''' Nachnahme, Premium and Nachnahmeaddfee False and a fee of 0.
    ''' </summary>
    Public WriteOnly Property SetDHLSperrgut() As DHLVersandartoptionen
        Set(value As DHLVersandartoptionen)
            If Not v_DHLVersandartoptionen Is Nothing Then
                For ix As Integer = 0 To v_DHLVersandartoptionen.Count - 1
                    If v_DHLVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_DHLVersandartoptionen(ix).Sperrgut = value.Sperrgut
                        Exit Property
                    End If
                Next
            End If
            If v_DHLVersandartoptionen Is Nothing Then
                ReDim v_DHLVersandartoptionen(0)
            Else
                ReDim Preserve v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count)
            End If
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).Sperrgut = value.Sperrgut
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property
    ''' <summary>
    ''' Read independently of Nachnahme. Nothing here requires one flag to be set before the other
    ''' can return True.
    ''' </summary>
    ReadOnly Property GetDHLNachnahmeaddfee(Versandart As String) As Boolean

        Get
            If Not v_DHLVersandartoptionen Is Nothing Then
                For Each Eintrag In v_DHLVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.Nachnahmeaddfee
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Updates or appends only the Nachnahmeaddfee flag. The fee amount itself goes through
    ''' SetDHLNachnahmegebühr and is untouched by this setter.
    ''' </summary>
    Public WriteOnly Property SetDHLNachnahmeaddfee() As DHLVersandartoptionen
        Set(value As DHLVersandartoptionen)
            If Not v_DHLVersandartoptionen Is Nothing Then
                For ix As Integer = 0 To v_DHLVersandartoptionen.Count - 1
                    If v_DHLVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_DHLVersandartoptionen(ix).Nachnahmeaddfee = value.Nachnahmeaddfee
                        Exit Property
                    End If
                Next
            End If
            If v_DHLVersandartoptionen Is Nothing Then
                ReDim v_DHLVersandartoptionen(0)
            Else
                ReDim Preserve v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count)
            End If
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).Nachnahmeaddfee = value.Nachnahmeaddfee
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property
    ''' <summary>
    ''' Looks only at the entry for the given method, whereas CheckNachnahme answers across all
    ''' entries. A missing method gives False here even when CheckNachnahme is True.
    ''' </summary>
    ReadOnly Property GetDHLNachnahme(Versandart As String) As Boolean

        Get
            If Not v_DHLVersandartoptionen Is Nothing Then
                For Each Eintrag In v_DHLVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.Nachnahme
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Setting Nachnahme to True for any method also makes CheckNachnahme return True, since that
    ''' property scans every entry of the same array.
    ''' </summary>
    Public WriteOnly Property SetDHLNachnahme() As DHLVersandartoptionen
        Set(value As DHLVersandartoptionen)
            If Not v_DHLVersandartoptionen Is Nothing Then
                For ix As Integer = 0 To v_DHLVersandartoptionen.Count - 1
                    If v_DHLVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_DHLVersandartoptionen(ix).Nachnahme = value.Nachnahme
                        Exit Property
                    End If
                Next
            End If
            If v_DHLVersandartoptionen Is Nothing Then
                ReDim v_DHLVersandartoptionen(0)
            Else
                ReDim Preserve v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count)
            End If
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).Nachnahme = value.Nachnahme
            v_DHLVersandartoptionen(v_DHLVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property

    ''' <summary>
    ''' The DPDDelisprint group has its own mail texts, import and export folders, and 14 numbered
    ''' slots. Unlike the DHLAPI slots, these have no Key field, and their folders default to the
    ''' same paths as DateiimportPackVerzeichnis and Exportverzeichnis.
    ''' </summary>
    Public v_DPDDelisprintMailLShtm As String = ""
    Public v_DPDDelisprintMailRGhtm As String = ""
    Public v_DPDDelisprintMailLText As String = ""
    Public v_DPDDelisprintMailRText As String = ""
    Public v_DPDDelisprintMailLBetreff As String = ""
    Public v_DPDDelisprintMailRBetreff As String = ""
    Public v_DPDDelisprintImportpath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Import"
    Public v_DPDDelisprintExportpath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Ablage"
    Public v_DPDDelisprint1Chk As Boolean
    Public v_DPDDelisprint1Versandart As ArrayList
    Public v_DPDDelisprint1ProduktKennung As String = ""
    Public v_DPDDelisprint2Chk As Boolean
    Public v_DPDDelisprint2Versandart As ArrayList
    Public v_DPDDelisprint2ProduktKennung As String = ""
    Public v_DPDDelisprint3Chk As Boolean
    Public v_DPDDelisprint3Versandart As ArrayList
    Public v_DPDDelisprint3ProduktKennung As String = ""
    Public v_DPDDelisprint4Chk As Boolean
    Public v_DPDDelisprint4Versandart As ArrayList
    Public v_DPDDelisprint4ProduktKennung As String = ""
    Public v_DPDDelisprint5Chk As Boolean
    Public v_DPDDelisprint5Versandart As ArrayList
    Public v_DPDDelisprint5ProduktKennung As String = ""
    Public v_DPDDelisprint6Chk As Boolean
    Public v_DPDDelisprint6Versandart As ArrayList
    Public v_DPDDelisprint6ProduktKennung As String = ""
    Public v_DPDDelisprint7Chk As Boolean
    Public v_DPDDelisprint7Versandart As ArrayList
    Public v_DPDDelisprint7ProduktKennung As String = ""
    Public v_DPDDelisprint8Chk As Boolean
    Public v_DPDDelisprint8Versandart As ArrayList
    Public v_DPDDelisprint8ProduktKennung As String = ""
    Public v_DPDDelisprint9Chk As Boolean
    Public v_DPDDelisprint9Versandart As ArrayList
    Public v_DPDDelisprint9ProduktKennung As String = ""
    Public v_DPDDelisprint10Chk As Boolean
    Public v_DPDDelisprint10Versandart As ArrayList
    Public v_DPDDelisprint10ProduktKennung As String = ""
    Public v_DPDDelisprint11Chk As Boolean
    Public v_DPDDelisprint11Versandart As ArrayList
    Public v_DPDDelisprint11ProduktKennung As String = ""
    Public v_DPDDelisprint12Chk As Boolean
    Public v_DPDDelisprint12Versandart As ArrayList
    Public v_DPDDelisprint12ProduktKennung As String = ""
    Public v_DPDDelisprint13Chk As Boolean
    Public v_DPDDelisprint13Versandart As ArrayList
    Public v_DPDDelisprint13ProduktKennung As String = ""
    Public v_DPDDelisprint14Chk As Boolean
    Public v_DPDDelisprint14Versandart As ArrayList
    Public v_DPDDelisprint14ProduktKennung As String = ""

    ''' <summary>
    ''' GLS group: six mail strings, then 27 numbered slots, each with a flag, an ArrayList of
    ''' shipping methods and a product code string.
    ''' </summary>
    Public v_GLSMailLShtm As String = ""
    Public v_GLSMailRGhtm As String = ""
    Public v_GLSMailLText As String = ""
    Public v_GLSMailRText As String = ""
    Public v_GLSMailLBetreff As String = ""
    Public v_GLSMailRBetreff As String = ""

    Public v_GLS1Chk As Boolean
    Public v_GLS1Versandart As ArrayList
    Public v_GLS1ProduktKennung As String = ""
    Public v_GLS2Chk As Boolean
    Public v_GLS2Versandart As ArrayList
    Public v_GLS2ProduktKennung As String = ""
    Public v_GLS3Chk As Boolean
    Public v_GLS3Versandart As ArrayList
    Public v_GLS3ProduktKennung As String = ""
    Public v_GLS4Chk As Boolean
    Public v_GLS4Versandart As ArrayList
    Public v_GLS4ProduktKennung As String = ""
    Public v_GLS5Chk As Boolean
    Public v_GLS5Versandart As ArrayList
    Public v_GLS5ProduktKennung As String = ""
    Public v_GLS6Chk As Boolean
    Public v_GLS6Versandart As ArrayList
    Public v_GLS6ProduktKennung As String = ""
    Public v_GLS7Chk As Boolean
    Public v_GLS7Versandart As ArrayList
    Public v_GLS7ProduktKennung As String = ""
    Public v_GLS8Chk As Boolean
    Public v_GLS8Versandart As ArrayList
    Public v_GLS8ProduktKennung As String = ""
    Public v_GLS9Chk As Boolean
    Public v_GLS9Versandart As ArrayList
    Public v_GLS9ProduktKennung As String = ""
    Public v_GLS10Chk As Boolean
    Public v_GLS10Versandart As ArrayList
    Public v_GLS10ProduktKennung As String = ""
    Public v_GLS11Chk As Boolean
    Public v_GLS11Versandart As ArrayList
    Public v_GLS11ProduktKennung As String = ""
    Public v_GLS12Chk As Boolean
    Public v_GLS12Versandart As ArrayList
    Public v_GLS12ProduktKennung As String = ""
    Public v_GLS13Chk As Boolean
    Public v_GLS13Versandart As ArrayList
    Public v_GLS13ProduktKennung As String = ""
    Public v_GLS14Chk As Boolean
    Public v_GLS14Versandart As ArrayList
    Public v_GLS14ProduktKennung As String = ""
    Public v_GLS15Chk As Boolean
    Public v_GLS15Versandart As ArrayList
    Public v_GLS15ProduktKennung As String = ""
    Public v_GLS16Chk As Boolean
    Public v_GLS16Versandart As ArrayList
    Public v_GLS16ProduktKennung As String = ""
    Public v_GLS17Chk As Boolean
    Public v_GLS17Versandart As ArrayList
    Public v_GLS17ProduktKennung As String = ""
    Public v_GLS18Chk As Boolean
    Public v_GLS18Versandart As ArrayList
    Public v_GLS18ProduktKennung As String = ""
    Public v_GLS19Chk As Boolean
    Public v_GLS19Versandart As ArrayList
    Public v_GLS19ProduktKennung As String = ""
    Public v_GLS20Chk As Boolean
    Public v_GLS20Versandart As ArrayList
    Public v_GLS20ProduktKennung As String = ""
    Public v_GLS21Chk As Boolean
    Public v_GLS21Versandart As ArrayList
    Public v_GLS21ProduktKennung As String = ""
    Public v_GLS22Chk As Boolean
    Public v_GLS22Versandart As ArrayList
    Public v_GLS22ProduktKennung As String = ""
    Public v_GLS23Chk As Boolean
    Public v_GLS23Versandart As ArrayList
    Public v_GLS23ProduktKennung As String = ""
    Public v_GLS24Chk As Boolean
    Public v_GLS24Versandart As ArrayList
    Public v_GLS24ProduktKennung As String = ""
    Public v_GLS25Chk As Boolean
    Public v_GLS25Versandart As ArrayList
    Public v_GLS25ProduktKennung As String = ""
    Public v_GLS26Chk As Boolean
    Public v_GLS26Versandart As ArrayList
    Public v_GLS26ProduktKennung As String = ""
    Public v_GLS27Chk As Boolean
    Public v_GLS27Versandart As ArrayList
    Public v_GLS27ProduktKennung As String = ""
    ''' <summary>
    ''' Starts as Nothing and is filled only through SetGLSIncotermOptions within this class, or by
    ''' a caller assigning the public field directly.
    ''' </summary>
    Public v_GLSVersandartoptionen() As GLSVersandartoptionen

    ''' <summary>
    ''' With no matching method, or no array at all, returns duty_paid_taxed_10 rather than the
    ''' enum's zero value. A caller therefore cannot tell a stored duty_paid_taxed_10 from a missing
    ''' entry.
    ''' </summary>
    ReadOnly Property GetGLSIncotermOptions(Versandart As String) As GLSData.incotermvalues

        Get
            If Not v_GLSVersandartoptionen Is Nothing Then
                For Each Eintrag In v_GLSVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.incoterm
                    End If
                Next
            End If
            Return GLSData.incotermvalues.duty_paid_taxed_10
        End Get
    End Property
    ''' <summary>
    ''' Same update-or-append logic as the DHL setters, applied to incoterm. A known method has its
    ''' incoterm replaced in place, and an unknown one is appended as the last element.
    ''' </summary>
    Public WriteOnly Property SetGLSIncotermOptions() As GLSVersandartoptionen
        Set(value As GLSVersandartoptionen)
            If Not v_GLSVersandartoptionen Is Nothing Then
                For ix As Integer = 0 To v_GLSVersandartoptionen.Count - 1
                    If v_GLSVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_GLSVersandartoptionen(ix).incoterm = value.incoterm
                        Exit Property
                    End If
                Next
            End If
            If v_GLSVersandartoptionen Is Nothing Then
                ReDim v_GLSVersandartoptionen(0)
            Else
                ReDim Preserve v_GLSVersandartoptionen(v_GLSVersandartoptionen.Count)
            End If
            v_GLSVersandartoptionen(v_GLSVersandartoptionen.Count - 1).incoterm = value.incoterm
            v_GLSVersandartoptionen(v_GLSVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property

    ''' <summary>
    ''' Separate from the DPDDelisprint group: six mail strings, two switches and 16 numbered slots.
    ''' v_DPDMitTelefonnummer is the only one of the two switches that starts True.
    ''' </summary>
    Public v_DPDMailLShtm As String = ""
    Public v_DPDMailRGhtm As String = ""
    Public v_DPDMailLText As String = ""
    Public v_DPDMailRText As String = ""
    Public v_DPDMailLBetreff As String = ""
    Public v_DPDMailRBetreff As String = ""
    Public v_DPDMitTelefonnummer As Boolean = True
    Public v_DPDSingleTransfer As Boolean = False
    Public v_DPD1Chk As Boolean
    Public v_DPD1Versandart As ArrayList
    Public v_DPD1ProduktKennung As String = ""
    Public v_DPD2Chk As Boolean
    Public v_DPD2Versandart As ArrayList
    Public v_DPD2ProduktKennung As String = ""
    Public v_DPD3Chk As Boolean
    Public v_DPD3Versandart As ArrayList
    Public v_DPD3ProduktKennung As String = ""
    Public v_DPD4Chk As Boolean
    Public v_DPD4Versandart As ArrayList
    Public v_DPD4ProduktKennung As String = ""
    Public v_DPD5Chk As Boolean
    Public v_DPD5Versandart As ArrayList
    Public v_DPD5ProduktKennung As String = ""
    Public v_DPD6Chk As Boolean
    Public v_DPD6Versandart As ArrayList
    Public v_DPD6ProduktKennung As String = ""
    Public v_DPD7Chk As Boolean
    Public v_DPD7Versandart As ArrayList
    Public v_DPD7ProduktKennung As String = ""
    Public v_DPD8Chk As Boolean
    Public v_DPD8Versandart As ArrayList
    Public v_DPD8ProduktKennung As String = ""
    Public v_DPD9Chk As Boolean
    Public v_DPD9Versandart As ArrayList
    Public v_DPD9ProduktKennung As String = ""
    Public v_DPD10Chk As Boolean
    Public v_DPD10Versandart As ArrayList
    Public v_DPD10ProduktKennung As String = ""
    Public v_DPD11Chk As Boolean
    Public v_DPD11Versandart As ArrayList
    Public v_DPD11ProduktKennung As String = ""
    Public v_DPD12Chk As Boolean
    Public v_DPD12Versandart As ArrayList
    Public v_DPD12ProduktKennung As String = ""
    Public v_DPD13Chk As Boolean
    Public v_DPD13Versandart As ArrayList
    Public v_DPD13ProduktKennung As String = ""
    Public v_DPD14Chk As Boolean
    Public v_DPD14Versandart As ArrayList
    Public v_DPD14ProduktKennung As String = ""
    Public v_DPD15Chk As Boolean
    Public v_DPD15Versandart As ArrayList
    Public v_DPD15ProduktKennung As String = ""
    Public v_DPD16Chk As Boolean
    Public v_DPD16Versandart As ArrayList
    Public v_DPD16ProduktKennung As String = ""
    Public v_DPDVersandartoptionen() As DPDVersandartoptionen
    ''' <summary>
    ''' Returns the food flag of the first entry whose LwVersandart equals the argument. Unknown
    ''' methods and a Nothing array both read as False.
    ''' </summary>
    ReadOnly Property GetDPDFood(Versandart As String) As Boolean

        Get
            If Not v_DPDVersandartoptionen Is Nothing Then
                For Each Eintrag In v_DPDVersandartoptionen
                    If Eintrag.LwVersandart = Versandart Then
                        Return Eintrag.food
                    End If
                Next
            End If
            Return False
        End Get
    End Property
    ''' <summary>
    ''' food is the structure's only flag, so an entry appended here ends up as an exact copy of
    ''' value. An existing entry only has food overwritten.
    ''' </summary>
    Public WriteOnly Property SetDPDFood() As DPDVersandartoptionen
        Set(value As DPDVersandartoptionen)
            If Not v_DPDVersandartoptionen Is Nothing Then
                For ix As Integer = 0 To v_DPDVersandartoptionen.Count - 1
                    If v_DPDVersandartoptionen(ix).LwVersandart = value.LwVersandart Then
                        v_DPDVersandartoptionen(ix).food = value.food
                        Exit Property
                    End If
                Next
            End If
            If v_DPDVersandartoptionen Is Nothing Then
                ReDim v_DPDVersandartoptionen(0)
            Else
                ReDim Preserve v_DPDVersandartoptionen(v_DPDVersandartoptionen.Count)
            End If
            v_DPDVersandartoptionen(v_DPDVersandartoptionen.Count - 1).food = value.food
            v_DPDVersandartoptionen(v_DPDVersandartoptionen.Count - 1).LwVersandart = value.LwVersandart
        End Set
    End Property

    ''' <summary>
    ''' UPS group: six mail strings and 27 numbered slots, shaped like the GLS group but without a
    ''' per-method option array or accessor properties.
    ''' </summary>
    Public v_UPSMailLShtm As String = ""
    Public v_UPSMailRGhtm As String = ""
    Public v_UPSMailLText As String = ""
    Public v_UPSMailRText As String = ""
    Public v_UPSMailLBetreff As String = ""
    Public v_UPSMailRBetreff As String = ""
    Public v_UPS1Chk As Boolean
    Public v_UPS1Versandart As ArrayList
    Public v_UPS1ProduktKennung As String = ""
    Public v_UPS2Chk As Boolean
    Public v_UPS2Versandart As ArrayList
    Public v_UPS2ProduktKennung As String = ""
    Public v_UPS3Chk As Boolean
    Public v_UPS3Versandart As ArrayList
    Public v_UPS3ProduktKennung As String = ""
    Public v_UPS4Chk As Boolean
    Public v_UPS4Versandart As ArrayList
    Public v_UPS4ProduktKennung As String = ""
    Public v_UPS5Chk As Boolean
    Public v_UPS5Versandart As ArrayList
    Public v_UPS5ProduktKennung As String = ""
    Public v_UPS6Chk As Boolean
    Public v_UPS6Versandart As ArrayList
    Public v_UPS6ProduktKennung As String = ""
    Public v_UPS7Chk As Boolean
    Public v_UPS7Versandart As ArrayList
    Public v_UPS7ProduktKennung As String = ""
    Public v_UPS8Chk As Boolean
    Public v_UPS8Versandart As ArrayList
    Public v_UPS8ProduktKennung As String = ""
    Public v_UPS9Chk As Boolean
    Public v_UPS9Versandart As ArrayList
    Public v_UPS9ProduktKennung As String = ""
    Public v_UPS10Chk As Boolean
    Public v_UPS10Versandart As ArrayList
    Public v_UPS10ProduktKennung As String = ""
    Public v_UPS11Chk As Boolean
    Public v_UPS11Versandart As ArrayList
    Public v_UPS11ProduktKennung As String = ""
    Public v_UPS12Chk As Boolean
    Public v_UPS12Versandart As ArrayList
    Public v_UPS12ProduktKennung As String = ""
    Public v_UPS13Chk As Boolean
    Public v_UPS13Versandart As ArrayList
    Public v_UPS13ProduktKennung As String = ""
    Public v_UPS14Chk As Boolean
    Public v_UPS14Versandart As ArrayList
    Public v_UPS14ProduktKennung As String = ""
    Public v_UPS15Chk As Boolean
    Public v_UPS15Versandart As ArrayList
    Public v_UPS15ProduktKennung As String = ""
    Public v_UPS16Chk As Boolean
    Public v_UPS16Versandart As ArrayList
    Public v_UPS16ProduktKennung As String = ""
    Public v_UPS17Chk As Boolean
    Public v_UPS17Versandart As ArrayList
    Public v_UPS17ProduktKennung As String = ""
    Public v_UPS18Chk As Boolean
    Public v_UPS18Versandart As ArrayList
    Public v_UPS18ProduktKennung As String = ""
    Public v_UPS19Chk As Boolean
    Public v_UPS19Versandart As ArrayList
    Public v_UPS19ProduktKennung As String = ""
    Public v_UPS20Chk As Boolean
    Public v_UPS20Versandart As ArrayList
    Public v_UPS20ProduktKennung As String = ""
    Public v_UPS21Chk As Boolean
    Public v_UPS21Versandart As ArrayList
    Public v_UPS21ProduktKennung As String = ""
    Public v_UPS22Chk As Boolean
    Public v_UPS22Versandart As ArrayList
    Public v_UPS22ProduktKennung As String = ""
    Public v_UPS23Chk As Boolean
    Public v_UPS23Versandart As ArrayList
    Public v_UPS23ProduktKennung As String = ""
    Public v_UPS24Chk As Boolean
    Public v_UPS24Versandart As ArrayList
    Public v_UPS24ProduktKennung As String = ""
    Public v_UPS25Chk As Boolean
    Public v_UPS25Versandart As ArrayList
    Public v_UPS25ProduktKennung As String = ""
    Public v_UPS26Chk As Boolean
    Public v_UPS26Versandart As ArrayList
    Public v_UPS26ProduktKennung As String = ""
    Public v_UPS27Chk As Boolean
    Public v_UPS27Versandart As ArrayList
    Public v_UPS27ProduktKennung As String = ""

    'Expresso
    Public v_EXPMailLShtm As String = ""
    Public v_EXPMailRGhtm As String = ""
    Public v_EXPMailLText As String = ""
    Public v_EXPMailRText As String = ""
    Public v_EXPMailLBetreff As String = ""
    Public v_EXPMailRBetreff As String = ""
    ''' <summary>
    ''' The EXP group has its own label printer switch and folders. Slots 1 and 2 carry different
    ''' extra fields, so settings cannot be moved between them one to one.
    ''' </summary>
    Public v_EXP_Labelprinter As String = ""
    Public v_EXP_PrintLabel As Boolean = False
    Public v_EXPImportpath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Import"
    Public v_EXPExportpath As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\TormeLio\ZalleNor\Ablage"

    Public v_EXP1Chk As Boolean
    Public v_EXP1Versandart As ArrayList
    Public v_EXP1ProduktKennung As String = ""
    Public v_EXP1Tisch8 As String = ""
    Public v_EXP1Tisch10 As String = ""
    Public v_EXP1Stehtisch As String = ""
    Public v_EXP1Stuhl30 As String = ""
    Public v_EXP1Stuhl40 As String = ""
    Public v_EXP1NVE As String = ""
    Public v_EXP1GLN As String = ""
    ''' <summary>
    ''' The only string in slot 1 whose default is non-empty text. Every other slot 1 string starts
    ''' empty.
    ''' </summary>
    Public v_EXP1KDNR As String = "Kundennummer fehlt"

    Public v_EXP2Chk As Boolean
    Public v_EXP2Versandart As ArrayList
    Public v_EXP2ProduktKennung As String = ""
    Public v_EXP2Abteilung As String = ""
    Public v_EXP2GLN As String = ""
    Public v_EXP2KdNr As String = ""
    Public v_EXP2Niederlassung As String = ""
    Public v_EXP2PCKennung As String = ""
    Public v_EXP2NVE As String = ""
    ''' <summary>
    ''' Boolean fields with no initializer, like this one and every numbered Chk flag, start False
    ''' by VB default.
    ''' </summary>
    Public v_EXP2Freitext As Boolean
    Public v_EXP2FreitextText As String = ""
    Public v_EXP2PerMail As Boolean
    Public v_EXP2PerTel As Boolean
    Public v_EXP2QuittungOnly As Boolean
    Public v_EXP2Frankatur As String = ""
    Public v_EXP2Verpackungscode As String = ""
    Public v_EXP2Service As String = ""


    ''' <summary>
    ''' The group without a carrier has the usual six mail strings and a single shipping method
    ''' slot, with no Chk flag of its own.
    ''' </summary>
    Public v_OhneMailLShtm As String = ""
    Public v_OhneMailRGhtm As String = ""
    Public v_OhneMailLText As String = ""
    Public v_OhneMailRText As String = ""
    Public v_OhneMailLBetreff As String = ""
    Public v_OhneMailRBetreff As String = ""
    Public v_Ohne1Versandart As ArrayList
    Public v_Ohne1ProduktKennung As String = ""

    Public v_fehlenderLiefernameAnsprechpartner As Boolean = False

    Public v_AbsenderEMail_isBCC As Boolean = False
    Public v_AbsenderEMail As String = "" '08.11.2022
    Public v_AbsenderFirma As String = "" '08.11.2022 'Firma"
    Public v_AbsenderFirmenzusatz As String = "" '08.11.2022'Firmenzusatz"
    Public v_AbsenderHausNr As String = "" '08.11.2022'hausnummer"
    Public v_AbsenderKontaktPerson As String = "" '08.11.2022'Kontakt Person"
    Public v_AbsenderLand As String = "" '08.11.2022'Land"
    Public v_AbsenderNachname As String = "" '08.11.2022'Name/Name 2"
    Public v_AbsenderOrt As String = "" '08.11.2022'Ort"
    Public v_AbsenderPlz As String = "" '08.11.2022'PLZ"
    Public v_AbsenderStrasse As String = "" '08.11.2022'Strasse"
    Public v_AbsenderTel As String = "" '08.11.2022'Telefon"
    Public v_AbsenderVorname As String = "" '08.11.2022'Vorname"
    Public v_AbsenderIstKunde As Boolean = False '03.02.2025
    Public v_AbsenderIstKundeIdx As Integer = 0 '03.02.2025

    Public v_Kontoinhaber As String = "" '08.11.2022'Kontoinhaber"
    Public v_KontoIBAN As String = "" '08.11.2022'IBAN"
    Public v_KontoBIC As String = "" '08.11.2022'BIC"

    Public v_DHL_User As String = ""
    Public v_DHL_Pass As String = ""
    Public v_DHL_Sandbox As Boolean = False
    Public v_DHL_Labelformat As Integer = 0
    Public v_DHL_Labelprinter As String = ""
    Public v_DHL_PrintLabel As Boolean = False
    Public v_DHLLeitcode As Boolean = False
    ' GLS 
    Public v_GLS_User As String = ""
    Public v_GLS_Pass As String = ""
    Public v_GLS_ShipperID As String = ""
    Public v_GLS_Labelprinter As String = ""
    Public v_GLS_PrintLabel As Boolean = False
    Public v_GLS_ShipItApi As Boolean = False
    Public v_GLS_GLSEinzelPaketeGewicht As Boolean ' 05.08.2024 GLS-Einzelpakete/Paletten
    Public v_GLS_Sandbox As Boolean = False
    ' DPD
    Public v_DPD_Service As Integer = 0
    Public v_DPD_User As String = ""
    Public v_DPD_Pass As String = ""
    ''' <summary>
    ''' Unlike the Boolean Sandbox settings of the other carriers, this one is a String with the
    ''' text "false" as default. Code testing it has to compare text, not a Boolean.
    ''' </summary>
    Public v_DPD_Sandbox As String = "false"
    Public v_DPD_Labelprinter As String = ""
    Public v_DPD_PrintLabel As Boolean = False
    Public v_DPD_PrintLabelFormat As Integer = 1
    Public v_DPD_Referenzangabe As Integer = 0
    ' UPS
    Public v_UPS_Sandbox As Boolean = False
    Public v_UPS_User As String = ""
    Public v_UPS_Pass As String = ""
    Public v_UPS_Labelprinter As String = ""
    Public v_UPS_PrintLabel As Boolean = False
    Public v_UPS_ShipperNumber As String
    Public v_UPS_AccesslicNumber As String

    Public v_Versandabschluss_Print As Boolean = False
    Public v_Versandabschluss As Boolean = False
    Public v_Versandabschluss_Printer As String = ""
    Public v_DeliverydateOffset As Integer = 0
    Public v_DeliverydateInclSaturday As Boolean = False

    Public v_TrackingnummerFreifeldChk As Boolean = False
    Public v_TrackingnummerFreifeld As Integer = 0

    ''' <summary>
    ''' Unlike the other folder defaults, this one is built from the UserProfile folder instead of
    ''' ApplicationData, so it lies outside the roaming application data tree.
    ''' </summary>
    Public v_Paketmarkenverzeichnis As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\TormeLio\ZalleNor"
    Public v_Labelprinter As String = ""
    Public v_Referenzangabe As Integer = 0
    Public v_Option_frankiert As Boolean = False
    Public v_Option_nicht_zugewiesene_Lieferart As Boolean = False

    ''' <summary>
    ''' Now is evaluated when the Profile instance is created. The default is therefore the creation
    ''' date and clock time, not midnight and not the time the value is later read.
    ''' </summary>
    Public v_SelectiondateVon As Date = Now
    Public v_SelectionAuftragsNr As Boolean = False
    Public v_SelectionAuftragsVisible As Boolean = False
    Public v_VersandcreateRGonly As Boolean = False

    Public v_Auftragsart As Integer = 0
    Public v_ersteLieferadresse As Boolean = False

    Public v_Produktzuweisung_FreifeldChk As Boolean = False
    Public v_Produktzuweisung_Freifeld As Integer = 1
    Public v_PaketanzahlZuweisung_FreifeldChk As Boolean = False
    Public v_TrackingNrmitPräfiximFF As Boolean = True ' 08.03.2023
    Public v_PaketanzahlZuweisung_Freifeld As Integer = 1
    Public v_NoNotiz As Boolean = False

    Public v_chkVersandRGfestschreiben As Boolean = False
    Public v_chkVersandWeiterfRGPrint As Boolean = False
    Public v_chkVersandWeiterfRGPut As Boolean = False
    Public v_chkVersandWeiterfRG As Boolean = False
    Public v_chkVersandcreateRG As Boolean = False
    Public v_chkVersand2teRGEmail As Boolean = False
    Public v_chkVersandRGEmail As Boolean = False
    Public v_chkVersandNoEmail As Boolean = False
    Public v_TelNrTransfer As Boolean = True
    Public v_Gewicht_proPaket As Boolean = False
    Public v_Gewicht_PaketAAAA As Boolean = False

    Public v_FestgewichtChk As Boolean
    ''' <summary>
    ''' Weight kept as text rather than a number. It is Nothing until assigned, while its switch
    ''' v_FestgewichtChk starts False.
    ''' </summary>
    Public v_Festgewicht As String  '14.12.2022

    'Mails der Formulare
    Public mail_AB_mit_LS_send As Boolean ' AB mit LS
    Public mail_LS_send As Boolean ' LS separat
    Public mail2_LS_send As Boolean ' zweite Probemail für LS mit separatem Adressaten
    Public Info_LS_send As Boolean ' Infomail nach LS-Versand


    Public mail_RG_send As Boolean
    Public mail2_RG_send As Boolean
    Public maillPDFOpenChk As Boolean  ' 24.05.2021

    'Mailtext der Formulare

    Public mail_RG_Mailfrom As String = ""
    Public mail_RG_MailBetreff As String = ""
    Public mail_RG_MailBody As String = ""
    ''' <summary>
    ''' Backing fields for the three mail_LS properties. Nothing or an empty string here means the
    ''' next read takes the matching mail_RG value.
    ''' </summary>
    Private _mail_LS_Mailfrom As String
    Private _mail_LS_MailBetreff As String
    Private _mail_LS_MailBody As String
    ''' <summary>
    ''' On read, an empty backing value is replaced by mail_RG_Mailfrom and kept. The fallback is
    ''' copied, not linked: after such a read, later edits to mail_RG_Mailfrom no longer show here
    ''' unless this property is first set back to empty. Example: RG sender set, LS unset, read LS
    ''' gives the RG sender; changing RG afterwards leaves LS on the old sender.
    ''' </summary>
    Public Property mail_LS_Mailfrom As String
        Get
            If String.IsNullOrEmpty(_mail_LS_Mailfrom) Then
                _mail_LS_Mailfrom = mail_RG_Mailfrom
            End If
            Return _mail_LS_Mailfrom
        End Get
        Set(value As String)
            _mail_LS_Mailfrom = value
        End Set
    End Property

    ''' <summary>
    ''' Same copy-on-read fallback, taking mail_RG_MailBetreff. If that is also empty at the moment
    ''' of reading, the copy is empty too, and the next read tries again.
    ''' </summary>
    Public Property mail_LS_MailBetreff As String
        Get
            If String.IsNullOrEmpty(_mail_LS_MailBetreff) Then
                _mail_LS_MailBetreff = mail_RG_MailBetreff
            End If
            Return _mail_LS_MailBetreff
        End Get
        Set(value As String)
            _mail_LS_MailBetreff = value
        End Set
    End Property

    ''' <summary>
    ''' Same fallback for the body from mail_RG_MailBody. Because the getter writes, the order in
    ''' which RG fields are set and LS fields are read decides what LS keeps.
    ''' </summary>
    Public Property mail_LS_MailBody As String
        Get
            If String.IsNullOrEmpty(_mail_LS_MailBody) Then
                _mail_LS_MailBody = mail_RG_MailBody
            End If
            Return _mail_LS_MailBody
        End Get
        Set(value As String)
            _mail_LS_MailBody = value
        End Set
    End Property
    ''' <summary>
    ''' The SMTP settings are all strings, including the port, and default to empty. mail_chkSSL has
    ''' no initializer and starts False.
    ''' </summary>
    Public mail_smtpuser As String = ""
    Public mail_smtppass As String = ""
    Public mail_chkSSL As Boolean
    Public mail_smtpserver As String = ""
    Public mail_smtpport As String = ""
    Public mail_Mailfrom As String = ""
    Public mail_Mailto As String = ""
    Public mail_MailBetreff As String = ""
    Public mail_Mailhtm As String = ""
    ''' <summary>
    ''' Nothing until a caller assigns a file list. Readers have to check that before taking its
    ''' length or looping.
    ''' </summary>
    Public mail_MailFiles() As String
    Public mail_MailhtmCheck As Boolean = False
    Public mail_MailOrPrintCheck As Boolean = False

    Public Etikett_autoCharge As Boolean
    ''' <summary>
    ''' A standard .NET date format producing twelve digits: two each for year, month, day, hour
    ''' (24-hour clock), minute and second. Two values formatted within the same second give
    ''' identical text.
    ''' </summary>
    Public Etikett_autoChargeFormat As String = "yyMMddHHmmss"
    Public Etikett_chkEtikettLagerortUpdate As Boolean = False

    ' 25.08.2023 
    ReadOnly Property GetDruckXSL(Eintrag As String, AuftragsKennung As Integer) As String
        Get
            If String.IsNullOrEmpty(Eintrag) Then Eintrag = String.Empty
            If Not FOPxslMatrix Is Nothing Then
                For Each el In FOPxslMatrix
                    ' Example: a row ("DE", "x.xsl", 2) answers GetDruckXSL("de", 2) with x.xsl.
                    ' GetDruckXSL("de", 0) gets no match from that row and falls through to the
                    ' defaults below.
                    If el.Eintrag.ToLower() = Eintrag.ToLower() And el.Kennung = AuftragsKennung Then
                        Return el.xsl
                    End If
                Next
            End If
            ' Only kinds 1 and 2 have their own defaults. Kinds 0, 3, 5, 16 and every other value
            ' return FOPRechnungVorlage, so the listed cases 0, 3, 5 and 16 give the same result
            ' as Case Else.
            Select Case AuftragsKennung
                Case 0
                    Return FOPRechnungVorlage
                Case 1
                    Return FOPAuftragsbestätigungVorlage
                Case 5
                    Return FOPRechnungVorlage
                Case 2
                    Return FOPLieferscheinVorlage
                Case 3
                    Return FOPRechnungVorlage
                Case 16
                    Return FOPRechnungVorlage
                Case Else
                    Return FOPRechnungVorlage
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Nothing until assigned. GetDruckXSL checks for that before scanning, so an unassigned matrix
    ''' sends every lookup to the defaults.
    ''' </summary>
    Public FOPxslMatrix() As FOP ' 25.08.2023  ältere fops

    ''' <summary>
    ''' Selector read by GetDruckXSLZuweisungOrt. It starts at 0, which maps to Anschrift_Land.
    ''' </summary>
    Public FOPxslMatrixOrt As Integer

    ''' <summary>
    ''' Turns FOPxslMatrixOrt into SQL expression text: one column for values 0 to 6, columns joined
    ''' with single spaces for 7 and 8, and a subquery on FK_Kundengruppen through lKundengruppenID
    ''' for 9. Any other value, negative ones included, gives Anschrift_Land, the same as 0.
    ''' </summary>
    ReadOnly Property GetDruckXSLZuweisungOrt As String
        Get
            Select Case FOPxslMatrixOrt
                Case 0
                    Return "Anschrift_Land"
                Case 1
                    Return "szUserdefined1"
                Case 2
                    Return "szUserdefined2"
                Case 3
                    Return "szUserdefined3"
                Case 4
                    Return "szUserdefined4"
                Case 5
                    Return "szUserdefined5"
                Case 6
                    Return "szUserdefined6"
                Case 7
                    Return "szUserdefined2+' '+szUserdefined4+' '+Anschrift_Land"
                Case 8
                    Return "szUserdefined2+' '+szUserdefined4"
                Case 9
                    Return "(SELECT k.szBezeichnung FROM FK_Kundengruppen k WHERE k.lID = lKundengruppenID)"
                Case Else
                    Return "Anschrift_Land"
            End Select

        End Get
    End Property


    ''' <summary>
    ''' Overridable, so a derived class can change how the value is read or stored. The base version
    ''' passes it straight through _LexwareDatabase with no checks, so Nothing can be stored even
    ''' though the field starts as an empty string.
    ''' </summary>
    Public Overridable Property LexwareDatabase As String
        Get
            Return _LexwareDatabase
        End Get
        Set(value As String)
            _LexwareDatabase = value
        End Set
    End Property

End Class
