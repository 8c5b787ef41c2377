' Declares the shared types of the main form: enums for beep, status, log icon and input mode, an
' Item record carrying article, batch, supplier, pallet and delivery data, and Printdata pairing
' file paths with a printer name. Medikament holds the article number, batch, quantity and line of
' the current scan, with currentscan marking which column it is at.
Imports LexCom.SDK
Imports Sap.Data.SQLAnywhere
Imports ZalleNor.LogHelper
Imports LexCom.IBL
Imports RestSharp
Imports System.IO
Imports System.Net.Mail
Imports System.Drawing.Printing

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Public Enum beeptypes
        No = 0
        once = 1
        fourtimes = 3
    End Enum
    ''' <summary>
    ''' yellow and blue share the value 2, so a stored 2 cannot tell them apart.
    ''' </summary>
    Public Enum StatusWeiterfuehren
        green = 0
        yellow = 2
        red = 1
        blue = 2
    End Enum
    Public Enum LogIcons
        NoIcon = -1
        Success = 0
        Exclamation = 1
        [Error] = 2
        Info = 3
    End Enum
    Public Enum mode
        Auftragseingabe = 0
        Artikelumbuchung = 1
        Liefermengeneingabe = 2
    End Enum

    Structure Item
        Dim ArtikelNr As String
        Dim AuftragsNr As String
        Dim Matchcode As String
        Dim Bezeichnung As String
        Dim MHD As DateTime
        Dim Charge As String
        ''' <summary>
        ''' Per-batch quantities kept alongside the single Charge field; quantities stay strings
        ''' here, unlike Gewicht.
        ''' </summary>
        Dim Chargen As Chargen()
        Dim Zusatz As String 'zusatzartikel bezeichnung
        Dim Beschreibung As String
        Dim Einheit As String
        Dim Menge As String
        Dim Gewicht As Double
        Dim LieferantenNr As String
        Dim LieferantFirma As String
        Dim LieferantMatchcode As String
        Dim KundenNr As String
        Dim Lagerort As String
        Dim Country As String
        Dim Logistics As String
        Dim PallettenNr As Integer
        Dim PallettenGesamt As Integer
        Dim DeliveryTo As String
        Dim DeliveryDate As DateTime
        Dim Content As String
        Dim NVE As String
    End Structure
    Structure Chargen
        Dim Charge As String
        Dim Menge As String
    End Structure
    Public Structure Printdata
        Dim files() As String
        Dim Printer As String
    End Structure

End Class

'Medikamennte und Chargen Zuordnung
Friend Class Medikament
    Enum column
        Beleg = 0   'not Ready Verwendung
        PZN = 1
        Charge = 2
        Qty = 3
        Karton = 4
    End Enum
    ''' <summary>
    ''' Position within the column order Beleg through Karton, numbered 0 to 4.
    ''' </summary>
    Public currentscan As column
    Public cArtNr As String
    Public cCharge As String
    Public cQty As Double
    Public cLine As Integer
End Class
