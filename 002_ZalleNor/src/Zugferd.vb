' Builds a ZUGFeRD invoice for one order with the s2industries.ZUGFeRD library and saves it as CII
' XML. CreateInvoice reads the invoice number and date from the order row; parties, references,
' totals, charges and payment terms are fixed values in the code.
Imports s2industries.ZUGFeRD
Imports System.IO
Public Class Zugferd
    Function CreateInvoice(ByVal AuftragsNr As String) As String
        ' Single quotes in the order number are doubled so the value stays inside the SQL string
        ' literal, and only rows with AuftragsKennung 3 qualify.
        Dim row As DataRow = main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' AND AuftragsKennung = 3")
        ' A missing order raises ArgumentException naming the parameter instead of returning an
        ' invoice.
        If row Is Nothing Then Throw New ArgumentException("Auftrag nicht gefunden: " & AuftragsNr, "AuftragsNr")
        Dim InvoiceDescriptor As InvoiceDescriptor = InvoiceDescriptor.CreateInvoice(row("AuftragsNr"), CDate(row("Datum_erfassung")), CurrencyCodes.EUR, "")
        InvoiceDescriptor.Name = "WARENRECHNUNG"
        InvoiceDescriptor.ReferenceOrderNo = "AB-312"
        InvoiceDescriptor.AddNote("Rechnung gemäß Bestellung Nr. 2013-471331 vom 01.03.2013.", SubjectCodes.Unknown, ContentCodes.Unknown)
        InvoiceDescriptor.AddNote("Es bestehen Rabatt- und Bonusvereinbarungen.", SubjectCodes.REG, ContentCodes.Unknown)
        InvoiceDescriptor.SetBuyer("Kunden Mitte AG", "69876", "Frankfurt", "Kundenstraße 15", CountryCodes.DE, "88", New GlobalID(GlobalIDSchemeIdentifiers.GLN, "4000001123452"), "", Nothing, Nothing, Nothing)
        InvoiceDescriptor.AddBuyerTaxRegistration("DE234567890", TaxRegistrationSchemeID.VA)
        InvoiceDescriptor.SetBuyerContact("Hans Muster", "", "", "", "")
        InvoiceDescriptor.SetSeller("Lieferant GmbH", "80333", "München", "Lieferantenstraße 20", CountryCodes.DE, "88", New GlobalID(GlobalIDSchemeIdentifiers.GLN, "4000001123452"), Nothing, Nothing, Nothing, Nothing)
        InvoiceDescriptor.AddSellerTaxRegistration("201/113/40209", TaxRegistrationSchemeID.FC)
        InvoiceDescriptor.AddSellerTaxRegistration("DE123456789", TaxRegistrationSchemeID.VA)
        InvoiceDescriptor.SetBuyerOrderReferenceDocument("2013-471331", New Date(2013, 3, 1))
        InvoiceDescriptor.SetDeliveryNoteReferenceDocument("2013-51111", New Date(2013, 6, 3))
        InvoiceDescriptor.ActualDeliveryDate = New Date(2013, 6, 3)
        ' The amounts are consistent: 202.76 + 5.80 - 14.73 = 193.83 tax basis, plus 21.31 tax =
        ' 215.14 grand total, minus 50.00 prepaid = 165.14 due.
        InvoiceDescriptor.SetTotals(202.76D, 5.8D, 14.73D, 193.83D, 21.31D, 215.14D, 50D, 165.14D, Nothing)
        ' The 5.80 shipping charge here matches the charge total passed to SetTotals and is taxed
        ' at 7 percent under category S.
        InvoiceDescriptor.AddLogisticsServiceCharge(5.8D, "Versandkosten", TaxTypes.VAT, TaxCategoryCodes.S, 7D)

        InvoiceDescriptor.AddTradePaymentTerms("Zahlbar innerhalb 30 Tagen netto bis 04.04.2018", New Date(2018, 4, 4))
        ' The discount term grants 3 percent if payment is made within 10 days.
        InvoiceDescriptor.AddTradePaymentTerms("3% Skonto innerhalb 10 Tagen bis 15.03.2018", New Date(2018, 3, 15), PaymentTermsType.Skonto, 10, 3D)

        ' "a.xml" is relative to the current working directory and is overwritten on each call;
        ' Using disposes the stream even if Save throws.
        Using fs As New FileStream("a.xml", FileMode.Create, FileAccess.Write)

        ' Writes version 2.3 in the Comfort profile using the CII syntax.
        InvoiceDescriptor.Save(fs, ZUGFeRDVersion.Version23, s2industries.ZUGFeRD.Profile.Comfort, ZUGFeRDFormats.CII)

        fs.Flush()
        fs.Close()
        End Using

    End Function
End Class
