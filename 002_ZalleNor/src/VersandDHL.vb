' Sends orders to the DHL shipment web service. Grid rows are copied into a DataTable and checked
' by the service. Each package is then turned into its own shipment order and submitted. Every
' label PDF that comes back is downloaded into a per-year folder, recorded on the order, counted
' and optionally printed. All calls share the GVAPI client, whose endpoint, credentials and
' authentication are set from selectedProfile by Shipment(DataTable) or TestConnection, and every
' request carries the cached Version. Creation runs only after validation passes or the user
' accepts unverified addresses. Progress and errors leave through the AddVersandlog event, and
' service faults and confirmations use message boxes.
Imports System.Data.SqlClient
Imports System.Net
Imports LexCom
Imports ZalleNor.de.dhl

Public Class VersandDHL
    ''' <summary>
    ''' Used after each saved label to attach the PDF path and shipment number to the order through
    ''' AuftragNotizKontakt. It is declared WithEvents so Handles clauses can bind to its events.
    ''' </summary>
    Public WithEvents lw As New Lexware
    ''' <summary>
    ''' All progress, warning and error reporting of this class goes through this event, tagged with
    ''' a frmMain.LogIcons value; whoever handles it decides how the text is shown.
    ''' </summary>
    Event AddVersandlog(text As String, icon As frmMain.LogIcons)
    ''' <summary>
    ''' The single web service client shared by validation, creation and TestConnection. Its Url,
    ''' Credentials and Authentification are reassigned before each run, so settings from the last
    ''' run stay on it until the next one.
    ''' </summary>
    Private GVAPI As New de.dhl.cig.GVAPI_2_0_de()

    ''' <summary>
    ''' Cache for the interface version sent with every request; it stays empty until the Version
    ''' property or TestConnection fills it.
    ''' </summary>
    Private _version As New de.dhl.cig.Version
    ''' <summary>
    ''' Fetches the version lazily on first use and returns the cached object afterwards. Because
    ''' validateShipment and createShipmentOrder both read it, the first request of a run may be
    ''' preceded by one extra getVersion call.
    ''' </summary>
    Private ReadOnly Property Version As de.dhl.cig.Version
        Get
            ' An unset build is the only trigger for a fetch, so once any value is stored, whether
            ' real or fallback, no further getVersion call is made through this property.
            If _version.build Is Nothing Then
                Try
                    ' The current (empty) _version object is passed as the request argument, and
                    ' the Version part of the reply replaces it.
                    _version = GVAPI.getVersion(_version).Version
                Catch ex As Exception
                    ' Fallback: Default-Werte setzen, falls Abruf fehlschlägt
                    _version.majorRelease = "3"
                    _version.minorRelease = "0"
                    ' Setting build here also stops later calls from retrying the fetch, so
                    ' requests go out as version 3.0.0 for the rest of this instance's life.
                    _version.build = "0"
                End Try
            End If
            Return _version
        End Get
    End Property

    ''' <summary>
    ''' Runs one full label job for a prepared table: configure the client, validate all rows in one
    ''' request, then create shipments. The result is True on every path shown here, so a caller
    ''' learns about failures only from the log events.
    ''' </summary>
    Public Function Shipment(orders As DataTable) As Boolean

        ' The sandbox switches the endpoint to the URL from settings. The live branch only swaps
        ' credentials and keeps whatever Url the client already holds.
        If (selectedProfile.v_DHL_Sandbox = True) Then
            GVAPI.Url = My.Settings.DHL_SandboxUrl
            GVAPI.Credentials = New NetworkCredential("<DHL_SANDBOX_USER>", "<DHL_SANDBOX_PASSWORD>")
        Else
            GVAPI.Credentials = New System.Net.NetworkCredential("<DHL_APP_ID>", "<DHL_APP_TOKEN>")
        End If


        ' The profile's user and signature go into the Authentification header object, created
        ' anew for each run.
        GVAPI.Authentification = New de.dhl.cig.AuthentificationType
        GVAPI.Authentification.user = selectedProfile.v_DHL_User
        GVAPI.Authentification.signature = selectedProfile.v_DHL_Pass

        RaiseEvent AddVersandlog("Starte Validierung der Daten...", frmMain.LogIcons.Info)

        ' Only the wording differs: singular text for exactly one row, plural for zero or more
        ' than one.
        If orders.Rows.Count = 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftrag wird geprüft", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge werden geprüft", frmMain.LogIcons.Info)
        End If

        ' With an empty table nothing is sent to the service; only an info line is logged.
        If orders.Rows.Count > 0 Then
            ' validate Orders
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
            ' Shipments are created only if validation returns True. On False, validateShipment
            ' has already logged the reasons, and this method still returns True.
            If validateShipment(orders) Then
                RaiseEvent AddVersandlog("Auftragsdaten erfolgreich geprüft...", frmMain.LogIcons.Success)

                'Creating Shipment
                RaiseEvent AddVersandlog("Labels werden angefordert...", frmMain.LogIcons.Info)
                ' With this profile combination, every package becomes its own single-row request,
                ' so ShipmentOrders asks for each package's weight separately. For example, a row
                ' with Paketmenge 3 leads to three createShipmentOrder calls of one package each.
                If (selectedProfile.Specialcode.Contains("AAAA") And selectedProfile.v_Gewicht_proPaket = True And selectedProfile.v_Gewicht_PaketAAAA = True) Then
                    For zeile As Integer = 0 To orders.Rows.Count - 1
                        Dim paketanzahl As Integer = CInt(orders.Rows(zeile)("Paketmenge"))
                        ' The row is set to 1 before copying, so every imported copy describes a
                        ' single package. The original row also keeps the value 1 afterwards.
                        orders.Rows(zeile)("Paketmenge") = 1
                        For i As Integer = 1 To paketanzahl
                            Dim newSingleOrder As New DataTable
                            ' Clone copies only the columns; ImportRow then adds the single row
                            ' with its values.
                            newSingleOrder = orders.Clone()
                            newSingleOrder.ImportRow(orders.Rows(zeile))

                            ' Each package gets its own request and its own success or error line
                            ' in the log.
                            If createShipmentOrder(newSingleOrder) Then
                                RaiseEvent AddVersandlog("Labels wurden erfolgreich übertragen", frmMain.LogIcons.Success)
                            Else
                                RaiseEvent AddVersandlog("Labels nicht erfolgreich generiert", frmMain.LogIcons.Error)
                            End If
                        Next
                    Next
                Else
                    ' Without the split, every row and package goes to the service in one request.
                    If createShipmentOrder(orders) Then
                        RaiseEvent AddVersandlog("Labels wurden erfolgreich übertragen", frmMain.LogIcons.Success)
                    Else
                        RaiseEvent AddVersandlog("Labels nicht erfolgreich generiert", frmMain.LogIcons.Error)
                    End If
                End If

            End If
        Else
            RaiseEvent AddVersandlog("es wurden keine Aufträge ausgewählt", frmMain.LogIcons.Info)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Entry point from the order grid. It copies the rows marked for a label and having a
    ''' Versandtyp that starts with "DHLAPI" into a DataTable, enforces the 30-package limit and
    ''' hands the table to the DataTable overload.
    ''' </summary>
    Public Function Shipment(orders As DataGridViewRowCollection) As Boolean
        ' Columns are added by name only, so every column of this table has the default String
        ' type until FixTable returns its result.
        Dim table As New DataTable()
        Dim etikettenChk As Boolean = False
        Dim _paketmenge As Integer = 0
        Try
            ' Column names come from the grid owning the first row; an empty row collection makes
            ' orders(0) throw, which ends up here as an error and False.
            For Each column As DataGridViewColumn In orders(0).DataGridView.Columns
                table.Columns.Add(column.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", frmMain.LogIcons.Error)
            Return False
        End Try
        For i As Integer = 0 To orders.Count - 1
            ' A row is exported only if its Etikett cell is True and its Versandtyp text starts
            ' with "DHLAPI".
            If orders(i).Cells("Etikett").Value = True AndAlso Not orders(i).Cells("Versandtyp").Value Is Nothing AndAlso orders(i).Cells("Versandtyp").Value.ToString.StartsWith("DHLAPI") Then
                etikettenChk = True
                table.Rows.Add()
                ' Packages are summed across all selected rows, and the whole run stops before any
                ' request once the total passes 30. For example, 20 plus 12 gives 32, so nothing
                ' is sent and False is returned.
                _paketmenge += orders(i).Cells("Paketmenge").Value
                If _paketmenge > 30 Then
                    RaiseEvent AddVersandlog("die maximale Anzahl von 30 Versandlabelanfragen für einen Übertrag an DHL ist erreicht, bitte kürzen Sie die Auswahl in der Tabelle", frmMain.LogIcons.Error)
                    Return False
                End If
                ' Cells are copied by column position into the same-named column. A cell that
                ' fails is logged and left empty, and the row is still exported.
                For index As Integer = 0 To orders(i).DataGridView.Columns.Count - 1
                    Try
                        table.Rows(table.Rows.Count - 1)(orders(i).DataGridView.Columns(index).Name) = orders(i).Cells(index).Value
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", frmMain.LogIcons.Error)
                    End Try
                Next
            ElseIf Not orders(i).Cells("Versandtyp").Value Is Nothing AndAlso orders(i).Cells("Versandtyp").Value.ToString.StartsWith("DHLAPI") Then
                ' A DHLAPI row without the Etikett mark only sets etikettenChk and is not
                ' exported.
                etikettenChk = True
            End If
        Next
        Try
            If table.Rows.Count > 0 Then
                ' FixTable receives the string-typed table and its result replaces it. Any
                ' exception from there or from the whole shipment run is logged here and turns
                ' into False.
                table = FixTable(table)
                Return Shipment(table)
            ElseIf etikettenChk Then
                ' When no row was exported, the result is True in both remaining branches.
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ",DHL Verarbeitung", frmMain.LogIcons.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sends all rows in one validation request and turns the reply into a single yes or no.
    ''' Per-order problems are logged, and the user may override them through a confirmation dialog.
    ''' </summary>
    Private Function validateShipment(orders As DataTable) As Boolean
        Dim validateShipmentOrderRequest As New de.dhl.cig.ValidateShipmentOrderRequest()
        Dim validateShipmentResponse As New de.dhl.cig.ValidateShipmentResponse()
        ' Reading Version may trigger the one-time getVersion call before the request is sent.
        validateShipmentOrderRequest.Version = Version

        ' Field-level build errors are logged inside ValidateShipmentOrders; the request is sent
        ' anyway with whatever fields could be filled.
        validateShipmentOrderRequest.ShipmentOrder = ValidateShipmentOrders(orders)
        Dim result As Boolean = True
        Try
            ' A fault during the call itself is shown in a message box, not in the log, and ends
            ' validation with False.
            validateShipmentResponse = GVAPI.validateShipment(validateShipmentOrderRequest)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Return False
        End Try
        Try
            'fehlermeldungen auswerten
            If Not validateShipmentResponse.ValidationState Is Nothing Then
                ' Each ValidationState entry belongs to one order and is identified in the log by
                ' its sequenceNumber.
                For Each item In validateShipmentResponse.ValidationState
                    ' A positive statusCode marks a rejected order, so its messages go out as
                    ' errors and the result becomes False.
                    If item.Status.statusCode > 0 Then
                        For Each msg In item.Status.statusMessage
                            RaiseEvent AddVersandlog("Auftrag " & item.sequenceNumber & ": " & msg, frmMain.LogIcons.Error)
                        Next
                        result = False
                    Else
                        For Each msg In item.Status.statusMessage
                            RaiseEvent AddVersandlog("Auftrag " & item.sequenceNumber & ": " & msg, frmMain.LogIcons.Exclamation)
                        Next
                        ' Even with status code 0, any statusText other than "ok" counts as a
                        ' failure, while its messages are logged only as warnings.
                        If Not item.Status.statusText = "ok" Then
                            result = False
                        End If
                    End If
                    ' result is not reset for each item. A "No" ends the loop with result False,
                    ' and a "Yes" sets result back to True for the rest of the loop.
                    If result = False Then
                        ' The dialog defaults to No through Button2. For example, with entries A
                        ' (error) and B (ok), answering Yes at A makes the result True and B keeps
                        ' it True. Answering No leaves it False and skips the remaining entries.
                        If MessageBox.Show("Mindestens ein Auftrag ist nicht leitcodierbar. Das bedeutet, dass die Anschrift von DHL nicht verifiziert werden konnte. Bitte prüfen Sie, ob die Anschrift korrekt ist." & vbCrLf & "Wollen Sie dennoch übertragen?", "Bestätigung erforderlich", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                            result = True
                        Else
                            Exit For
                        End If
                    End If
                Next
            ElseIf Not validateShipmentResponse.Status Is Nothing Then
                ' Without per-order states, only the overall status is read; every listed message
                ' or a non-empty statusText means failure.
                If Not validateShipmentResponse.Status.statusMessage Is Nothing Then
                    For Each item In validateShipmentResponse.Status.statusMessage
                        RaiseEvent AddVersandlog(item, frmMain.LogIcons.Error)
                        result = False
                    Next
                ElseIf Not String.IsNullOrEmpty(validateShipmentResponse.Status.statusText) Then
                    RaiseEvent AddVersandlog(validateShipmentResponse.Status.statusText, frmMain.LogIcons.Error)
                    result = False
                End If
            Else
                ' A reply with neither per-order states nor an overall status is treated as
                ' failure.
                result = False
            End If
        Catch ex As Exception
            ' Any exception while reading the reply, for example a missing Status on an entry, is
            ' logged and yields False.
            RaiseEvent AddVersandlog("Validation Error" & ex.Message, frmMain.LogIcons.Error)
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Builds the validation payload with one entry per row, not per package. Each field is filled
    ''' inside its own Try, so a bad column logs one line and leaves only that field empty.
    ''' </summary>
    Private Function ValidateShipmentOrders(orders As DataTable) As de.dhl.cig.ValidateShipmentOrderType()
        ' The array holds exactly one slot per row; an empty table gives a zero-length array.
        Dim orderTypes(orders.Rows.Count - 1) As de.dhl.cig.ValidateShipmentOrderType

        For i As Integer = 0 To orders.Rows.Count - 1
            If Versandart.GetProdukt(orders.Rows(i)("Versandtyp")) = "V62KP" Then
                'Paketshopauswahl Stuff
            End If

            RaiseEvent AddVersandlog(i + 1 & " von " & orders.Rows.Count & " Aufträgen werden eingelesen", frmMain.LogIcons.Info)

            orderTypes(i) = New de.dhl.cig.ValidateShipmentOrderType
            orderTypes(i).PrintOnlyIfCodeable = New de.dhl.cig.Serviceconfiguration With {.active = Nothing}
            ' Validation always sends Item0 here, whereas ShipmentOrders picks the value from
            ' v_DHLLeitcode.
            orderTypes(i).PrintOnlyIfCodeable.active = de.dhl.cig.ServiceconfigurationActive.Item0

            Try
                ' The order number is cut to 30 characters by Versandart.Trimlength and becomes
                ' the sequenceNumber that the reply's ValidationState entries carry.
                orderTypes(i).sequenceNumber = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 30)
            Catch ex As Exception
                RaiseEvent AddVersandlog("Auftragsnummer Exportfehler", frmMain.LogIcons.Error)
            End Try

            orderTypes(i).Shipment = New de.dhl.cig.ValidateShipmentOrderTypeShipment
            orderTypes(i).Shipment.Receiver = New de.dhl.cig.ReceiverType
            Try
                ' Receiver and Shipper build the address objects; if one throws, the empty object
                ' created just before stays in place.
                orderTypes(i).Shipment.Receiver = Receiver(orders.Rows(i))
            Catch ex As Exception
                RaiseEvent AddVersandlog("Absenderadresse Exportfehler", frmMain.LogIcons.Error)
            End Try

            orderTypes(i).Shipment.Shipper = New de.dhl.cig.ShipperType
            Try
                orderTypes(i).Shipment.Shipper = Shipper(orders.Rows(i))
            Catch ex As Exception
                RaiseEvent AddVersandlog("Empfängeradresse Exportfehler", frmMain.LogIcons.Error)
            End Try

            orderTypes(i).Shipment.ShipmentDetails = New de.dhl.cig.ShipmentDetailsTypeType
            ' Account number and product code are both derived from the row's Versandtyp through
            ' Versandart.
            orderTypes(i).Shipment.ShipmentDetails.accountNumber = Versandart.GetKey(orders.Rows(i)("Versandtyp"))
            Try
                orderTypes(i).Shipment.ShipmentDetails.product = Versandart.GetProdukt(orders.Rows(i)("Versandtyp"))
            Catch ex As Exception
                RaiseEvent AddVersandlog("Versandtyp Exportfehler", frmMain.LogIcons.Error)
            End Try
            orderTypes(i).Shipment.ShipmentDetails.Service = New de.dhl.cig.ShipmentService
            'Sperrgut
            If selectedProfile.GetDHLSperrgut(orders.Rows(i)("Konditionen_Lieferart")) Then
                ' Bulky goods, premium and cash on delivery are each switched on by the profile
                ' for the row's Konditionen_Lieferart, the same way ShipmentOrders does it.
                orderTypes(i).Shipment.ShipmentDetails.Service.BulkyGoods = New de.dhl.cig.Serviceconfiguration()
                orderTypes(i).Shipment.ShipmentDetails.Service.BulkyGoods.active = de.dhl.cig.ServiceconfigurationActive.Item1
            End If
            'Premium
            If selectedProfile.GetDHLPremium(orders.Rows(i)("Konditionen_Lieferart")) Then
                orderTypes(i).Shipment.ShipmentDetails.Service.Premium = New de.dhl.cig.Serviceconfiguration()
                orderTypes(i).Shipment.ShipmentDetails.Service.Premium.active = de.dhl.cig.ServiceconfigurationActive.Item1
            End If

            'Nachnahme
            If selectedProfile.GetDHLNachnahme(orders.Rows(i)("Konditionen_Lieferart")) Then
                orderTypes(i).Shipment.ShipmentDetails.Service.CashOnDelivery = New de.dhl.cig.ServiceconfigurationCashOnDelivery()
                orderTypes(i).Shipment.ShipmentDetails.Service.CashOnDelivery.active = de.dhl.cig.ServiceconfigurationCashOnDeliveryActive.Item1

                If selectedProfile.GetDHLNachnahmeaddfee(orders.Rows(i)("Konditionen_Lieferart")) Then
                    ' With XmlSerializer-generated types, addFee is written only when
                    ' addFeeSpecified is True, so both must be set together.
                    orderTypes(i).Shipment.ShipmentDetails.Service.CashOnDelivery.addFeeSpecified = True
                    orderTypes(i).Shipment.ShipmentDetails.Service.CashOnDelivery.addFee = de.dhl.cig.ServiceconfigurationCashOnDeliveryAddFee.Item1
                End If

                ' The collected amount is the order total plus whatever the profile's default
                ' property returns for the delivery type. For example, 49.90 and 4.00 give a
                ' codAmount of 53.90.
                orderTypes(i).Shipment.ShipmentDetails.Service.CashOnDelivery.codAmount = CDec(orders.Rows(i)("Summen_gesamt") + selectedProfile(orders.Rows(i)("Konditionen_Lieferart")))
                ' For cash on delivery, the bank data carries the profile's IBAN and account
                ' owner, with customer and order numbers as the two notes.
                orderTypes(i).Shipment.ShipmentDetails.BankData = New de.dhl.cig.BankType
                orderTypes(i).Shipment.ShipmentDetails.BankData.iban = selectedProfile.v_KontoIBAN
                orderTypes(i).Shipment.ShipmentDetails.BankData.accountOwner = selectedProfile.v_Kontoinhaber

                orderTypes(i).Shipment.ShipmentDetails.BankData.note1 = CStr(orders.Rows(i)("KundenNr"))
                orderTypes(i).Shipment.ShipmentDetails.BankData.note2 = CStr(orders.Rows(i)("AuftragsNr"))
            End If

            ' Only for this product code are an IMMEDIATE endorsement and an export document of
            ' type OTHER added.
            If Versandart.GetProdukt(orders.Rows(i)("Versandtyp")) = "V53WPAK" Then
                ' swiss Stuff
                orderTypes(i).Shipment.ExportDocument = New de.dhl.cig.ExportDocumentType
                orderTypes(i).Shipment.ShipmentDetails.Service.Endorsement = New de.dhl.cig.ServiceconfigurationEndorsement
                orderTypes(i).Shipment.ShipmentDetails.Service.Endorsement.active = de.dhl.cig.ServiceconfigurationEndorsementActive.Item1
                orderTypes(i).Shipment.ShipmentDetails.Service.Endorsement.type = de.dhl.cig.ServiceconfigurationEndorsementType.IMMEDIATE
                orderTypes(i).Shipment.ExportDocument = New de.dhl.cig.ExportDocumentType
                orderTypes(i).Shipment.ExportDocument.exportType = de.dhl.cig.ExportDocumentTypeExportType.OTHER
            End If

            If Not String.IsNullOrEmpty(orders.Rows(i)("BestellNr").ToString) Then
                ' Validation always uses the BestellNr reference, whatever v_Referenzangabe says.
                ' The text can reach 38 characters, the 8-character prefix plus 30.
                orderTypes(i).Shipment.ShipmentDetails.customerReference = "Best-Nr " & Versandart.Trimlength(CStr(orders.Rows(i)("BestellNr")), 30)
            End If

            Try
                ' The date comes from the row's delivery term, shifted by the profile's day offset
                ' and Saturday setting, as computed in GetDeliveryDate.
                orderTypes(i).Shipment.ShipmentDetails.shipmentDate = GetDeliveryDate(orders.Rows(i)("tsLieferTermin"), selectedProfile.v_DeliverydateOffset, selectedProfile.v_DeliverydateInclSaturday)
            Catch ex As Exception
                RaiseEvent AddVersandlog("Lieferdatum Exportfehler", frmMain.LogIcons.Error)
            End Try

            orderTypes(i).Shipment.ShipmentDetails.ShipmentItem = New de.dhl.cig.ShipmentItemType
            Try
                ' Validation sends a fixed 0.5 kg in both weight modes; the real per-package
                ' weights are set only in ShipmentOrders.
                If selectedProfile.v_Gewicht_proPaket = True Then
                    orderTypes(i).Shipment.ShipmentDetails.ShipmentItem.weightInKG = 0.5 / 1
                Else
                    orderTypes(i).Shipment.ShipmentDetails.ShipmentItem.weightInKG = 0.5 / 1
                End If
            Catch ex As Exception
                RaiseEvent AddVersandlog("Gewicht Exportfehler", frmMain.LogIcons.Error)
            End Try
            RaiseEvent AddVersandlog(i + 1 & " von " & orders.Rows.Count & " Aufträgen eingelesen", frmMain.LogIcons.Success)
        Next
        Return orderTypes
    End Function

    ''' <summary>
    ''' Creates labels for the given rows, then for each returned label downloads the PDF, records
    ''' it on the order, marks the order as franked, counts it and optionally prints it. It returns
    ''' False when the service reports any error.
    ''' </summary>
    Private Function createShipmentOrder(orders As DataTable) As Boolean
        Dim createShipmentOrderRequest As New de.dhl.cig.CreateShipmentOrderRequest
        Dim createShipmentOrderResponse As New de.dhl.cig.CreateShipmentOrderResponse
        Dim successPdfList() As String
        Try
            createShipmentOrderRequest.Version = Version
            createShipmentOrderRequest.ShipmentOrder = ShipmentOrders(orders)
            ' Profile values 1 to 7 select a label format string; any other value leaves
            ' labelFormat unset, so the service's default applies.
            Select Case selectedProfile.v_DHL_Labelformat
                Case 1
                    createShipmentOrderRequest.labelFormat = "A4"
                Case 2
                    createShipmentOrderRequest.labelFormat = "910-300-700"
                Case 3
                    createShipmentOrderRequest.labelFormat = "910-300-700-oZ"
                Case 4
                    createShipmentOrderRequest.labelFormat = "910-300-600"
                Case 5
                    createShipmentOrderRequest.labelFormat = "910-300-610"
                Case 6
                    createShipmentOrderRequest.labelFormat = "910-300-710"
                Case 7
                    createShipmentOrderRequest.labelFormat = "910-300-400"
            End Select
        Catch ex As Exception
            RaiseEvent AddVersandlog("shipment: " & ex.Message, frmMain.LogIcons.Error)
            Return False
        End Try

        ' ShipmentOrders returns Nothing when the user cancels a weight dialog; no request is sent
        ' then.
        If createShipmentOrderRequest.ShipmentOrder Is Nothing Then
            RaiseEvent AddVersandlog("DHL API: es wurden keine Labels erstellt", frmMain.LogIcons.Info)
            Return False
        End If
        Try
            ' A call fault is shown in a message box and ends the method before any file or order
            ' is touched.
            createShipmentOrderResponse = GVAPI.createShipmentOrder(createShipmentOrderRequest)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Fehler ShipmentOrderResponse", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        ' The function-name variable holds the running result, so one failed label makes the whole
        ' call False while later entries are still processed.
        createShipmentOrder = True
        Try
            If Not createShipmentOrderResponse.CreationState Is Nothing Then

                For Each item In createShipmentOrderResponse.CreationState
                    ' A positive statusCode marks that label as failed; its messages are logged as
                    ' errors.
                    If item.LabelData.Status.statusCode > 0 Then
                        For Each msg In item.LabelData.Status.statusMessage
                            RaiseEvent AddVersandlog("Auftrag " & item.sequenceNumber & ": " & msg, frmMain.LogIcons.Error)
                        Next
                        createShipmentOrder = False
                    Else
                        For Each msg In item.LabelData.Status.statusMessage
                            RaiseEvent AddVersandlog("Auftrag " & item.sequenceNumber & ": " & msg, frmMain.LogIcons.Success)
                        Next

                    End If
                Next
            ElseIf Not createShipmentOrderResponse.Status Is Nothing Then
                ' A reply with only an overall status is logged and returns False before any
                ' download.
                RaiseEvent AddVersandlog(createShipmentOrderResponse.Status.statusText, frmMain.LogIcons.Error)
                Return False
            End If
        Catch ex As Exception
            ' An exception while reading the reply is only logged, and processing continues with
            ' the downloads below.
            RaiseEvent AddVersandlog("Fehler Responseauswertung: " & ex.Message, frmMain.LogIcons.Error)
        End Try

        ' One slot is reserved per CreationState entry. An entry whose download fails keeps
        ' Nothing in its slot.
        ReDim successPdfList(createShipmentOrderResponse.CreationState.Count - 1)
        For i As Integer = 0 To createShipmentOrderResponse.CreationState.Count - 1
            ' The time prefix plus the sequenceNumber forms the file name, for example
            ' "143005_AB-1001 Nr 2 #57_DHL.pdf" in the year subfolder.
            Dim filename As String = Now.ToString("HHmmss") & "_"
            Dim item As de.dhl.cig.CreationState = createShipmentOrderResponse.CreationState(i)
            ' Labels go into a subfolder named after the current year and created on demand. A
            ' creation error is only logged, and the download below then fails on its own.
            If Not IO.Directory.Exists(selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then
                Try
                    IO.Directory.CreateDirectory(selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Paketmarkenverzeichnis Fehler: " & ex.Message, frmMain.LogIcons.Error)
                End Try
            End If

            Try
                ' LabelData.Item is used as the download address, with no credentials, no progress
                ' UI, a 10000 ms timeout and overwriting of an existing file.
                My.Computer.Network.DownloadFile(item.LabelData.Item, selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & item.sequenceNumber & "_DHL.pdf", Nothing, Nothing, False, 10000, True)
            Catch ex As Exception
                RaiseEvent AddVersandlog("Label für Auftrag " & item.sequenceNumber & " wurde von DHL nicht erstellt, Auftrag muss auf Fehler geprüft und das Label erneut erstellt werden", frmMain.LogIcons.Error)
                ' A failed download skips the order note, the database update and the list entry
                ' for this label only.
                Continue For
            End Try

            RaiseEvent AddVersandlog("Auftrag " & item.sequenceNumber & ": " & selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & item.sequenceNumber & "_DHL.pdf" & " gespeichert", frmMain.LogIcons.Success)
            ' The text after "#" in the sequenceNumber is the SheetNr that ShipmentOrders
            ' appended. The shipment number is taken from LabelData, or from the entry itself when
            ' that is empty.
            lw.AuftragNotizKontakt(Split(item.sequenceNumber, "#")(1), selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & item.sequenceNumber & "_DHL.pdf", IIf(String.IsNullOrEmpty(item.LabelData.shipmentNumber), item.shipmentNumber, item.LabelData.shipmentNumber), "Versand-ID DHL " & IIf(String.IsNullOrEmpty(item.LabelData.shipmentNumber), item.shipmentNumber, item.LabelData.shipmentNumber))
            If selectedProfile.v_TrackingnummerFreifeldChk Then
                If selectedProfile.v_TrackingNrmitPräfiximFF Then
                    ' The tracking number is appended to column szUserdefined(N+1), where N is
                    ' v_TrackingnummerFreifeld, so 0 selects szUserdefined1. The trailing space
                    ' separates numbers appended by later runs, and single quotes are doubled for
                    ' the SQL literal.
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & "+'DHL " & Replace(CStr(IIf(String.IsNullOrEmpty(item.LabelData.shipmentNumber), item.shipmentNumber, item.LabelData.shipmentNumber)), "'", "''") & " ' WHERE SheetNr = '" & Replace(Split(item.sequenceNumber, "#")(1), "'", "''") & "'")
                Else
                    lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & "+'" & Replace(CStr(IIf(String.IsNullOrEmpty(item.LabelData.shipmentNumber), item.shipmentNumber, item.LabelData.shipmentNumber)), "'", "''") & " ' WHERE SheetNr = '" & Replace(Split(item.sequenceNumber, "#")(1), "'", "''") & "'")
                End If
            Else
                ' Without a tracking field, the order is only marked as franked.
                lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & Replace(Split(item.sequenceNumber, "#")(1), "'", "''") & "'")
            End If

            successPdfList(i) = selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & item.sequenceNumber & "_DHL.pdf"
        Next
        ' The counted amount is the array length, which is one per CreationState entry.
        If successPdfList.Count > 0 Then
            Try
                ' Errors from the counter are ignored, so they never change the result of the
                ' label run.
                lic.SetUseCounter(LorviLia.Licenser.activitytype.FrankierteEtiketten, successPdfList.Count)
            Catch ex As Exception
            End Try
        End If


        ' Printing covers every path in successPdfList and uses the label printer from the
        ' profile.
        If selectedProfile.v_DHL_PrintLabel = True Then
            RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)

            Dim _printdata As frmMain.Printdata
            _printdata.files = successPdfList
            _printdata.Printer = selectedProfile.v_DHL_Labelprinter
            ' RunWorkerAsync throws when the worker is already busy, so no other job may be
            ' running on frmMain.BackgroundWorker1 at this point.
            frmMain.BackgroundWorker1.RunWorkerAsync(_printdata)
            ' The method waits here until the print worker finishes, checking every 100 ms and
            ' pumping window messages so the form stays responsive meanwhile.
            Do
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
            Loop While frmMain.BackgroundWorker1.IsBusy

        End If
        Return createShipmentOrder
    End Function

    ''' <summary>
    ''' Expands rows into one shipment order per package and fills receiver, shipper, services,
    ''' reference, date and weight for each. It returns Nothing if the user cancels a weight dialog.
    ''' </summary>
    Private Function ShipmentOrders(orders As DataTable) As de.dhl.cig.ShipmentOrderType()

        Dim paketmenge As Integer = 0
        Dim _counter As Integer = -1
        For i As Integer = 0 To orders.Rows.Count - 1
            ' The array size is the total of all Paketmenge values. For example, rows with 2 and 1
            ' give three orders at indexes 0, 1 and 2.
            paketmenge += orders.Rows(i)("Paketmenge")
        Next
        ' A total of 0 gives a zero-length array, and rows with Paketmenge 0 contribute no orders.
        Dim shipmentOrder(paketmenge - 1) As de.dhl.cig.ShipmentOrderType
        RaiseEvent AddVersandlog(paketmenge & " Pakete aus " & orders.Rows.Count & " Aufträgen gezählt", frmMain.LogIcons.Info)

        For zeile As Integer = 0 To orders.Rows.Count - 1
            Dim paketanzahl As Integer = orders.Rows(zeile)("Paketmenge")
            For i As Integer = 1 To paketanzahl
                ' _counter starts at -1 and runs across all rows, so each package fills the next
                ' free slot.
                _counter += 1
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(zeile)("AuftragsNr") & ", Paketnummer " & i & " wird erstellt", frmMain.LogIcons.Info)

                shipmentOrder(_counter) = New de.dhl.cig.ShipmentOrderType

                shipmentOrder(_counter).PrintOnlyIfCodeable = New de.dhl.cig.Serviceconfiguration With {.active = Nothing}
                ' Whether labels are printed only for codeable addresses follows the profile's
                ' v_DHLLeitcode switch.
                If selectedProfile.v_DHLLeitcode = True Then
                    shipmentOrder(_counter).PrintOnlyIfCodeable.active = de.dhl.cig.ServiceconfigurationActive.Item1
                Else
                    shipmentOrder(_counter).PrintOnlyIfCodeable.active = de.dhl.cig.ServiceconfigurationActive.Item0
                End If
                Dim seqSuffix As String = " Nr " & i & " #" & orders.Rows(zeile)("SheetNr").ToString
                ' The sequence number must fit into 30 characters, so the order number is cut to
                ' make room for the suffix. For example, " Nr 2 #57" has 9 characters, so up to 21
                ' characters of AuftragsNr remain. Math.Max keeps the length from going negative
                ' when the suffix alone reaches 30.
                shipmentOrder(_counter).sequenceNumber = Left(orders.Rows(zeile)("AuftragsNr").ToString, Math.Max(0, 30 - seqSuffix.Length)) & seqSuffix

                shipmentOrder(_counter).Shipment = New de.dhl.cig.ShipmentOrderTypeShipment
                shipmentOrder(_counter).Shipment.Receiver = New de.dhl.cig.ReceiverType
                shipmentOrder(_counter).Shipment.Receiver = Receiver(orders.Rows(zeile))

                shipmentOrder(_counter).Shipment.Item = New de.dhl.cig.ShipperType
                ' For a creation request, the shipper goes into Shipment.Item, not into a Shipper
                ' property as in validation.
                shipmentOrder(_counter).Shipment.Item = Shipper(orders.Rows(zeile))

                shipmentOrder(_counter).Shipment.ShipmentDetails = New de.dhl.cig.ShipmentDetailsTypeType

                ' Account number and product come from Versandtyp, the same as in the validation
                ' request, so both requests describe the same product.
                shipmentOrder(_counter).Shipment.ShipmentDetails.accountNumber = Versandart.GetKey(orders.Rows(zeile)("Versandtyp"))

                shipmentOrder(_counter).Shipment.ShipmentDetails.product = Versandart.GetProdukt(orders.Rows(zeile)("Versandtyp"))

                Dim _hasEmail As Boolean = False
                Dim orderStatusEmail As String
                ' The recipient email is read here into _hasEmail and orderStatusEmail; Receiver
                ' fills the email address of the request itself.
                If Not selectedProfile.v_chkVersandNoEmail And RegexUtilities.IsValidEmail(Versandart.Trimlength(orders.Rows(zeile)("Anschrift_Email"), 70)) Then
                    _hasEmail = True
                    orderStatusEmail = Versandart.Trimlength(orders.Rows(zeile)("Anschrift_Email"), 70)
                End If
                shipmentOrder(_counter).Shipment.ShipmentDetails.Service = New de.dhl.cig.ShipmentService
                'Sperrgut
                If selectedProfile.GetDHLSperrgut(orders.Rows(zeile)("Konditionen_Lieferart")) Then
                    ' Bulky goods, premium and cash on delivery are chosen per delivery type as in
                    ' ValidateShipmentOrders; every package of an order gets the same services.
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.BulkyGoods = New de.dhl.cig.Serviceconfiguration()
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.BulkyGoods.active = de.dhl.cig.ServiceconfigurationActive.Item1
                End If
                'Premium
                If selectedProfile.GetDHLPremium(orders.Rows(zeile)("Konditionen_Lieferart")) Then
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.Premium = New de.dhl.cig.Serviceconfiguration()
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.Premium.active = de.dhl.cig.ServiceconfigurationActive.Item1
                End If

                'Nachnahme
                If selectedProfile.GetDHLNachnahme(orders.Rows(zeile)("Konditionen_Lieferart")) Then
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.CashOnDelivery = New de.dhl.cig.ServiceconfigurationCashOnDelivery()
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.CashOnDelivery.active = de.dhl.cig.ServiceconfigurationCashOnDeliveryActive.Item1

                    If selectedProfile.GetDHLNachnahmeaddfee(orders.Rows(zeile)("Konditionen_Lieferart")) Then
                        shipmentOrder(_counter).Shipment.ShipmentDetails.Service.CashOnDelivery.addFeeSpecified = True
                        shipmentOrder(_counter).Shipment.ShipmentDetails.Service.CashOnDelivery.addFee = de.dhl.cig.ServiceconfigurationCashOnDeliveryAddFee.Item1
                    End If

                    ' Each package of an order carries the full amount. For example, an order of
                    ' 53.90 sent as two packages yields two cash-on-delivery labels of 53.90 each.
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.CashOnDelivery.codAmount = CDec(orders.Rows(zeile)("Summen_gesamt") + selectedProfile(orders.Rows(zeile)("Konditionen_Lieferart")))
                    shipmentOrder(_counter).Shipment.ShipmentDetails.BankData = New de.dhl.cig.BankType
                    shipmentOrder(_counter).Shipment.ShipmentDetails.BankData.iban = selectedProfile.v_KontoIBAN
                    shipmentOrder(_counter).Shipment.ShipmentDetails.BankData.accountOwner = selectedProfile.v_Kontoinhaber

                    shipmentOrder(_counter).Shipment.ShipmentDetails.BankData.note1 = CStr(orders.Rows(zeile)("KundenNr"))
                    shipmentOrder(_counter).Shipment.ShipmentDetails.BankData.note2 = CStr(orders.Rows(zeile)("AuftragsNr"))
                End If

                If Versandart.GetProdukt(orders.Rows(zeile)("Versandtyp")) = "V53WPAK" Then
                    ' swiss Stuff
                    shipmentOrder(_counter).Shipment.ExportDocument = New de.dhl.cig.ExportDocumentType
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.Endorsement = New de.dhl.cig.ServiceconfigurationEndorsement
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.Endorsement.active = de.dhl.cig.ServiceconfigurationEndorsementActive.Item1
                    shipmentOrder(_counter).Shipment.ShipmentDetails.Service.Endorsement.type = de.dhl.cig.ServiceconfigurationEndorsementType.IMMEDIATE
                    shipmentOrder(_counter).Shipment.ExportDocument = New de.dhl.cig.ExportDocumentType
                    shipmentOrder(_counter).Shipment.ExportDocument.exportType = de.dhl.cig.ExportDocumentTypeExportType.OTHER
                End If

                ' Values 1 and 2 use a labelled order or BestellNr reference, and values 3 to 8
                ' use AuftragsNr with szUserdefined1 to szUserdefined6. All are cut to 35
                ' characters, and any other value leaves the reference empty.
                Select Case selectedProfile.v_Referenzangabe
                    Case 1
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength("Beleg " & CStr(orders.Rows(zeile)("AuftragsNr")), 35)
                        End If
                    Case 2
                        If Not String.IsNullOrEmpty(orders.Rows(zeile)("BestellNr").ToString) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength("Best-Nr " & CStr(orders.Rows(zeile)("BestellNr")), 35)
                        End If
                    Case 3
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength(CStr(orders.Rows(zeile)("AuftragsNr")) & "/" & CStr(orders.Rows(zeile)("szUserdefined1")), 35)
                        End If
                    Case 4
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength(CStr(orders.Rows(zeile)("AuftragsNr")) & "/" & CStr(orders.Rows(zeile)("szUserdefined2")), 35)
                        End If
                    Case 5
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength(CStr(orders.Rows(zeile)("AuftragsNr")) & "/" & CStr(orders.Rows(zeile)("szUserdefined3")), 35)
                        End If
                    Case 6
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength(CStr(orders.Rows(zeile)("AuftragsNr")) & "/" & CStr(orders.Rows(zeile)("szUserdefined4")), 35)
                        End If
                    Case 7
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength(CStr(orders.Rows(zeile)("AuftragsNr")) & "/" & CStr(orders.Rows(zeile)("szUserdefined5")), 35)
                        End If
                    Case 8
                        If Not String.IsNullOrEmpty(CStr(orders.Rows(zeile)("AuftragsNr"))) Then
                            shipmentOrder(_counter).Shipment.ShipmentDetails.customerReference = Versandart.Trimlength(CStr(orders.Rows(zeile)("AuftragsNr")) & "/" & CStr(orders.Rows(zeile)("szUserdefined6")), 35)
                        End If
                End Select


                ' Every package of a row gets the same shipment date from GetDeliveryDate.
                shipmentOrder(_counter).Shipment.ShipmentDetails.shipmentDate = GetDeliveryDate(orders.Rows(zeile)("tsLieferTermin"), selectedProfile.v_DeliverydateOffset, selectedProfile.v_DeliverydateInclSaturday)

                shipmentOrder(_counter).Shipment.ShipmentDetails.ShipmentItem = New de.dhl.cig.ShipmentItemType
                If (selectedProfile.Specialcode.Contains("AAAA") And selectedProfile.v_Gewicht_proPaket = True And selectedProfile.v_Gewicht_PaketAAAA = True) Then
                    ' The dialog is given the order number, a label built from receiver name,
                    ' postal code and city, the package index and the package count.
                    Dim ANRName As String = String.Concat(shipmentOrder(_counter).Shipment.Receiver.name1, ", ", orders.Rows(zeile)("Anschrift_Plz"), ", ", orders.Rows(zeile)("Anschrift_Ort"))
                    Dim frmPaketgewicht As New frmPaketgewicht(orders.Rows(zeile)("AuftragsNr"), ANRName, i, orders.Rows(zeile)("Paketmenge"), 0)

                    If frmPaketgewicht.ShowDialog = DialogResult.OK Then
                        shipmentOrder(_counter).Shipment.ShipmentDetails.ShipmentItem.weightInKG = frmPaketgewicht.Gewicht
                    Else
                        ' Cancelling one dialog discards all packages built so far, and
                        ' createShipmentOrder then reports that no labels were created.
                        Return Nothing
                    End If
                Else
                    If selectedProfile.v_Gewicht_proPaket = True Then
                        ' In per-package mode, Gewicht is taken as each package's weight, rounded
                        ' to 4 decimals.
                        shipmentOrder(_counter).Shipment.ShipmentDetails.ShipmentItem.weightInKG = Math.Round(orders.Rows(zeile)("Gewicht") / 1, 4)

                    Else
                        ' Otherwise the order weight is split evenly. For example, 10 kg over 3
                        ' packages gives 3.3333 kg per package.
                        shipmentOrder(_counter).Shipment.ShipmentDetails.ShipmentItem.weightInKG = Math.Round(orders.Rows(zeile)("Gewicht") / orders.Rows(zeile)("Paketmenge"), 4)

                    End If
                End If

                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(zeile)("AuftragsNr") & ", Paketnummer " & i & " erfolgreich erstellt", frmMain.LogIcons.Success)

            Next
        Next


        Return shipmentOrder
    End Function

    ''' <summary>
    ''' Builds the sender from the row's ABS_ columns; the variable name receiverType refers to the
    ''' sender object here.
    ''' </summary>
    Private Function Shipper(row As DataRow) As de.dhl.cig.ShipperType
        Dim receiverType As de.dhl.cig.ShipperType = New de.dhl.cig.ShipperType
        receiverType.Communication = New de.dhl.cig.CommunicationType
        ' The email is sent only if the profile allows emails and the address, cut to 70
        ' characters, passes RegexUtilities.IsValidEmail.
        If Not selectedProfile.v_chkVersandNoEmail And RegexUtilities.IsValidEmail(Versandart.Trimlength(row("ABS_Email"), 70)) Then
            receiverType.Communication.email = Versandart.Trimlength(row("ABS_Email"), 70)
            RaiseEvent AddVersandlog("Absenderadresse " & row("ABS_Email") & " wird verwendet", frmMain.LogIcons.Info)
        End If
        receiverType.Communication.contactPerson = Versandart.Trimlength(row("ABS_Ansprech"), 35)
        ' The sender phone is always sent after RegexUtilities.TelefonNr processes it, unlike the
        ' receiver phone, which depends on v_TelNrTransfer.
        receiverType.Communication.phone = RegexUtilities.TelefonNr(Versandart.Trimlength(row("ABS_Tel1"), 35))

        receiverType.Name = New de.dhl.cig.NameType
        ' Without a company, the name lines hold first and last name; with a company, they hold
        ' company and Zusatz.
        If String.IsNullOrEmpty(row("ABS_Firma")) Then
            receiverType.Name.name1 = Versandart.Trimlength(row("ABS_Vorname"), 35)
            receiverType.Name.name2 = Versandart.Trimlength(row("ABS_Name"), 35)
        Else
            receiverType.Name.name1 = Versandart.Trimlength(row("ABS_Firma"), 35)
            receiverType.Name.name2 = Versandart.Trimlength(row("ABS_Zusatz"), 35)
        End If

        receiverType.Address = New de.dhl.cig.NativeAddressType
        receiverType.Address.city = Versandart.Trimlength(row("ABS_Ort"), 35)
        receiverType.Address.zip = Versandart.Trimlength(row("ABS_Plz"), 10).Trim
        receiverType.Address.streetName = Versandart.Trimlength(row("ABS_Strasse"), 35)
        receiverType.Address.streetNumber = Versandart.Trimlength(row("ABS_HausNr"), 5)
        ' An empty house number is replaced by "." so the field is never sent empty.
        If String.IsNullOrEmpty(receiverType.Address.streetNumber) Then
            receiverType.Address.streetNumber = "."
        End If

        receiverType.Address.Origin = New de.dhl.cig.CountryType()
        ' The land column supplies both the ISO 3166 alpha-2 code through Versandart and the
        ' country text itself.
        receiverType.Address.Origin.countryISOCode = Versandart.GetIsoCode(row("ABS_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
        receiverType.Address.Origin.country = row("ABS_Land")

        Return receiverType
    End Function

    ''' <summary>
    ''' Builds the recipient and decides between a pickup point and a street address from keywords
    ''' found in the row.
    ''' </summary>
    Private Function Receiver(row As DataRow) As de.dhl.cig.ReceiverType
        Dim receiverType As de.dhl.cig.ReceiverType = New de.dhl.cig.ReceiverType
        receiverType.Communication = New de.dhl.cig.CommunicationType
        'Strassenanschrift, Packstation, Postfiliale
        If Not selectedProfile.v_chkVersandNoEmail And RegexUtilities.IsValidEmail(Versandart.Trimlength(row("Anschrift_Email"), 70)) Then
            receiverType.Communication.email = Versandart.Trimlength(row("Anschrift_Email"), 70)
            RaiseEvent AddVersandlog("Empfängeradresse " & row("Anschrift_Email") & " wird verwendet", frmMain.LogIcons.Info)

        End If
        receiverType.Communication.contactPerson = Versandart.Trimlength(row("Anschrift_Ansprech"), 35)
        ' The recipient phone is sent only when the profile's v_TelNrTransfer switch is on.
        If selectedProfile.v_TelNrTransfer Then
            receiverType.Communication.phone = RegexUtilities.TelefonNr(Versandart.Trimlength(row("Anschrift_Tel1"), 35))
        End If
        receiverType.name1 = Versandart.Name(row, 1, 35)

        ' The match is case-sensitive, and Or evaluates every test. "Packstation" is searched only
        ' in the street, and the three post-office keywords only in Zusatz and Ansprech.
        If (row("Anschrift_Strasse").ToString.Contains("Packstation") Or row("Anschrift_Zusatz").ToString.Contains("Postfiliale") Or row("Anschrift_Zusatz").ToString.Contains("Postnummer") Or row("Anschrift_Zusatz").ToString.Contains("Filiale") Or row("Anschrift_Ansprech").ToString.Contains("Postfiliale") Or row("Anschrift_Ansprech").ToString.Contains("Postnummer") Or row("Anschrift_Ansprech").ToString.Contains("Filiale")) Then
            receiverType.Item = ReceiverPackStation(row)
        Else
            receiverType.Item = ReceiverAdress(row)
        End If

        Return receiverType
    End Function

    ''' <summary>
    ''' Builds a pickup-point address, taking the station number from the house-number column and
    ''' the customer's post number from Zusatz or Ansprech.
    ''' </summary>
    Private Function ReceiverPackStation(row As DataRow) As de.dhl.cig.PackStationType
        Dim PackStationType As de.dhl.cig.PackStationType = New de.dhl.cig.PackStationType()
        PackStationType.city = Versandart.Trimlength(row("Anschrift_Ort"), 35)
        PackStationType.zip = Versandart.Trimlength(row("Anschrift_Plz"), 10).Trim
        ' The house-number column holds the station number, cut to 5 characters.
        PackStationType.packstationNumber = Versandart.Trimlength(row("Anschrift_HausNr"), 5)
        Dim PaketshopNr As String
        Dim Ansprech As String

        Try
            ' The keywords and colons are stripped so that only the number should remain.
            PaketshopNr = row("Anschrift_Zusatz").ToString.Replace("Postfiliale", "").Replace("Filiale", "").Replace("Postnummer", "").Replace(":", "")
        Catch ex As Exception
            PaketshopNr = ""
        End Try

        Ansprech = row("Anschrift_Ansprech")
        Try
            Ansprech = row("Anschrift_Ansprech").ToString.Replace("Postfiliale", "").Replace("Filiale", "").Replace("Postnummer", "").Replace(":", "")
        Catch ex As Exception
            Ansprech = ""
        End Try

        ' A candidate is accepted if it is numeric and 1 to 10 characters long before trimming.
        ' For example, "Postnummer: 12345678" leaves " 12345678", nine characters, which passes.
        ' Zusatz is tried first and Ansprech second.
        If IsNumeric(Versandart.Trimlength(PaketshopNr, 10)) AndAlso PaketshopNr.ToString.Length > 0 And PaketshopNr.ToString.Length < 11 Then
            PackStationType.postNumber = Versandart.Trimlength(PaketshopNr, 10)
        ElseIf IsNumeric(Versandart.Trimlength(Ansprech, 10)) AndAlso Ansprech.ToString.Length > 0 And Ansprech.ToString.Length < 11 Then
            PackStationType.postNumber = Versandart.Trimlength(Ansprech, 10)
        End If
        ' Without a post number, the error is logged, but the pickup-point address is still
        ' returned and sent.
        If String.IsNullOrEmpty(PackStationType.postNumber) Then
            RaiseEvent AddVersandlog("es konnte keine Postnummer aus dem Adresszusatz- oder Ansprechpartnerfeld im Auftrag " & row("AuftragsNr") & " gefunden werden", frmMain.LogIcons.Error)
        End If
        PackStationType.Origin = New de.dhl.cig.CountryType
        PackStationType.Origin.country = Versandart.Trimlength(row("Anschrift_Land"), 35)
        ' The country text and the alpha-2 code both come from Anschrift_Land, as for street
        ' addresses.
        PackStationType.Origin.countryISOCode = Versandart.GetIsoCode(row("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)

        Return PackStationType
    End Function

    Private Function ReceiverAdress(row As DataRow) As de.dhl.cig.ReceiverNativeAddressType
        Dim nativeAddressType As de.dhl.cig.ReceiverNativeAddressType = New de.dhl.cig.ReceiverNativeAddressType
        nativeAddressType.city = Versandart.Trimlength(row("Anschrift_Ort"), 35)
        nativeAddressType.zip = Versandart.Trimlength(row("Anschrift_Plz"), 10).Trim
        nativeAddressType.streetName = Versandart.Trimlength(row("Anschrift_Strasse"), 35)
        nativeAddressType.streetNumber = Versandart.Trimlength(row("Anschrift_HausNr"), 5)
        ' An empty house number becomes "." as for the sender.
        If String.IsNullOrEmpty(nativeAddressType.streetNumber) Then
            nativeAddressType.streetNumber = "."
        End If
        nativeAddressType.Origin = New de.dhl.cig.CountryType
        nativeAddressType.Origin.country = Versandart.Trimlength(row("Anschrift_Land"), 35)
        nativeAddressType.Origin.countryISOCode = Versandart.GetIsoCode(row("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
        nativeAddressType.name2 = Versandart.Name(row, 2, 50)
        nativeAddressType.name3 = Versandart.Name(row, 3, 50)
        Return nativeAddressType
    End Function

    ''' <summary>
    ''' Returns the shipment date as yyyy-MM-dd. A delivery term later than this time tomorrow is
    ''' used as given; any earlier term, or none, is replaced by today plus AddDays with weekend
    ''' days skipped.
    ''' </summary>
    Private Function GetDeliveryDate(Datum As Object, AddDays As Integer, is_Satruday_Workingday As Boolean) As String
        'Function that contains the logic to get the possible deliveryDate
        If Datum Is Nothing Then
            ' A missing date is treated as now, so it always takes the recalculation path.
            Datum = Now
        End If
        ' The threshold includes the current time. For example, at 10:00 a term of tomorrow 00:00
        ' is earlier than tomorrow 10:00, so it is recalculated from today.
        If Datum < Now.AddDays(1) Then
            Datum = Now
            ' The loop runs from today through AddDays inclusive and pushes the date one day for
            ' each Sunday and each non-working Saturday in that range.
            For i As Integer = 0 To AddDays
                ' If day is Sunay add a day ;-)
                If CInt(Now.AddDays(i).DayOfWeek) = 0 Then
                    Datum = Datum.AddDays(1)
                End If
                If Now.AddDays(i).DayOfWeek = DayOfWeek.Saturday And is_Satruday_Workingday = False Then
                    Datum = Datum.AddDays(1)
                End If

            Next
            ' The offset is added after the weekend shifts.
            Datum = Datum.AddDays(AddDays)
            ' A result on a non-working Saturday moves to Monday, and a result on Sunday moves to
            ' Monday. For example, on a Friday with AddDays 1 and Saturday off, the loop gives
            ' Saturday, the offset gives Sunday and this step gives Monday.
            If Datum.DayOfWeek = DayOfWeek.Saturday And is_Satruday_Workingday = False Then
                Datum = Datum.AddDays(2)
            ElseIf Datum.DayOfWeek = DayOfWeek.Sunday Then
                Datum = Datum.AddDays(1)
            End If
            Dim d As Date = Datum
            Return d.ToString("yyyy-MM-dd")
        Else
            ' Later dates are only formatted, so their time of day is dropped.
            Dim d As Date = Datum
            Return d.ToString("yyyy-MM-dd")
        End If

    End Function

    ''' <summary>
    ''' Checks access by setting the same kind of endpoint, credentials and authentication as
    ''' Shipment and then calling getVersion. It shows a message box and returns False on any
    ''' exception.
    ''' </summary>
    Function TestConnection() As Boolean
        Try
            If (selectedProfile.v_DHL_Sandbox = True) Then
                GVAPI.Url = My.Settings.DHL_SandboxUrl
                ' The test uses its own credentials for both sandbox and live. They stay on the
                ' shared client until the next Shipment call replaces them.
                GVAPI.Credentials = New System.Net.NetworkCredential("<DHL_SANDBOX_USER>", "<DHL_SANDBOX_TEST_PASSWORD>")
            Else
                GVAPI.Credentials = New System.Net.NetworkCredential("<DHL_TEST_APP_ID>", "<DHL_TEST_APP_TOKEN>")
            End If

            ' On success, the returned version is stored in _version, so the Version property will
            ' not fetch it again for later requests.
            GVAPI.Authentification = New de.dhl.cig.AuthentificationType
            GVAPI.Authentification.user = selectedProfile.v_DHL_User
            GVAPI.Authentification.signature = selectedProfile.v_DHL_Pass

            'test connectoin with webservice getVersion
            _version = GVAPI.getVersion(_version).Version
            Return True

        Catch ex As Exception
            MessageBox.Show(ex.Message, "DHL Verbindungstest fehlgeschlagen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
End Class
