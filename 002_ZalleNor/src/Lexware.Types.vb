' Declares the data shapes for the Lexware code: a logging callback signature, document-type
' codes, an XML-serializable price calculation, and the Data container for one order with its
' customer, delivery address, positions, discounts, side services, taxes and totals. There are no
' methods here, so other code fills these types and reads them. Most Data values are kept as
' strings, and any parsing or formatting is left to that code. The nested types are structures, so
' assigning one copies its fields but only the references of its arrays, and both copies then
' share the same arrays.
Imports System.Xml.Serialization
Imports RestSharp
Imports Renci.SshNet

Partial Public Class Lexware
    ''' <summary>
    ''' Handlers receive the message text, a second string named zeile, and a frmMain.LogIcons value
    ''' for the icon.
    ''' </summary>
    Public Delegate Sub MessageEventHandler(ByVal text As String, ByVal zeile As String, ByVal icon As frmMain.LogIcons)

    ''' <summary>
    ''' A member without an explicit value is one more than the member before it, so AG to B are 0
    ''' to 5, and IA continues the list at 8.
    ''' </summary>
    Public Enum Type
        AG
        AB
        LS
        RG
        GS
        B
        IA = 8
        PR = 13
        BA = 15
        WE = 16
        ER = 18
        LG = 19
        GT = 34

        ''' <summary>
        ''' Starting this block at 100 makes LS_Prüfen 101 and LS_Einbuchen 102. Integers such as 6
        ''' or 20 have no named member, but they still convert to Type without error.
        ''' </summary>
        RG_Prüfen = 100
        LS_Prüfen
        LS_Einbuchen
    End Enum

End Class


