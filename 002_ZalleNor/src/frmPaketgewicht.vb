''' <summary>
''' Asks the weight of one parcel of an order. The carrier classes read Gewicht after OK and send
''' nothing of the batch after Abbrechen. OK only takes a number above 0; "." and "," both serve as
''' the decimal mark.
''' </summary>
Public Class frmPaketgewicht

    Public Property Gewicht As Double

    ''' <param name="Empfänger">name, postcode and town of the consignee, shown with the order</param>
    ''' <param name="Paket">number of this parcel, shown as "Paket Paket von Paketmenge"</param>
    ''' <param name="Vorgabe">weight filled in when above 0</param>
    Public Sub New(AuftragsNr As String, Empfänger As String, Paket As String, Paketmenge As String, Vorgabe As Double)
        InitializeComponent()
        lblAuftrag.Text = "Auftrag " & AuftragsNr & vbNewLine & Empfänger
        lblPaket.Text = "Paket " & Paket & " von " & Paketmenge
        If Vorgabe > 0 Then txtGewicht.Text = Vorgabe.ToString
    End Sub

    Private Sub txtGewicht_TextChanged(sender As Object, e As EventArgs) Handles txtGewicht.TextChanged
        Dim wert As Double
        Dim eingabe As String = txtGewicht.Text.Replace(",", ".").Replace(".", Globalization.NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
        OK_Button.Enabled = Double.TryParse(eingabe, Globalization.NumberStyles.Float, Nothing, wert) AndAlso wert > 0
        If OK_Button.Enabled Then Gewicht = wert
    End Sub

End Class
