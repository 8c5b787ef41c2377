''' <summary>
''' Globale Objekte des Programms: gewähltes Profil, Lexware-Verbindung, Registry, Lizenz und die Modulformulare
''' </summary>
Public Module main

    Public Enum modustype
        Zallenor
        LexLager
        Lexversand
        LexConvert
        LexLabel
    End Enum

    ''' <summary>
    ''' Profile.Auftragstyp (Pack-Einstellungen, Auftragstyp): 0-3 Verkauf, 4-7 Einkauf; je Belegnummer/Bestellnummer aus der ersten Zeile oder manuell
    ''' </summary>
    Public Enum auftragsTyp
        Kunden
        Lieferant
        Fakturierauftrag
        PreiaußerkraftsetzenVK
        Retoure
        Umsatzsteuer
        Reklamation
        PreiaußerkraftsetzenEK
    End Enum

    Public Enum Typ
        Lieferung
        Rechnung
        Gutschrift
        Retoure
        Bestellung
        Wareneingang
        Umbuchung
        Ruecklieferung
    End Enum

    Public Enum Importtyp
        EPOS = csvImport.Type.Datensammlerimport.Datensammlerformat
    End Enum

    Public Const Sollspalte As String = "Menge soll"

    Public selectedProfile As Profile
    Public lc As New LexCom.Database.LexConnection
    Public rw As New LorviLia.RegistryWorker("TormeLio\ZalleNor")
    Public lic As New LorviLia.Licenser

    ' Das Protokoll ist ein Formular für alle Threads (auch der FileSystemWatcher des Versands schreibt hinein).
    Public log As New frmLog
    ' Die übrigen Modulformulare sind die Standardinstanzen der Formulare: so erreicht jeder Name das Formular, das der Benutzer sieht.
    Public ReadOnly Property pack As frmPack
        Get
            Return frmPack
        End Get
    End Property
    Public ReadOnly Property send As frmVersand
        Get
            Return frmVersand
        End Get
    End Property
    Public ReadOnly Property label As frmEtikett
        Get
            Return frmEtikett
        End Get
    End Property
    Public ReadOnly Property lager As frmLager
        Get
            Return frmLager
        End Get
    End Property
    Public ReadOnly Property wandeln As frmWandeln
        Get
            Return frmWandeln
        End Get
    End Property

    Public lexV As Double
    Public er As Boolean
    Public Modus As modustype

    Public Function FixTable(dt As DataTable) As DataTable
        Return frmMain.FixTable(dt)
    End Function

    Public Function FixRow(row As DataRow) As DataRow
        Return frmMain.FixRow(row)
    End Function

    Public Function Trimstring(ByVal str As String, ByVal maxlenght As Integer) As String
        Return frmMain.Trimstring(str, maxlenght)
    End Function
End Module