''' <summary>
''' XmlSerializer writes this class as a root element named Calculation, and ID, Type and Name
''' become child elements named after the properties.
''' </summary>
<XmlRoot("Calculation")> Public Class Calculation

    Public Property ID As String
    Public Property Type As String
    Public Property Name As String

    ''' <summary>
    ''' With XmlElement on a list, each cItem becomes its own CalcItem element directly under
    ''' Calculation, with no wrapping element. The list starts empty rather than Nothing, so
    ''' deserialization can add items to it.
    ''' </summary>
    <XmlElement("CalcItem")>
    Public Property CalcItem As New List(Of cItem)

    ''' <summary>
    ''' PriceVariants is a structure, so if its element is missing it keeps default values, with
    ''' zero for AbsoluteValues and every price.
    ''' </summary>
    Public Property PriceVariants As PriceVariantSet


    ''' <summary>
    ''' The structure names PriceVariantSet and PriceGroupe1 to 3 never appear in the XML, only the property names
    ''' do.
    ''' </summary>
    Public Structure PriceVariantSet

        Public Property AbsoluteValues As Integer 'if 1, the prices are absolute values

        Public Property PriceGroupe1 As PriceGroupe1
        Public Property PriceGroupe2 As PriceGroupe2
        Public Property PriceGroupe3 As PriceGroupe3

    End Structure


    ''' <summary>
    ''' Each CalcItem element maps to these properties by name. A missing child leaves its number at
    ''' zero and Name at Nothing.
    ''' </summary>
    Public Structure cItem
        Public Property Name As String
        Public Property Value As Double
        Public Property NegativeValue As Integer
        Public Property AbsoluteValue As Integer
        Public Property ItemType As Integer '0 = ?, 1 = percent, 2 = Price 
    End Structure

    ''' <summary>
    ''' The three PriceGroupe structures have identical members, a Standard value and Menge1 to
    ''' Menge3, all Doubles that default to zero.
    ''' </summary>
    Public Structure PriceGroupe1
        Public Property Standard As Double
        Public Property Menge1 As Double
        Public Property Menge2 As Double
        Public Property Menge3 As Double
    End Structure


    Public Structure PriceGroupe2
        Public Property Standard As Double
        Public Property Menge1 As Double
        Public Property Menge2 As Double
        Public Property Menge3 As Double
    End Structure


    Public Structure PriceGroupe3
        Public Property Standard As Double
        Public Property Menge1 As Double
        Public Property Menge2 As Double
        Public Property Menge3 As Double
    End Structure

End Class


''' <summary>
''' Holds one order together with the Mandant and MandantName strings it is processed under.
''' </summary>
Public Class Data

    ''' <summary>
    ''' Auftrag is a structure field, so assignments through Data.Auftrag change it in place.
    ''' Reading it into a local variable gives a copy whose scalar fields change independently of
    ''' the original.
    ''' </summary>
    Public Auftrag As Auftragxml
    Public Mandant As String
    Public MandantName As String

    Public Structure Adresse
        Public KundeAnrede As String
        Public KundeFirma As String
        Public KundeNameVorname As String
        Public KundeZusatz As String
        Public KundeAnsprech As String
        Public KundeStrasse As String
        Public KundePLZ_ORT As String
        Public KundeLand As String
        Public KundeLandISO2 As String
        Public KundeTelefon1 As String

        Public fSteuerbar As String

    End Structure

    Public Structure Infoblock
        Public Kundennr As String
        Public SteuerNr As String
        Public Bezugsnummer As String
        Public USTIDNR As String
        Public Lieferdatum As String
        Public Leistungsdatum As String
        Public Belegdatum As String
        Public Fax As String
        Public KdUSTIDNR As String
        Public Bearbeiter As String
        Public Vertreter As String
    End Structure

    Public Structure Lieferadresse
        Public LieferAnrede As String
        Public LieferFirma As String
        Public LieferNameVorname As String
        Public LieferZusatz As String
        Public LieferAnsprech As String
        Public LieferStrasse As String
        Public LieferPLZ_ORT As String
        Public LieferLand As String
        Public LieferLandISO2 As String
        Public LieferTelefon1 As String
    End Structure

    Public Structure RabattaufHauptleistung
        Public ZWS_AUFTR_GESAUFTR_DEM As String
        Public AUFTR_GESAMT_HAUPTL_NET As String
    End Structure
    Public Structure AUFTR_IST_GES_RAB_BETRAG_Text
        Public hl As String
        Public AUFTR_RAB_GESAUFTR_DEM As String
        Public AUFTR_NET_HAUPTL_NACH_RAB_ABZUG As String
    End Structure
    Public Structure Nebenleistungen
        Public Nebenleistungen_Text As String
        Public Nebenleistungen_Betrag As String
    End Structure

    Public Structure Steuersatz
        Public SteuernAusgabeNBL As String
        Public SteuernAusgabeSatz As String
        Public SteuernAusgabe As String
        Public SteuernAusgabeArt As String
        Public AusgabeSteuerBetrag As String
        Public SteuernAusgabeBrutto As String
    End Structure
    Public Structure SteuerAusgabe
        Public Steuersatz As Steuersatz
    End Structure
    Public Structure PosNr
        Public Freitext1 As String
        Public Freitext2 As String
        Public id As String
        Public PositionNr As String
        Public Menge As String
        Public MengeBestand As String
        Public MengeVerfuegbar As String
        Public Einheit As String
        Public Artikel_NR As String
        Public Artikel_Matchcode As String
        Public Artikel_Text As String
        Public Artikel_Text2 As String
        Public Artikel_EZP As String
        Public Artikel_EZPbrutto As String
        Public Artikel_Rabatt As String
        Public Artikel_GSP As String
        Public Artikel_GSPbrutto As String
        ''' <summary>
        ''' Artikel_isStueLi, Artikel_StueLi and Stueckliste are separate fields, and nothing in
        ''' this structure keeps them consistent.
        ''' </summary>
        Public Artikel_isStueLi As Boolean
        Public Artikel_StueLi As String
        Public Zwischensumme As String
        Public Uebertrag As String
        Public Ust_Proz As String
        Public Pos_Gesamt_UST As String
        Public Pos_Gesamt_Gewicht As String
        Public Pos_MHD As String
        Public Pos_EAN As String
        Public Pos_Etikettenanzahl As String
        Public Pos_Bezugsnummer As String


        Public AFF1 As String
        Public AFF2 As String
        Public AFF3 As String
        Public AFF4 As String
        Public AFF5 As String
        Public AFF6 As String
        ''' <summary>
        ''' Preise and Chargen are Nothing until allocated, so code that loops over them must check
        ''' for that first.
        ''' </summary>
        Public Preise() As Price
        Public Chargen() As Charge
        Public Selbstkosten As Double
        Public Erstellungsdatum As String
        Public Etikettendatum As String
        Public Matchcode As String
        Public LieferantenNr As String
        Public LieferantFirma As String
        Public LieferantMatchcode As String
        Public KundenNr As String
        Public Artikel_Text3 As String
        Public Artikel_Kurzbez As String
        Public Artikel_Charge As String
        Public Lagerort As String
        Public LagerID As String
        Public Lagername As String
        Public Pos_Charge As String
        Public Pos_Type As String
        Public Pos_Eingang As String
        Public Stueckliste As Boolean
        Public UnterartikelNr As String
        Public KreditorenNr As String
        Public AuftragsNr As String
        Public Auftragsart As String
        Public Auftragsart_kurz As String
    End Structure
    ''' <summary>
    ''' Here Preise is a single Double, unlike the PosNr.Preise array of Price it sits in.
    ''' </summary>
    Public Structure Price
        Public Gruppe As Integer
        Public Preise As Double
        Public Menge As Double
        Public MengeNr As Integer
    End Structure
    Public Structure Charge
        Public hm As String         '-Chargennummer
        Public Menge As Double         '-Chargenmenge
    End Structure
    Public Structure Auftragxml
        Public Absender As String

        Public Adresse As Adresse

        Public Lieferart As String
        Public Auftragsnummer As String
        Public Bestellnummer As String
        Public Lieferadresse As Lieferadresse

        Public Infoblock As Infoblock
        Public Betreff_NR As String
        Public Bezug As String
        Public Auftragsbeschreibung As String 'wird auch unten angezeigt und ist fett
        Public Betreffbezug As String
        Public Bearbeiter As String
        ''' <summary>
        ''' Auftragspos, NBL, SteuerAusgabe and NVENr are Nothing until the filling code allocates
        ''' them.
        ''' </summary>
        Public Auftragspos() As PosNr
        Public RabattaufHauptleistung As RabattaufHauptleistung
        Public AUFTR_IST_GES_RAB_BETRAG_Text As AUFTR_IST_GES_RAB_BETRAG_Text
        Public NBL() As Nebenleistungen
        Public GesamtNettoText As String 'wird auch aufgerechnet
        Public GesamtNetto As String
        ''' <summary>
        ''' This array holds Steuersatz values directly, not the SteuerAusgabe structure of the same
        ''' name declared above, which wraps a single Steuersatz.
        ''' </summary>
        Public SteuerAusgabe() As Steuersatz
        Public Gesamtbetragtext As String
        Public Gesamtbetrag As String
        Public Gesamtgewicht As String
        Public Gesamtmenge As String
        Public Auftr_Etikettenanzahl As String

        Public KundenNr As String
        Public Kundengruppe As String
        Public NVENr() As String
        ''' <summary>
        ''' NVECount is stored separately from NVENr, so it matches the array length only if the
        ''' filling code sets both.
        ''' </summary>
        Public NVECount As Integer

        Public AFF1 As String
        Public AFF2 As String
        Public AFF3 As String
        Public AFF4 As String
        Public AFF5 As String
        Public AFF6 As String
        Public Nachbemerkungen As String
        Public Zahlungsbedingung As String
        Public BestellNr As String
        Public AuftragsNr As String
        Public Auftragsart As String
        Public Auftragsart_kurz As String

    End Structure


End Class
