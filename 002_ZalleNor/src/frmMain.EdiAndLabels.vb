' Turns order data from the database into outbound work: EDI order lines are matched to open order
' positions, article labels are rendered and printed, a VDA sheet is filled, and UPS shipment XML
' is written. Recalculate_EDI_orders hands out each EDI quantity over open positions, oldest
' first, and returns one order per allocation. The label, VDA and UPS methods each write a file
' into the profile's AuftragsExPDFDir and then pass it to FOP, a printer or the program registered
' for it. Every method reads its settings from main.selectedProfile and queries through main.lc,
' doubling single quotes in embedded values.
Imports System.IO
Imports System.Data.SqlClient
Imports System.Collections.ObjectModel
Imports Sap.Data.SQLAnywhere
Imports RestSharp
Imports System.Linq
Imports System.Threading
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Serialization
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports System.Security
Imports System.Security.Cryptography
Imports PdfiumViewer
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Web
Imports System.Net.Http
Imports System.Xml.Serialization
Imports s2industries.ZUGFeRD
Imports ZalleNor.UPS
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Web.UI.WebControls

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "EDI"

    ''' <summary>
    ''' Changes each ediItem.Qty in place and counts it down to what could not be allocated.
    ''' Example: EDI quantity 10 and matching positions open 4 then 8 give two orders, the first
    ''' with 4 and the second with 6, and the remainder ends at 0.
    ''' </summary>
    Private Function Recalculate_EDI_orders(EDIorders As Collection) As Collection
        ' WareEmpf is appended to "szUserdefined" in the query to choose the column that holds the
        ' goods recipient.
        Dim WareEmpf As String = main.selectedProfile.WarenempfFreifeld
        Dim MengeFil As String = main.selectedProfile.MengeFilialeFreifeld
        Dim o As IPluginLP.order
        Dim item As IPluginLP.item
        Dim sSQL As String
        ' qty keeps the original EDI quantity for the log lines, because ediItem.Qty is reduced
        ' below.
        Dim qty As Double 'gesamtanzahl
        Dim qty2 As Double = 0 'restmenge
        Dim Orders As New Collection

        ' If EDIorders is Nothing, an empty collection is returned.
        If Not EDIorders Is Nothing Then
            For Each ediorder As EDI.EDIOrder In EDIorders
                qty2 = 0
                For Each ediItem As EDI.EDIItem In ediorder.Items
                    ' The query finds undelivered positions with AuftragsKennung = 1 whose article
                    ' barcode equals the EAN, whose Anschrift_Zusatz equals the invoice recipient
                    ' and whose user-defined field equals the goods recipient. It sorts them by
                    ' entry date and then by order number, so older orders are served first.
                    qty = ediItem.Qty
                    'nach Lieferadresse und gesuchtem EAN und lagernden Artikeln suchen
                    sSQL = "SELECT * FROM FK_Auftrag a, FK_AuftragPos p, FK_Artikel i WHERE i.SheetNr = p.lArtikelID AND i.szHauptbarcode = '" & Replace(ediItem.EAN, "'", "''") & "' AND a.AuftragsKennung = p.AuftragsKennung AND a.AuftragsNr = p.AuftragsNr AND a.AuftragsKennung = 1 AND a.bStatus_geliefert = 0 AND a.Anschrift_Zusatz = '" & Replace(ediorder.Renchnungsempf, "'", "''") & "' AND a.szUserdefined" & WareEmpf & " = '" & Replace(ediorder.Warenempf, "'", "''") & "' ORDER BY a.Datum_erfassung ASC, a.AuftragsNr ASC"

                    Dim artikeltable As DataTable = main.lc.GetTable(sSQL)
                    If main.selectedProfile.Specialcode.Contains("1007") Then
                        'Restmenge
                        For Each rowA As DataRow In artikeltable.Rows
                            qty2 += rowA("Artikel_Menge") - rowA("Saldo_Menge_geliefert")
                        Next

                        qty2 -= ediItem.Qty

                        For Each rowA As DataRow In artikeltable.Rows

                        Next

                    End If

                    For Each row As DataRow In artikeltable.Rows
                        'offene AB finden
                        o = New IPluginLP.order
                        ' Each allocation becomes its own order with a single item, so one EDI
                        ' item can produce several orders.
                        o.AuftragsKey = row("AuftragsNr")
                        o.Items = New Collection

                        item = New IPluginLP.item
                        item.itemKey = ediItem.EAN

                        'wenn offene Menge kleiner als EDI Menge nur die offene Menge aufnehmen
                        If (Math.Round(row("Artikel_Menge") - row("Saldo_Menge_geliefert"), 4) >= ediItem.Qty) Then
                            ' The open quantity covers the whole remainder, so the remainder is
                            ' set to 0 and the loop ends at the check below.
                            item.qty = ediItem.Qty
                            ediItem.Qty = 0
                        Else
                            ' The same rounded open quantity is used for the comparison, the
                            ' assigned quantity and the reduction, so these three values agree.
                            item.qty = Math.Round(row("Artikel_Menge") - row("Saldo_Menge_geliefert"), 4)
                            ediItem.Qty -= Math.Round(row("Artikel_Menge") - row("Saldo_Menge_geliefert"), 4)
                            ' A position with nothing open left adds no order and writes no log
                            ' line.
                            If item.qty = 0 Then
                                Continue For
                            End If
                        End If
                        o.Items.Add(item)
                        Orders.Add(o)

                        AddLog("RG: " & ediorder.Renchnungsempf & ", LS: " & ediorder.Warenempf & ", Auftrag: " & row("AuftragsNr") & ", ArtNr: " & row("ArtikelNr") & ", EAN: " & ediItem.EAN & ", Menge " & item.qty & " von " & qty & " zugewiesen",, frmMain.LogIcons.Success)

                        ' Stopping here leaves the open quantity of newer orders untouched.
                        If ediItem.Qty <= 0 Then
                            Exit For
                        End If
                    Next
                    ' When some quantity remains after all matching positions, it is only logged
                    ' and flagged through main.er. The orders already allocated are still
                    ' returned.
                    If ediItem.Qty > 0 Then
                        AddLog("RG: " & ediorder.Renchnungsempf & ", LS: " & ediorder.Warenempf & ", ArtNr: " & main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szHauptbarcode = '" & Replace(ediItem.EAN, "'", "''") & "'") & ", EAN: " & ediItem.EAN & ", Gesamtmenge: " & qty & ", offene Restmenge: " & ediItem.Qty & ", keine offene AB zur Restmenge gefunden",, frmMain.LogIcons.Error)
                        main.er = True
                    End If

                Next
            Next
        End If

        ' Orders holds only successful allocations, and a shortfall shows up only in the log and
        ' in main.er.
        Return Orders
    End Function
#End Region

    ''' <summary>
    ''' Renders one label PDF per position of the given order whose article is listed in frmPack's
    ''' grid: export XML, run FOP, print, optionally open, then archive the XML.
    ''' </summary>
    Public Sub PrintArtikeletiketten(ordertype As IPluginLP.Ordertype, AuftragsNr As String)
        Dim dateiname As String
        Dim Fullinfo As String = ""
        Dim sArtList As String = ""
        Dim proc As New Process

        ' sArtList joins the quoted article numbers, e.g. rows A1 and B2 give "'A1''B2'". The test
        ' below therefore matches whole article numbers, not parts of them.
        For Each dgvr As DataGridViewRow In frmPack.dgv.Rows
            Fullinfo &= vbNewLine
            sArtList &= "'" & dgvr.Cells("Artikel").Value & "'"
            For Each dgvc As DataGridViewCell In dgvr.Cells
                If dgvc.ColumnIndex = 0 Or dgvc.ColumnIndex = 1 Or dgvc.ColumnIndex = 4 Or dgvc.ColumnIndex = 5 Then
                    Try
                        Fullinfo = Fullinfo & dgvc.DataGridView.Columns(dgvc.ColumnIndex).Name & ":" & String.Format("{0,13}", dgvc.Value) & " "
                    Catch ex1 As Exception

                    End Try
                End If
            Next
        Next

        'nur aktuelle Artikel mit Etikett
        Dim tb As DataTable = main.lc.GetTable("SELECT ArtikelNr FROM FK_AuftragPos WHERE AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' AND AuftragsKennung = '" & ordertype & "' ORDER BY LfdNr")
        ' i is the position's index in LfdNr order and is used both for the export and in the PDF
        ' name. If the grid holds only positions 0 and 2 of order X, the files are Etikett-X-0.pdf
        ' and Etikett-X-2.pdf.
        For i As Integer = 0 To tb.Rows.Count - 1
            If sArtList.Contains("'" & tb.Rows(i)("ArtikelNr").ToString & "'") Then
                Try
                    ' The returned XML path is the FOP input and is moved into the log folder once
                    ' the label succeeds.
                    dateiname = ExportLxXML4AuftragArtikelLabel(AuftragsNr, ordertype, 0, 0, "Etikett", i)
                    AddLog("Druckvorlage erfolgreich erstellt, Etikett " & AuftragsNr,, frmMain.LogIcons.Success)
                    proc.StartInfo.FileName = "java"
                    ' Runs fop.jar with fop.xconf from the working directory and the profile's
                    ' label XSL. The backslash replacement applies to the whole argument string.
                    proc.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl """ & main.selectedProfile.FOPEtikettenVorlage & """ -xml """ & dateiname & """ -pdf """ & main.selectedProfile.AuftragsExPDFDir & "\" & "Etikett-" & AuftragsNr & "-" & i & ".pdf""").Replace("\", Path.DirectorySeparatorChar)
                    proc.StartInfo.ErrorDialog = True
                    proc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                    ' The same Process object is started again for every label and is disposed
                    ' only after the loop.
                    proc.Start()
                    AddLog("Datei Etikett-" & AuftragsNr & "-" & i & ".pdf wird erstellt",, frmMain.LogIcons.Success)
                    ' Waits at most 30 seconds. Printing goes ahead only when FOP has ended in time
                    ' with exit code 0.
                    If Not proc.WaitForExit(30000) OrElse proc.ExitCode <> 0 Then
                        Throw New Exception("java/FOP wurde nicht rechtzeitig oder nicht erfolgreich beendet")
                    End If
                    Thread.Sleep(500)
                    ' Printing happens only when Printer2 is set, with the profile's PrintAuto
                    ' flag and one copy.
                    If Not String.IsNullOrEmpty(main.selectedProfile.Printer2) Then SendToPrinter(main.selectedProfile.AuftragsExPDFDir & "\" & "Etikett-" & AuftragsNr & "-" & i & ".pdf", main.selectedProfile.Printer2, main.selectedProfile.PrintAuto, 1)
                    Thread.Sleep(500)
                    If main.selectedProfile.DocumentAutoopen Then
                        Try
                            AddLog("öffne " & main.selectedProfile.AuftragsExPDFDir & "\" & "Etikett-" & AuftragsNr & "-" & i & ".pdf",, frmMain.LogIcons.Info)
                            Process.Start(main.selectedProfile.AuftragsExPDFDir & "\" & "Etikett-" & AuftragsNr & "-" & i & ".pdf")
                        Catch ex2 As Exception

                        End Try
                    End If
                    ' Runs only after success; when a step fails, the catch skips it and the XML
                    ' stays where it was written.
                    MoveFile(dateiname, main.selectedProfile.Logverzeichnis & "\EtikettenXML")
                Catch ex As Exception
                    ' A failure is logged for this position only, and the loop goes on with the
                    ' next one.
                    AddLog("FOP PDF Erzeugung fehlgeschlagen, Etikett" & AuftragsNr,, frmMain.LogIcons.Error)
                    AddLog(ex.Message,, frmMain.LogIcons.Error)
                End Try
            End If
        Next
        proc.Dispose()

    End Sub

    ''' <summary>
    ''' Returns True when AuftragsNr is empty or the sheet was written, and False when the template
    ''' is missing, the copy fails or ex.Open fails.
    ''' </summary>
    Public Function printVDA(AuftragsNr As String) As Boolean

        If String.IsNullOrEmpty(AuftragsNr) Then Return True

        ' The template lives in the user's application-data folder and is copied to the export
        ' folder as VDA<AuftragsNr>.xlsx.
        If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Vorlagen\VDAVorlageEtikett.xlsx") Then
            Try
                FileCopy(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Vorlagen\VDAVorlageEtikett.xlsx", main.selectedProfile.AuftragsExPDFDir & "\VDA" & AuftragsNr & ".xlsx")
            Catch ex As Exception
                AddLog(ex.Message,, frmMain.LogIcons.Error)
                AddLog("Fehler beim Erstellen der VDA Vorlage",, frmMain.LogIcons.Error)
                Return False
            End Try
        Else
            AddLog("VDA Vorlage nicht vorhanden",, frmMain.LogIcons.Error)
            Return False
        End If

        ' The copy is filled only when ex.Open accepts it; otherwise an error is logged and False
        ' is returned.
        If ex.Open(main.selectedProfile.AuftragsExPDFDir & "\VDA" & AuftragsNr & ".xlsx", False, "") Then
            Try
                ' Passes the header row with AuftragsKennung = 2 after FixRow, a position row of
                ' the same number, and the customer row found through the header's KundenNr. Any
                ' error is swallowed here.
                ex.ExportVDE(FixRow(main.lc.GetRow("SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "'")), main.lc.GetRow("SELECT * FROM FK_AuftragPos WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "'"), main.lc.GetRow("SELECT * FROM FK_Kunde WHERE KundenNr = (SELECT KundenNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "')"))
            Catch ex As Exception

            End Try
            ' The sheet is saved and closed even when the fill above failed, so the copied file
            ' remains.
            ex.Save()
            ex.Close()
            ' Opening is left to the program registered for .xlsx; without one the sheet stays saved.
            Try
                Process.Start(main.selectedProfile.AuftragsExPDFDir & "\VDA" & AuftragsNr & ".xlsx")
            Catch ex2 As Exception
            End Try
        Else
            AddLog("Fehler beim Öffnen der VDA Datei",, frmMain.LogIcons.Error)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Builds an OpenShipments object from one record with AuftragsKennung = 2, which the log text
    ''' calls a delivery note, and writes it as LS&lt;key&gt;.xml. Returns False when Auftragstyp is
    ''' unsupported or no record is found.
    ''' </summary>
    Public Function ExportUPSXml(AuftragsNrLS As String, Optional NumberOfPackages As Integer = 1) As Boolean
        Dim sSQL As String
        Dim row As DataRow

        ' Auftragstyp 0 treats the key as AuftragsNr and 1 as BestellNr; any other value exports
        ' nothing.
        Select Case main.selectedProfile.Auftragstyp
            Case 0
                sSQL = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(AuftragsNrLS, "'", "''") & "'"
            Case 1
                sSQL = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND BestellNr = '" & Replace(AuftragsNrLS, "'", "''") & "'"
            Case Else
                AddLog("diese Exportoption wird nicht unterstützt, nur Warenausgänge",, frmMain.LogIcons.Error)
                Return False
        End Select

        row = main.lc.GetRow(sSQL)
        If Not row Is Nothing Then
            row = FixRow(row)
        Else
            ' When no record matches, no file is written.
            AddLog("es existiert kein Lieferschein " & order.AuftragsKey,, frmMain.LogIcons.Error)
            Return False
        End If

        Dim shipments As New OpenShipments

        For Each StrParameter As String In Split(row("Anschrift_Strasse") & row("Anschrift_HausNr"))
            If String.IsNullOrEmpty(shipments.OpenShipment.im.AddressLine1) Then shipments.OpenShipment.im.AddressLine1 = ""
            If shipments.OpenShipment.im.AddressLine1.Length + StrParameter.Length < 35 Then
                shipments.OpenShipment.im.AddressLine1 &= " " & StrParameter
            Else
                If String.IsNullOrEmpty(shipments.OpenShipment.im.AddressLine2) Then shipments.OpenShipment.im.AddressLine2 = ""
                If shipments.OpenShipment.im.AddressLine2.Length + StrParameter.Length < 35 Then
                    shipments.OpenShipment.im.AddressLine2 &= " " & StrParameter
                Else
                    If String.IsNullOrEmpty(shipments.OpenShipment.im.AddressLine3) Then shipments.OpenShipment.im.AddressLine3 = ""
                    If shipments.OpenShipment.im.AddressLine3.Length + StrParameter.Length < 35 Then shipments.OpenShipment.im.AddressLine3 &= " " & StrParameter
                End If
            End If
        Next
        ' Unlike the fields below, ContactPerson is not passed through Trimstring.
        shipments.OpenShipment.im.ContactPerson = row("Anschrift_Ansprech")

        shipments.OpenShipment.im.City = Trimstring(row("Anschrift_Ort"), 30)
        ' When Anschrift_Firma is empty, first and last name are used as the company name.
        shipments.OpenShipment.im.CompanyName = Trimstring(IIf(String.IsNullOrEmpty(row("Anschrift_Firma")), row("Anschrift_Vorname") & " " & row("Anschrift_Name"), row("Anschrift_Firma")), 35)
        shipments.OpenShipment.im.CountryCode = Trimstring(row("Anschrift_Land"), 2)
        shipments.OpenShipment.im.EmailAddress1 = Trimstring(row("Anschrift_Email"), 50)
        shipments.OpenShipment.im.PostalCode = Trimstring(row("Anschrift_Plz"), 9)
        shipments.OpenShipment.im.Phone = Trimstring(row("Anschrift_Tel1"), 15)

        shipments.OpenShipment.Shipment.ServiceLevel = GetServicelevel(row)

        shipments.OpenShipment.Shipment.NumberOfPackages = NumberOfPackages
        ' Uses the record's own AuftragsNr, so with Auftragstyp 1 it still sums that note's
        ' positions. Example: 2 × 1.5 kg plus 1 × 4 kg gives 7.
        shipments.OpenShipment.Shipment.ShipmentActualWeight = main.lc.GetValue("SELECT SUM (Artikel_kg_Einheit * Artikel_Menge) FROM FK_AuftragPos WHERE AuftragsKennung = 2 AND AuftragsNr = '" & Replace(row("AuftragsNr"), "'", "''") & "'")

        ' The collection date is always the day of export.
        shipments.OpenShipment.Shipment.CollectionDate = Now.ToString("yyyy-MM-dd")

        shipments.OpenShipment.Shipment.DescriptionOfGoods = main.selectedProfile.UPSDescriptionOfGoods

        shipments.OpenShipment.Shipment.QuantumViewNotifyDetails.QuantumViewNotify.NotificationEMailAddress = Trimstring(row("Anschrift_Email"), 50)
        shipments.OpenShipment.Shipment.QuantumViewNotifyDetails.QuantumViewNotify.NotificationRequest = "1"
        If Not String.IsNullOrEmpty(main.selectedProfile.UPSShipperCompanyName) Then shipments.OpenShipment.Shipment.QuantumViewNotifyDetails.ShipperCompanyName = Trimstring(main.selectedProfile.UPSShipperCompanyName, 35)
        shipments.OpenShipment.Shipment.QuantumViewNotifyDetails.SubjectLineOptions = "0"
        If Not String.IsNullOrEmpty(main.selectedProfile.UPSNotificationMessage) Then shipments.OpenShipment.Shipment.QuantumViewNotifyDetails.NotificationMessage = Trimstring(main.selectedProfile.UPSNotificationMessage, 150)

        ' The file name uses the key as passed in, so with Auftragstyp 1 it carries the BestellNr.
        ' The plain "<OpenShipment>" tag and a tag with empty ShipmentOption and ProcessStatus
        ' attributes are handed to the serializer together.
        Serializer.SerializeProfile(shipments, main.selectedProfile.AuftragsExPDFDir & "\" & "LS" & AuftragsNrLS & ".xml", GetType(OpenShipments), "x-schema:OpenShipments.xdr", "<OpenShipment>", "<OpenShipment ShipmentOption=""" & """ ProcessStatus=""" & """>")

        ' Errors from serialization are not caught here and reach the caller.
        Return True

    End Function

    ''' <summary>
    ''' defekte Xml Zeichen entfernen
    ''' </summary>
    Public Function FixRow4xsl(row As DataRow) As DataRow
        ' The same row object is changed in place and returned; Nothing is returned unchanged.
        If row IsNot Nothing Then
            ' Date and numeric columns are left unchanged. Other non-null values are converted to
            ' text with CRLF replaced by the character reference &#x85;, so line breaks survive
            ' the XSL transformation. Lone LF characters are not replaced.
            For i As Integer = 0 To row.ItemArray.Count - 1
                If Not IsDBNull(row.Item(i)) Then
                    ' The type name loses its prefix, e.g. "System.Int32" becomes "Int32". Types
                    ' outside the list, such as Boolean or String, fall to Case Else.
                    Select Case row.Table.Columns(i).DataType.ToString.Replace("System.", "")
                        Case "DateTime", "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte"
                        Case Else
                            Try
                                ' A value that cannot be written back is left unchanged, because
                                ' the error is swallowed.
                                row.Item(i) = row.Item(i).ToString.Replace(vbNewLine, "&#x85;")
                            Catch ex As Exception

                            End Try

                    End Select
                End If
            Next
        End If

        Return row
    End Function

End Class
