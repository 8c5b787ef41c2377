''' <summary>
''' One order as a plug-in hands it to the pack and stock modules: the Lexware document number, the
''' customer's order number and the positions (a Collection of item).
''' </summary>
Public Structure order
    Public AuftragsKey As String
    Public BestellNr As String
    ''' <summary>
    ''' Stays Nothing until the reader assigns a New Collection.
    ''' </summary>
    Public Items As Collection
    ''' <summary>
    ''' "true" or "false" from the import file; empty leaves the decision to the profile.
    ''' </summary>
    Public AuftragSchließen As String
    Public Bearbeiter As String
    Public Lieferart As String
    Public Lieferdatum As Date
End Structure
