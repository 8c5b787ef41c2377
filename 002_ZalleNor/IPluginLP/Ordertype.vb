''' <summary>
''' Document kinds. The numbers are Lexware's AuftragsKennung, because callers put the value
''' straight into SQL; the names become file names and headings.
''' </summary>
Public Enum Ordertype
    Angebot = 0
    Auftragsbestätigung = 1
    Lieferschein = 2
    Rechnung = 3
    Bestellung = 5
    Internetauftrag = 8
    ''' <summary>
    ''' No Lexware document: selects the label template when printing.
    ''' </summary>
    Etiketten = 99
End Enum

''' <summary>
''' Import file kinds, in the order of the profile's file type list; the name is the extension.
''' </summary>
Public Enum Filetype
    txt = 0
    csv = 1
    xml = 2
    edi = 3
End Enum
