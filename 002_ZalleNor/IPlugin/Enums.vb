Public Enum PosTyp
    Artikelposition = 0
    Textposition = 1
    Alternativposition = 2
End Enum

Public Enum GeoZoneType
    Inland = 0
    Ausland = 1
    AuslandEGsteuerfrei = 2
End Enum

''' <summary>
''' Document kinds; the numbers are Lexware's AuftragsKennung.
''' </summary>
Public Enum Ordertype
    Angebot = 0
    Auftragsbestätigung = 1
    Lieferschein = 2
    Rechnung = 3
    Eingangsrechnung = 18
End Enum
