' Decides whether an order should get a ZUGFeRD electronic invoice, based on the customer row and
' the export mode of the selected profile, and builds a text list of batch numbers for an order
' position. ZugferdChk reads the customer through lc and the shared selectedProfile.
' GetChargenliste also queries through lc and returns text ready to append.
Imports Newtonsoft.Json
Imports System.Data
Imports System.Data.SqlTypes
Imports Sap.Data.SQLAnywhere
Imports s2industries.ZUGFeRD
Imports HelperLib.VB.myExtensions
Imports System.Xml.XPath

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Funktionen"
    ''' <summary>
    ''' Only an invoice order (Rechnung) with a found customer and Zugferd enabled in the profile
    ''' can return True; every other path returns False.
    ''' </summary>
    Private Function ZugferdChk(AuftragsNr As String, AuftragsKennung As IPluginLP.Ordertype) As Boolean
        If AuftragsKennung = IPluginLP.Ordertype.Rechnung Then

            ' The customer is found via the order with AuftragsKennung 3, and single quotes are
            ' doubled so the order number stays inside the SQL literal; a Nothing row gives False.
            Dim dtKunde As DataRow = lc.GetRow("SELECT * FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' AND AuftragsKennung = 3)")

            If Not dtKunde Is Nothing Then
                If selectedProfile.Zugferd Then

                    Select Case selectedProfile.ZugferdExportversion
                        Case Profile.ZugferdExportversionen.allDE
                            ' The country is compared in lower case, so "DEU" matches, and an
                            ' empty country counts as German.
                            Select Case dtKunde("Anschrift_Land").ToString.ToLower
                                Case "de", "deu", "deutschland", "germany", ""
                                    ' In allDE mode, a German address with a company name always
                                    ' qualifies; without a company, only fUseElectronicInvoice = 1
                                    ' does.
                                    If String.IsNullOrEmpty(dtKunde("Anschrift_Firma").ToString) Then
                                        If dtKunde("fUseElectronicInvoice") = 1 Then
                                            Return True
                                        Else
                                            Return False
                                        End If
                                    Else
                                        Return True
                                    End If
                                Case Else
                                    Return False
                            End Select
                        Case Profile.ZugferdExportversionen.Kundenstatus
                            ' Kundenstatus ignores country and company, so only the customer flag
                            ' decides.
                            If dtKunde("fUseElectronicInvoice") = 1 Then
                                Return True
                            Else
                                Return False
                            End If
                        Case Profile.ZugferdExportversionen.Firma_gefüllt
                            Select Case dtKunde("Anschrift_Land").ToString.ToLower
                                Case "de", "deu", "deutschland", "germany", ""
                                    ' Firma_gefüllt requires a German address with a non-empty
                                    ' company and never consults the flag.
                                    If String.IsNullOrEmpty(dtKunde("Anschrift_Firma").ToString) Then
                                        Return False
                                    Else
                                        Return True
                                    End If
                                Case Else
                                    Return False
                            End Select
                        ' An unrecognised export mode yields False.
                        Case Else
                            Return False
                    End Select
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each row becomes a line such as "Chargennummer: A1, Menge: 2", and the lines are joined with
    ''' CRLF after a leading CRLF; no rows give "", so appending the result adds nothing.
    ''' </summary>
    Private Function GetChargenliste(LNr As Integer) As String
        Dim dt As DataTable = lc.GetTable("SELECT string('Chargennummer: ', s.szSerienNr,', Menge: ', p.dftMenge) AS ch FROM FK_SerNrAuftPos p, FK_SerienNr s WHERE p.lSerienNrID = s.lID AND lAuftragsPosID = " & LNr)
        If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
            Return vbCrLf & String.Join(vbCrLf, dt.AsEnumerable().Select(Function(r) r("ch")).ToList())
        Else
            Return ""
        End If
    End Function

#End Region


End Class
