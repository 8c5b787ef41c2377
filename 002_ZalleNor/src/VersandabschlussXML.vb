''' <summary>
''' The day's closing list of one carrier (frmVersand's Versandabschluss), written with
''' XmlSerializer: element names are the field names.
''' </summary>
Public Class VersandabschlussXML

    Public Versandliste As Liste

    Public Structure Liste
        Public Datum As String
        Public Parcelcount As Integer
        Public Parcellist As Parcel()
    End Structure

    Public Structure Parcel
        Public PosNo As Integer
        Public AuftragsNo As String
        Public ParcelNo As String
        Public Versandart As String
        Public Empf As String
        Public Str As String
        Public PLZ As String
        Public Ort As String
        Public Land As String
    End Structure

End Class
