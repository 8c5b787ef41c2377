' Turns the orders selected for the GLS carrier into shipment requests, sends them to GLS, saves
' the returned PDF labels, marks the orders as franked in the database and can print the labels. A
' grid selection is copied into a DataTable, and that table is converted row by row into JSON
' strings. There are two request paths, picked by the profile flag v_GLS_ShipItApi: ShipIT, sent
' through RestSharp, and an older path sent through HttpWebRequest. Both paths collect label file
' paths across all orders, raise the license use counter and then block until the background print
' worker is done. All progress and errors are reported only through the AddVersandlog event.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Newtonsoft.Json
Imports RestSharp

Public Class VersandGLS

    ''' <summary>
    ''' Receives one AuftragNotizKontakt call per saved label with the order's SheetNr, the label
    ''' path, the parcel number and a note text built from the response.
    ''' </summary>
    Public WithEvents lw As New Lexware

#Region "Construction"
#End Region


    ''' <summary>
    ''' Carries every status and error message of this class; the caller decides how to show them,
    ''' and the class itself never shows or writes a log.
    ''' </summary>
    Public Event AddVersandlog(text As String, icon As frmMain.LogIcons)

    ''' <summary>
    ''' Sends a prepared order table on the configured request path and returns the result of the
    ''' last request path call. It returns False by default when nothing was sent, for example when
    ''' the table has no rows.
    ''' </summary>
    Public Function Shipment(orders As DataTable) As Boolean

        'Daten aufbereiten
        RaiseEvent AddVersandlog("Starte Validierung der Daten...", frmMain.LogIcons.Info)
        ' Picks singular or plural wording for the count message, e.g. 1 gives "Auftrag wird
        ' geprüft" and 3 gives "Aufträge werden geprüft".
        If orders.Rows.Count = 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftrag wird geprüft", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge werden geprüft", frmMain.LogIcons.Info)
        End If

        ' In single-parcel mode each order row is sent alone, and the user may repeat the request
        ' for the same row to get more labels. Each repeat is a separate shipment request, and
        ' only the last result is kept in Shipment.
        If main.selectedProfile.v_GLS_GLSEinzelPaketeGewicht Then

            'erst Laben für alle erstellen und dann versenden - Versand per Label erfolgt Paketweise
            Dim abfrage As New frmAbfrageYN("weiteres Label der Lieferung erstellen?")
            ' Clone copies only the schema, so ImportRow gives a one-row table with the same
            ' columns that both request paths can read by column name.
            For Each Order As DataRow In orders.Rows
                ' Each request carries this row only.
                Dim orderTable As DataTable = orders.Clone()
                orderTable.ImportRow(Order)
                ' The Do body runs at least once per row; the Yes/No dialog after each label
                ' decides whether the same row is sent again.
                Do
                    If main.selectedProfile.v_GLS_ShipItApi Then
                        RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
                        Shipment = createShipmentOrderShipIT(orderTable)
                    Else
                        RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
                        Shipment = createShipmentOrder(orderTable)
                    End If
                Loop While abfrage.ShowDialog() <> DialogResult.No 'erneutes Label wurde angefragt

            Next
        ElseIf orders.Rows.Count > 0 AndAlso main.selectedProfile.v_GLS_ShipItApi Then
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
            Shipment = createShipmentOrderShipIT(orders)
        ElseIf orders.Rows.Count > 0 Then
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
            Shipment = createShipmentOrder(orders)
        Else 'no Orders
            RaiseEvent AddVersandlog("es wurden keine Aufträge ausgewählt", frmMain.LogIcons.Info)
        End If
        ' Shipment holds the value of the last branch that assigned it, or the Boolean default
        ' False.
        Return Shipment
    End Function

    ''' <summary>
    ''' Copies the grid rows that are marked for a label and whose Versandtyp starts with "GLS" into
    ''' a new DataTable, then passes that table to the DataTable overload. Other GLS rows only count
    ''' as "GLS shipping present". The result is False on copy errors or when more than 30 parcels
    ''' are requested. It is True when no row was marked, and otherwise it is the overload's result.
    ''' </summary>
    Public Function Shipment(orders As DataGridViewRowCollection) As Boolean
        Dim ordersTable As New DataTable
        Dim anyversand As Boolean = False

        Dim gewicht As Integer = 0
        Try
            ' Reading orders(0) throws on an empty collection; the Catch then logs the error and
            ' returns False before any row is looked at. The columns are added by grid column
            ' name, so the copy keeps the same names the converters read later.
            For Each col As DataGridViewColumn In orders(0).DataGridView.Columns
                ordersTable.Columns.Add(col.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", frmMain.LogIcons.Error)
            Return False
        End Try

        For i As Integer = 0 To orders.Count - 1
            ' All three conditions must hold; rows with a null Versandtyp are skipped on both
            ' branches before StartsWith is called.
            If orders(i).Cells("Etikett").Value = True AndAlso
               orders(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
               orders(i).Cells("Versandtyp").Value.ToString.StartsWith("GLS") Then

                anyversand = True
                ordersTable.Rows.Add()
                ' Writing 1 into the grid cell changes the visible grid, and the copy below then
                ' also carries 1, so each request holds exactly one parcel.
                If main.selectedProfile.v_GLS_GLSEinzelPaketeGewicht Then 'alle Pakete einzeln versenden oder Anzahl der Pakete abfragen im Programm (Muss eingestellt werden!)
                    orders(i).Cells("Paketmenge").Value = 1 'immer 1 Paket pro Auftrag
                Else
                    ' gewicht adds up Paketmenge, not weight, across the selected rows. For
                    ' example 10 + 15 + 8 = 33 passes the limit on the third row, so nothing is
                    ' sent.
                    gewicht += orders(i).Cells("Paketmenge").Value
                    If gewicht > 30 Then
                        RaiseEvent AddVersandlog("die maximale Anzahl von 30 Versandlabelanfragen für einen Übertrag an GLS ist erreicht, bitte kürzen Sie die Auswahl in der Tabelle", frmMain.LogIcons.Error)
                        Return False
                    End If
                End If
                ' Copies each cell into the new last row by column name; a value the DataTable
                ' column rejects stops the whole export with False.
                For Spalte As Integer = 0 To orders(i).DataGridView.Columns.Count - 1
                    Try
                        ordersTable.Rows(ordersTable.Rows.Count - 1)(orders(i).DataGridView.Columns(Spalte).Name) = orders(i).Cells(Spalte).Value
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", frmMain.LogIcons.Error)
                        Return False
                    End Try
                Next
            ElseIf orders(i).Cells("Versandtyp").Value IsNot Nothing AndAlso
               orders(i).Cells("Versandtyp").Value.ToString.StartsWith("GLS") Then
                ' Unmarked GLS rows only set anyversand and are not sent.
                anyversand = True
            End If
        Next
        Try
            If ordersTable.Rows.Count > 0 Then
                ' FixTable runs on the copied table before it is handed to the DataTable overload,
                ' which does the validation and the sending.
                ordersTable = main.FixTable(ordersTable)
                Return Shipment(ordersTable)
            ElseIf anyversand Then
                ' When no row was marked, both remaining branches return True, whether or not
                ' other GLS rows exist.
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ",GLS Verarbeitung", frmMain.LogIcons.Error)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Builds a ShipIT request with HTTP Basic authentication. The header value is the Base64 form
    ''' of "user:password", encoded with Encoding.Default, the system's ANSI code page, and the
    ''' versioned JSON media type is set for both the body and the accepted response.
    ''' </summary>
    Private Function GetRestRequest(method As Method) As RestRequest
        Dim request As New RestRequest(method)
        request.AddHeader("Authorization", "Basic " & Convert.ToBase64String(System.Text.Encoding.Default.GetBytes(main.selectedProfile.v_GLS_User & ":" & main.selectedProfile.v_GLS_Pass)))
        request.AddHeader("Content-Type", "application/glsVersion1+json")
        request.AddHeader("Accept", "application/glsVersion1+json,application/json")
        Return request
    End Function

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a SQL string literal, e.g. O'Neil becomes
    ''' O''Neil.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        Return Replace(value, "'", "''")
    End Function

#Region "GLS ShipIT"

    ''' <summary>
    ''' Sends each ShipIT order on its own, saves every returned label and updates the order record,
    ''' then raises the license counter and optionally prints all labels at once. A failed request
    ''' is logged and skipped, and the loop goes on with the next order. Once the profile checks
    ''' pass and conversion worked, the method returns True even if every request failed.
    ''' </summary>
    Private Function createShipmentOrderShipIT(orders As DataTable) As Boolean
        Dim labelFiles As String() = {}

        ' Conversion runs before the profile checks, so its log lines and any weight dialogs
        ' appear even when a check below then returns False. A Nothing result from conversion,
        ' from an exception or a cancelled dialog, leads to the final Else and False.
        Dim shipmentOrders As String() = ShipmentOrdersShipIT(orders)
        If String.IsNullOrEmpty(main.selectedProfile.v_GLS_ShipperID) Then
            RaiseEvent AddVersandlog("Es wurde keine Shipper-ID angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_GLS_User) Then
            RaiseEvent AddVersandlog("Es wurde kein Benutzer angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_GLS_Pass) Then
            RaiseEvent AddVersandlog("Es wurde kein Passwort angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_Paketmarkenverzeichnis) Then
            RaiseEvent AddVersandlog("Es wurde kein Paketmarkenverzeichnis angegeben", frmMain.LogIcons.Error)
            Return False

        ElseIf shipmentOrders IsNot Nothing Then 'alle Aufträge bearbeiten
            ' Each JSON string is one shipment; the client and request are built again per order
            ' from the sandbox flag and the stored URLs.
            For Each Order As String In shipmentOrders
                'postparams ablegen

                Dim config As RestClient
                If main.selectedProfile.v_GLS_Sandbox Then
                    config = New RestClient(My.Settings.GLS_ShipIT_SandboxUrl)
                Else
                    config = New RestClient(My.Settings.GLS_ShipIT_Url)
                End If


                Dim request As RestRequest = GetRestRequest(Method.POST)
                ' The order is already a serialized JSON string, so it is passed to AddJsonBody
                ' unchanged.
                request.AddJsonBody(Order)

                Dim restresponse As IRestResponse = config.Execute(request)
                ' Only status 200 or 201 counts as success; in any other case CheckResponse has
                ' already logged the details, and the Else branch adds the response's "message"
                ' header.
                If CheckResponse(restresponse) Then 'Response enthält die Pakete

                    'labels von GLS abholen und in Verzeichnis ablegen
                    'response in json serialisieren
                    Dim response As GLSDataShipITReturn = JsonConvert.DeserializeObject(restresponse.Content, GetType(GLSDataShipITReturn))

                    'Das Verzeichnis für die Paketmarken des Jahres öffnen
                    If Not Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then

                        Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                    End If

                    'Labels ablegen, hinter die der vorigen Aufträge
                    Dim first As Integer = labelFiles.Count
                    ' labelFiles grows by this order's label count and keeps earlier paths. For
                    ' example, a first order with 2 labels fills indices 0–1, and a second order
                    ' with 3 labels gets first = 2, is resized to upper bound 4 and fills 2–4.
                    ReDim Preserve labelFiles(first + response.CreatedShipment.PrintData.Count - 1)
                    For i As Integer = 0 To response.CreatedShipment.PrintData.Count - 1
                        ' The file name is the current time as HHmmss, then the parcel number,
                        ' then "_GLS.pdf", in a folder per year under the label directory.
                        ' PrintData(i) and ParcelData(i) are read with the same index, so the
                        ' label and parcel lists must line up.
                        Dim filename As String = Now.ToString("HHmmss") & "_"

                        Dim tmp As String = response.CreatedShipment.PrintData(i).Data
                        Dim bytes() As Byte = Convert.FromBase64String(tmp)
                        ' The label is stored as Base64 in the response and is decoded to raw PDF
                        ' bytes before it is written; FileMode.Create overwrites a file with the
                        ' same name.
                        Dim s As New BinaryWriter(File.Open(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & response.CreatedShipment.ParcelData(i).ParcelNumber & "_GLS.pdf", FileMode.Create))
                        s.Write(bytes)
                        s.Close()
                        labelFiles(first + i) = main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & response.CreatedShipment.ParcelData(i).ParcelNumber & "_GLS.pdf"
                        ' ShipmentReference(1) holds the SheetNr set during conversion, which ties
                        ' the label note to the right order; the returned references are expected
                        ' to keep that order.
                        lw.AuftragNotizKontakt(response.CreatedShipment.ShipmentReference(1), labelFiles(first + i), response.CreatedShipment.ParcelData(i).ParcelNumber, "Versand-ID GLS " & response.CreatedShipment.ParcelData(i).TrackID & " Tracking-URL " & response.CreatedShipment.ParcelData(i).ParcelNumber)
                    Next

                    ' One UPDATE runs per parcel, so an order with 3 parcels appends three numbers
                    ' to the free field and sets bStatus_frankiert three times.
                    For i As Integer = 0 To response.CreatedShipment.PrintData.Count - 1
                        If main.selectedProfile.v_TrackingnummerFreifeldChk Then
                            If main.selectedProfile.v_TrackingNrmitPräfiximFF Then
                                ' The free-field column is szUserdefined plus the profile index +
                                ' 1, e.g. index 0 targets szUserdefined1. Each parcel number is
                                ' appended with a trailing space, with the prefix "GLS " in this
                                ' branch.
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag " &
                                                    "SET bStatus_frankiert = 1, " &
                                                    "szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & " = szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & "+'GLS " & SqlText(response.CreatedShipment.ParcelData(i).ParcelNumber) & " '" &
                                                    " WHERE SheetNr = '" & SqlText(response.CreatedShipment.ShipmentReference(1)) & "'")
                            Else
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag " &
                                                    "SET bStatus_frankiert = 1, " &
                                                    "szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & " = szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & "+'" & SqlText(response.CreatedShipment.ParcelData(i).ParcelNumber) & " '" &
                                                    " WHERE SheetNr = '" & SqlText(response.CreatedShipment.ShipmentReference(1)) & "'")
                            End If
                        Else
                            ' Without free-field tracking, only the franked flag is set for the
                            ' order's SheetNr.
                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & SqlText(response.CreatedShipment.ShipmentReference(1)) & "'")
                        End If
                    Next
                Else
                    Try
                        ' The null-conditional operator yields Nothing when no "message" header
                        ' exists; any other error while logging is swallowed so the loop keeps
                        ' going.
                        RaiseEvent AddVersandlog(restresponse.Headers.FirstOrDefault(Function(h) h.Name = "message")?.Value, frmMain.LogIcons.Error)
                    Catch ex As Exception

                    End Try
                End If 'RestSharp result
            Next

            ' The counter is raised once for the whole batch by the number of saved labels, and a
            ' failure there is ignored.
            If labelFiles.Count > 0 Then
                Try
                    'LexLicenser hochsetzen
                    main.lic.SetUseCounter(LorviLia.Licenser.activitytype.Versandlabel, labelFiles.Count)
                Catch ex As Exception

                End Try
            End If


            'Drucken anwerfen
            If main.selectedProfile.v_GLS_PrintLabel Then

                ' The label paths and the printer are handed to frmMain's BackgroundWorker1, which
                ' does the printing.
                RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)
                Dim p As frmMain.Printdata
                p.files = labelFiles
                p.Printer = main.selectedProfile.v_GLS_Labelprinter
                frmMain.BackgroundWorker1.RunWorkerAsync(p)


                'Warten bis der Drucker fertig ist
                Do
                    ' Polls every 100 ms and pumps the message loop so the UI stays responsive.
                    ' The method does not return until printing has finished, so the worker is
                    ' free for the next call; RunWorkerAsync throws if the worker is still busy.
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop Until frmMain.BackgroundWorker1.IsBusy = False
            End If

            ' True here only means the batch was processed, not that every shipment was created.
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Turns each order row into one ShipIT JSON string in row order. Any exception or a cancelled
    ''' weight dialog returns Nothing for the whole batch, so no order of it is sent.
    ''' </summary>
    Private Function ShipmentOrdersShipIT(orders As DataTable) As String()
        ' The array has one slot per row; an empty table gives an empty array, and the caller's
        ' loop then sends nothing.
        Dim summary(orders.Rows.Count - 1) As String
        Try
            For counter As Integer = 0 To orders.Rows.Count - 1
                Dim GLSShipmentorder As New GLSDataShipIT
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(counter)("AuftragsNr") & " wird konvertiert", frmMain.LogIcons.Info)
                GLSShipmentorder.Shipment = New ShipmentShipIT
                GLSShipmentorder.Shipment.Consignee = New ConsigneeShipIT
                GLSShipmentorder.Shipment.Consignee.Address = New AddressShipIT

                ' The three name lines come from the row through Versandart.Name, each limited to
                ' 40 characters.
                GLSShipmentorder.Shipment.Consignee.Address.Name1 = Versandart.Name(orders.Rows(counter), 1, 40)
                GLSShipmentorder.Shipment.Consignee.Address.Name2 = Versandart.Name(orders.Rows(counter), 2, 40)
                GLSShipmentorder.Shipment.Consignee.Address.Name3 = Versandart.Name(orders.Rows(counter), 3, 40)

                GLSShipmentorder.Shipment.Consignee.Address.Street = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Strasse"), 40)
                GLSShipmentorder.Shipment.Consignee.Address.StreetNumber = Versandart.Trimlength(orders.Rows(counter)("Anschrift_HausNr"), 40)
                GLSShipmentorder.Shipment.Consignee.Address.CountryCode = Versandart.GetIsoCode(orders.Rows(counter)("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
                GLSShipmentorder.Shipment.Consignee.Address.City = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Ort"), 40)
                ' The postcode is cut to 10 characters and then trimmed, so padding or spaces
                ' around it are removed.
                GLSShipmentorder.Shipment.Consignee.Address.ZIPCode = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Plz"), 10).Trim
                ' The customer's address is used only when e-mail transfer is enabled and the
                ' address is valid; otherwise the sender address from the profile is sent, so the
                ' consignee e-mail is always filled.
                If Not main.selectedProfile.v_chkVersandNoEmail And RegexUtilities.IsValidEmail(orders.Rows(counter)("Anschrift_Email")) Then
                    GLSShipmentorder.Shipment.Consignee.Address.eMail = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Email"), 100)
                Else
                    GLSShipmentorder.Shipment.Consignee.Address.eMail = main.selectedProfile.v_AbsenderEMail
                End If
                ' The phone number is sent only when the profile allows it.
                If main.selectedProfile.v_TelNrTransfer Then
                    GLSShipmentorder.Shipment.Consignee.Address.FixedLinePhonenumber = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Tel1"), 40)
                End If

                GLSShipmentorder.Shipment.Shipper = New ShipperShipIT
                GLSShipmentorder.Shipment.Shipper.ContactID = main.selectedProfile.v_GLS_ShipperID
                ' There are four references: 0 AuftragsNr, shown in logs; 1 SheetNr, the key for
                ' the database update and the label note; 2 BestellNr; 3 Paketmenge.
                ReDim Preserve GLSShipmentorder.Shipment.ShipmentReference(3)
                GLSShipmentorder.Shipment.ShipmentReference(0) = Versandart.Trimlength(orders.Rows(counter)("AuftragsNr"), 40)
                GLSShipmentorder.Shipment.ShipmentReference(1) = Versandart.Trimlength(orders.Rows(counter)("SheetNr"), 40)
                GLSShipmentorder.Shipment.ShipmentReference(2) = Versandart.Trimlength(orders.Rows(counter)("BestellNr"), 40)
                GLSShipmentorder.Shipment.ShipmentReference(3) = Versandart.Trimlength(orders.Rows(counter)("Paketmenge"), 40)

                ' One shipment unit per parcel, e.g. Paketmenge 3 gives upper bound 2 and three
                ' units; Paketmenge 0 gives an empty array.
                ReDim Preserve GLSShipmentorder.Shipment.ShipmentUnit(CInt(orders.Rows(counter)("Paketmenge") - 1))
                For i As Integer = 0 To GLSShipmentorder.Shipment.ShipmentUnit.Count - 1
                    GLSShipmentorder.Shipment.ShipmentUnit(i) = New ShipmentUnitShipIT
                    ' The weight of each parcel is typed in by the user when the profile special
                    ' code contains "AAAA" and both weight flags are set; the dialog opens
                    ' pre-filled with 0.11.
                    If main.selectedProfile.Specialcode.Contains("AAAA") And main.selectedProfile.v_Gewicht_proPaket And           'Sonderrutine Pauschal für jedes Paket 111g in Adressfeld 1 eintragen
                      main.selectedProfile.v_Gewicht_PaketAAAA Then
                        Dim frmPaketgewicht As New frmPaketgewicht(orders.Rows(counter)("AuftragsNr"), GLSShipmentorder.Shipment.Consignee.Address.Name1 & ", " & GLSShipmentorder.Shipment.Consignee.Address.ZIPCode & ", " & GLSShipmentorder.Shipment.Consignee.Address.City, CStr(i + 1), CStr(0.11), 0.0)
                        If frmPaketgewicht.ShowDialog = DialogResult.OK Then
                            GLSShipmentorder.Shipment.ShipmentUnit(i).Weight = Math.Round(frmPaketgewicht.Gewicht, 2)
                        Else
                            ' Cancelling the dialog for any parcel drops the whole batch,
                            ' including orders already converted.
                            Return Nothing
                        End If
                    ElseIf main.selectedProfile.v_Gewicht_proPaket Then
                        ' In per-parcel weight mode each unit gets the order's full Gewicht;
                        ' values under 1 are raised to 1.
                        GLSShipmentorder.Shipment.ShipmentUnit(i).Weight = Math.Round(orders.Rows(counter)("Gewicht") / 1, 4)
                        If GLSShipmentorder.Shipment.ShipmentUnit(i).Weight < 1 Then GLSShipmentorder.Shipment.ShipmentUnit(i).Weight = 1
                    Else
                        ' Otherwise the weight is split evenly, e.g. 7.5 / 3 = 2.5 per unit, while
                        ' 1.2 / 2 = 0.6 is raised to 1.
                        GLSShipmentorder.Shipment.ShipmentUnit(i).Weight = Math.Round(orders.Rows(counter)("Gewicht") / orders.Rows(counter)("Paketmenge"), 4)
                        If GLSShipmentorder.Shipment.ShipmentUnit(i).Weight < 1 Then GLSShipmentorder.Shipment.ShipmentUnit(i).Weight = 1
                    End If
                Next

                ' A service entry is added only when GetProdukt returns a non-empty name for the
                ' Versandtyp; it applies to the whole shipment.
                If Not String.IsNullOrEmpty(Versandart.GetProdukt(orders.Rows(counter)("Versandtyp"))) Then
                    ReDim Preserve GLSShipmentorder.Shipment.Service(0)
                    GLSShipmentorder.Shipment.Service(0) = New ServiceShipIT
                    GLSShipmentorder.Shipment.Service(0).Service = New Service1
                    GLSShipmentorder.Shipment.Service(0).Service.ServiceName = Versandart.GetProdukt(orders.Rows(counter)("Versandtyp"))
                End If
                ' The incoterm comes from the profile's mapping of the row's
                ' Konditionen_Lieferart; product, middleware tag and PDF label format are fixed
                ' values.
                GLSShipmentorder.Shipment.IncotermCode = main.selectedProfile.GetGLSIncotermOptions(orders.Rows(counter)("Konditionen_Lieferart"))
                GLSShipmentorder.Shipment.Product = "PARCEL"
                GLSShipmentorder.Shipment.Middleware = "ZalleNor"
                GLSShipmentorder.PrintingOptions = New PrintingOption
                GLSShipmentorder.PrintingOptions.ReturnLabels = New ReturnLabel
                GLSShipmentorder.PrintingOptions.ReturnLabels.LabelFormat = "PDF"
                GLSShipmentorder.PrintingOptions.ReturnLabels.TemplateSet = "NONE"
                ' Serialized without indentation; createShipmentOrderShipIT sends this string
                ' unchanged.
                summary(counter) = JsonConvert.SerializeObject(GLSShipmentorder, Formatting.None)
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(counter)("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
            Next
            Return summary
        Catch ex As Exception
            RaiseEvent AddVersandlog("Fehler bei der Verarbeitung des Auftrags (" & ex.Message & ")", frmMain.LogIcons.Error)
            Return Nothing
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns True for HTTP 200 and 201. Any other code logs the status, description, request URI
    ''' and the "message" field of the JSON body. That branch has no Return, so the Boolean default
    ''' False comes back. Errors while logging, such as a non-JSON body, are swallowed.
    ''' </summary>
    Private Function CheckResponse(response As IRestResponse) As Boolean
        Select Case response.StatusCode
            Case 200 'Document Print and no Shipment OK
                Return True
            Case 201 'Shipment OK
                Return True
            Case Else
                Try
                    RaiseEvent AddVersandlog("Responsestatuscode " & response.StatusCode, frmMain.LogIcons.Error)
                    RaiseEvent AddVersandlog(response.StatusDescription & " " & response.ResponseUri.OriginalString, frmMain.LogIcons.Error)
                    Dim ret As Object = SimpleJson.DeserializeObject(response.Content)
                    RaiseEvent AddVersandlog(ret("message"), frmMain.LogIcons.Error)
                Catch ex As Exception

                End Try

        End Select
    End Function


#Region "GLS alt"


#Region "Construction"
#End Region

    ''' <summary>
    ''' Sends each order through HttpWebRequest, saves the returned labels, updates the order
    ''' record, then raises the license counter and prints. A failed GetResponse stops the whole
    ''' batch at once with False, so the later orders, the counter and printing are skipped; labels
    ''' already written stay on disk.
    ''' </summary>
    Private Function createShipmentOrder(orders As DataTable) As Boolean
        Dim respText As String
        Dim request As Net.HttpWebRequest
        Dim response As Net.HttpWebResponse

        ' As in the ShipIT path, conversion runs before the profile checks, and Nothing from
        ' conversion leads to False.
        Dim shipmentOrders As String() = Me.ShipmentOrders(orders)
        ' labelFiles starts with one slot that is never filled, and each label is appended after
        ' it, so Count is always the number of labels + 1.
        Dim labelFiles(0) As String 'für den Druck fertig zum durchlaufen
        If String.IsNullOrEmpty(main.selectedProfile.v_GLS_ShipperID) Then
            RaiseEvent AddVersandlog("Es wurde keine Shipper-ID angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_GLS_User) Then
            RaiseEvent AddVersandlog("Es wurde kein Benutzer angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_GLS_Pass) Then
            RaiseEvent AddVersandlog("Es wurde kein Passwort angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_Paketmarkenverzeichnis) Then
            RaiseEvent AddVersandlog("Es wurde kein Paketmarkenverzeichnis angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf shipmentOrders IsNot Nothing Then 'alle Aufträge bearbeiten

            For Each Order As String In shipmentOrders
                ' The JSON is read back only to get the references for log messages and the
                ' database key. The sandbox URL is chosen when the user and password are equal and
                ' match a fixed literal; otherwise the production URL is used.
                Dim GLSData As GLSData = JsonConvert.DeserializeObject(Order, GetType(GLSData))

                'create Request
                If main.selectedProfile.v_GLS_User = main.selectedProfile.v_GLS_Pass And main.selectedProfile.v_GLS_Pass = "shipmentsapi" Then
                    'Enviroment for Testing  https://api.gls-group.net/sandbox/public-ws
                    request = Net.WebRequest.Create(My.Settings.GLS_SandboxUrl)
                Else
                    'Enviroment for Testing  https://api.gls-group.net/sandbox/public-ws
                    request = Net.WebRequest.Create(My.Settings.GLS_Url)
                End If

                'Create headerparameters with Basic Authentication
                request.Credentials = New Net.NetworkCredential(main.selectedProfile.v_GLS_User, main.selectedProfile.v_GLS_Pass)
                '-Content-Type" content="application/json
                request.ContentType = "application/json"
                '-Accept-Language" content="de
                request.Accept = "application/json"
                'Request-Header hinzufügen für Sprache
                request.Headers.Add("Accept-Language", "de")

                request.Method = "POST"

                'Create postparameters
                request.AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
                'VB.Net post parameters in json format. Convert object to parameters
                'http://stackoverflow.com/questions/9354338/how-to-serialize-an-object-into-a-json-string

                'postparams ablegen
                Dim writer As New StreamWriter(request.GetRequestStream())

                'da müssen nun die Param für die Label-Anfrage mit rein
                writer.Write(Order)
                ' The body must be written and the stream closed before GetResponse, which sends
                ' the request.
                writer.Flush()
                writer.Close()


                '2. Antwort ablegen und auslesen

                Try
                    ' GetResponse throws a WebException for non-success HTTP statuses, so every
                    ' failed request ends up in this Catch.
                    response = request.GetResponse()
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Fehler beim Empfangen der Daten von GLS im Auftrag " & GLSData.references(0) & ", " & ex.Message, frmMain.LogIcons.Error)
                    Return False 'Auftrag nicht erfolgreich
                End Try

                ' An empty body skips saving and database updates for this order but does not stop
                ' the batch.
                Dim reader As New System.IO.StreamReader(response.GetResponseStream())
                respText = reader.ReadToEnd()
                reader.Close()


                'labels von GLS abholen und in Verzeichnis ablegen
                If Not String.IsNullOrEmpty(respText) Then

                    'response in json serialisieren
                    Try
                        ' Any parse, file or database error in this block is logged with the
                        ' order number, the rest of the order is skipped and the loop continues.
                        Dim glsResponse As GLSData.response = JsonConvert.DeserializeObject(respText, GetType(GLSData.response))


                        'Das Verzeichnis für die Paketmarken des Jahres öffnen
                        If Not Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then

                            ' Labels are grouped in one folder per year under the configured label
                            ' directory.
                            Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                        End If

                        'Labels ablegen
                        For i As Integer = 0 To glsResponse.labels.Count - 1
                            ' The file name has the same form as in the ShipIT path: time HHmmss,
                            ' parcel number, "_GLS.pdf". labels(i) and parcels(i) are read in
                            ' parallel.
                            Dim filename As String = Now.ToString("HHmmss") & "_"

                            Dim bytes() As Byte = Convert.FromBase64String(glsResponse.labels(i))

                            Dim s As New BinaryWriter(File.Open(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & glsResponse.parcels(i).parcelNumber & "_GLS.pdf", FileMode.Create))
                            s.Write(bytes)
                            s.Close()
                            ' Grows the array by one and writes the new last slot, so slot 0 stays
                            ' empty.
                            ReDim Preserve labelFiles(labelFiles.Count)
                            labelFiles(labelFiles.Count - 1) = main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & filename & glsResponse.parcels(i).parcelNumber & "_GLS.pdf"
                            ' references(1) is the SheetNr from conversion; the note text includes
                            ' the track ID and the parcel's location value.
                            lw.AuftragNotizKontakt(GLSData.references(1), labelFiles(labelFiles.Count - 1), glsResponse.parcels(i).parcelNumber, "Versand-ID GLS " & glsResponse.parcels(i).trackId & " Tracking-URL " & glsResponse.parcels(i).location)
                        Next
                        'UpdateSql absetzen, Bestellnummer und Sendungsnummer mit Datum ausfüllen

                        For i As Integer = 0 To glsResponse.parcels.Count - 1
                            ' One UPDATE per parcel, appending to the free field
                            ' szUserdefined(index + 1) with or without the "GLS " prefix, as in
                            ' the ShipIT path.
                            If main.selectedProfile.v_TrackingnummerFreifeldChk Then
                                If main.selectedProfile.v_TrackingNrmitPräfiximFF Then
                                    main.lc.ExecuteNonQuery("UPDATE FK_Auftrag " &
                                                    "SET bStatus_frankiert = 1, " &
                                                    "szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & " = szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & "+'GLS " & SqlText(glsResponse.parcels(i).parcelNumber) & " '" &
                                                    " WHERE SheetNr = '" & SqlText(GLSData.references(1)) & "'")
                                Else
                                    main.lc.ExecuteNonQuery("UPDATE FK_Auftrag " &
                                                    "SET bStatus_frankiert = 1, " &
                                                    "szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & " = szUserdefined" & CStr(main.selectedProfile.v_TrackingnummerFreifeld + 1) & "+'" & SqlText(glsResponse.parcels(i).parcelNumber) & " '" &
                                                " WHERE SheetNr = '" & SqlText(GLSData.references(1)) & "'")
                                End If
                            Else
                                ' Without free-field tracking only bStatus_frankiert is set,
                                ' matched by SheetNr.
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & SqlText(GLSData.references(1)) & "'")
                            End If
                        Next
                    Catch ex As Exception
                        RaiseEvent AddVersandlog("Fehler beim Verarbeiten der Antwort von GLS im Auftrag " & GLSData.references(0) & ", " & ex.Message, frmMain.LogIcons.Error)
                    End Try
                End If

            Next


            ' Because of the unused slot 0, "> 1" means at least one label, and the counter is
            ' raised by Count − 1.
            If labelFiles.Count > 1 Then
                Try
                    'LexLicenser hochsetzen
                    main.lic.SetUseCounter(LorviLia.Licenser.activitytype.Versandlabel, labelFiles.Count - 1)
                Catch ex As Exception

                End Try
            End If


            'Drucken anwerfen
            If main.selectedProfile.v_GLS_PrintLabel Then

                ' The array handed to the print worker still includes the empty slot 0.
                RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)
                Dim p As frmMain.Printdata
                p.files = labelFiles
                p.Printer = main.selectedProfile.v_GLS_Labelprinter
                frmMain.BackgroundWorker1.RunWorkerAsync(p)


                'Warten bis der Drucker fertig ist
                Do
                    ' Waits for the print worker as in the ShipIT path, pumping UI messages every
                    ' 100 ms.
                    System.Threading.Thread.Sleep(100)
                    Application.DoEvents()
                Loop Until frmMain.BackgroundWorker1.IsBusy = False
            End If

            ' True once the batch finished; orders whose response was empty or could not be
            ' processed are only logged.
            Return True
        Else
            Return False
        End If
    End Function



    ''' <summary>
    ''' Builds one JSON string per order row for the older request format, with delivery address,
    ''' sender address, references and parcels. Any exception or a cancelled weight dialog returns
    ''' Nothing for the whole batch.
    ''' </summary>
    Private Function ShipmentOrders(orders As DataTable) As String()
        Dim summary(orders.Rows.Count - 1) As String
        Try
            For counter As Integer = 0 To orders.Rows.Count - 1
                Dim GLSShipmentorder As New GLSData
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(counter)("AuftragsNr") & " wird konvertiert", frmMain.LogIcons.Info)
                GLSShipmentorder.shipperId = main.selectedProfile.v_GLS_ShipperID

                ' Name lines come from Versandart.Name, each limited to 40 characters, as in the
                ' ShipIT conversion.
                GLSShipmentorder.addresses.delivery.name1 = Versandart.Name(orders.Rows(counter), 1, 40)
                GLSShipmentorder.addresses.delivery.name2 = Versandart.Name(orders.Rows(counter), 2, 40)
                GLSShipmentorder.addresses.delivery.name3 = Versandart.Name(orders.Rows(counter), 3, 40)

                ' Long streets are split, e.g. 55 characters gives the first 40 in street1 and the
                ' other 15 in street2; anything past 80 characters is cut off by Trimlength.
                If orders.Rows(counter)("Anschrift_Strasse").ToString.Length > 40 Then
                    GLSShipmentorder.addresses.delivery.street1 = orders.Rows(counter)("Anschrift_Strasse").ToString.Substring(0, 40)
                    GLSShipmentorder.addresses.delivery.street2 = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Strasse").ToString.Substring(40), 40)
                Else
                    GLSShipmentorder.addresses.delivery.street1 = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Strasse"), 40)
                End If
                GLSShipmentorder.addresses.delivery.blockNo1 = Versandart.Trimlength(orders.Rows(counter)("Anschrift_HausNr"), 10)
                GLSShipmentorder.addresses.delivery.country = Versandart.GetIsoCode(orders.Rows(counter)("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2) '"DE"
                GLSShipmentorder.addresses.delivery.city = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Ort"), 40)
                GLSShipmentorder.addresses.delivery.zipCode = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Plz"), 10).Trim

                ' Unlike ShipIT, there is no fallback here: an invalid or suppressed customer
                ' e-mail leaves the delivery e-mail unset.
                If Not main.selectedProfile.v_chkVersandNoEmail And RegexUtilities.IsValidEmail(orders.Rows(counter)("Anschrift_Email")) Then
                    GLSShipmentorder.addresses.delivery.email = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Email"), 100)
                End If
                If main.selectedProfile.v_TelNrTransfer Then
                    GLSShipmentorder.addresses.delivery.mobile = Versandart.Trimlength(orders.Rows(counter)("Anschrift_Tel1"), 40)
                End If
                ' The sender name lines depend on the profile. With a company name: company, then
                ' company suffix or first name, then last name. Without one: first name and last
                ' name.
                If Not String.IsNullOrEmpty(main.selectedProfile.v_AbsenderFirma) Then
                    GLSShipmentorder.addresses.alternativeShipper.name1 = Versandart.Trimlength(main.selectedProfile.v_AbsenderFirma, 40)
                    If Not String.IsNullOrEmpty(main.selectedProfile.v_AbsenderFirmenzusatz) Then
                        GLSShipmentorder.addresses.alternativeShipper.name2 = Versandart.Trimlength(main.selectedProfile.v_AbsenderFirmenzusatz, 40)
                        GLSShipmentorder.addresses.alternativeShipper.name3 = Versandart.Trimlength(main.selectedProfile.v_AbsenderNachname, 40)
                    Else
                        GLSShipmentorder.addresses.alternativeShipper.name2 = Versandart.Trimlength(main.selectedProfile.v_AbsenderVorname, 40)
                        GLSShipmentorder.addresses.alternativeShipper.name3 = Versandart.Trimlength(main.selectedProfile.v_AbsenderNachname, 40)
                    End If
                Else
                    GLSShipmentorder.addresses.alternativeShipper.name1 = Versandart.Trimlength(main.selectedProfile.v_AbsenderVorname, 40)
                    GLSShipmentorder.addresses.alternativeShipper.name2 = Versandart.Trimlength(main.selectedProfile.v_AbsenderNachname, 40)
                End If

                ' The sender street is split at 40 characters the same way as the delivery street.
                If main.selectedProfile.v_AbsenderStrasse.Length > 40 Then
                    GLSShipmentorder.addresses.alternativeShipper.street1 = main.selectedProfile.v_AbsenderStrasse.Substring(0, 40)
                    GLSShipmentorder.addresses.alternativeShipper.street2 = Versandart.Trimlength(main.selectedProfile.v_AbsenderStrasse.Substring(40), 40)
                Else
                    GLSShipmentorder.addresses.alternativeShipper.street1 = Versandart.Trimlength(main.selectedProfile.v_AbsenderStrasse, 40)
                End If
                GLSShipmentorder.addresses.alternativeShipper.blockNo1 = Versandart.Trimlength(main.selectedProfile.v_AbsenderHausNr, 10)
                GLSShipmentorder.addresses.alternativeShipper.country = Versandart.GetIsoCode(main.selectedProfile.v_AbsenderLand, Versandart.isocode.ISO_3166_ALPHA_2) '"DE"
                GLSShipmentorder.addresses.alternativeShipper.city = Versandart.Trimlength(main.selectedProfile.v_AbsenderOrt, 40)
                GLSShipmentorder.addresses.alternativeShipper.zipCode = Versandart.Trimlength(main.selectedProfile.v_AbsenderPlz, 10).Trim

                ' The sender e-mail is sent only when it is valid and e-mail transfer is enabled;
                ' the sender phone is always sent.
                If Not main.selectedProfile.v_chkVersandNoEmail And RegexUtilities.IsValidEmail(main.selectedProfile.v_AbsenderEMail) Then
                    GLSShipmentorder.addresses.alternativeShipper.email = Versandart.Trimlength(main.selectedProfile.v_AbsenderEMail, 100)
                End If
                GLSShipmentorder.addresses.alternativeShipper.mobile = Versandart.Trimlength(main.selectedProfile.v_AbsenderTel, 40)

                ' Reference slots: 0 AuftragsNr, used in error logs; 1 SheetNr, the key for the
                ' database update; 2 BestellNr; 3 Paketmenge.
                ReDim Preserve GLSShipmentorder.references(3)
                GLSShipmentorder.references(0) = orders.Rows(counter)("AuftragsNr")
                GLSShipmentorder.references(1) = orders.Rows(counter)("SheetNr")
                GLSShipmentorder.references(2) = orders.Rows(counter)("BestellNr")
                GLSShipmentorder.references(3) = orders.Rows(counter)("Paketmenge")

                ' One parcel entry per package, e.g. Paketmenge 2 gives upper bound 1 and two
                ' parcels.
                ReDim Preserve GLSShipmentorder.parcels(CInt(orders.Rows(counter)("Paketmenge") - 1))
                For i As Integer = 0 To GLSShipmentorder.parcels.Count - 1
                    If main.selectedProfile.Specialcode.Contains("AAAA") And main.selectedProfile.v_Gewicht_proPaket And           'Sonderrutine Pauschal für jedes Paket 111g in Adressfeld 1 eintragen
                       main.selectedProfile.v_Gewicht_PaketAAAA Then
                        ' Manual weight entry under the same "AAAA" conditions as in ShipIT, but
                        ' here the dialog gets Paketmenge as its fourth argument, and the entered
                        ' weight is not rounded.
                        Dim frmPaketgewicht As New frmPaketgewicht(orders.Rows(counter)("AuftragsNr"), GLSShipmentorder.addresses.delivery.name1 & ", " & GLSShipmentorder.addresses.delivery.zipCode & ", " & GLSShipmentorder.addresses.delivery.city, CStr(i + 1), orders.Rows(counter)("Paketmenge"), 0.0)
                        If frmPaketgewicht.ShowDialog = DialogResult.OK Then
                            GLSShipmentorder.parcels(i).weight = frmPaketgewicht.Gewicht
                        Else
                            Return Nothing
                        End If
                    ElseIf main.selectedProfile.v_Gewicht_proPaket Then
                        ' Full order weight per parcel, or the weight split by Paketmenge, with 1
                        ' as the minimum in both cases, as in the ShipIT conversion.
                        GLSShipmentorder.parcels(i).weight = Math.Round(orders.Rows(counter)("Gewicht") / 1, 4)
                        If GLSShipmentorder.parcels(i).weight < 1 Then GLSShipmentorder.parcels(i).weight = 1
                    Else
                        GLSShipmentorder.parcels(i).weight = Math.Round(orders.Rows(counter)("Gewicht") / orders.Rows(counter)("Paketmenge"), 4)
                        If GLSShipmentorder.parcels(i).weight < 1 Then GLSShipmentorder.parcels(i).weight = 1
                    End If

                    ' Unlike ShipIT, the service name is attached to each parcel, and only when
                    ' GetProdukt returns a non-empty value.
                    If Not String.IsNullOrEmpty(Versandart.GetProdukt(orders.Rows(counter)("Versandtyp"))) Then
                        ReDim Preserve GLSShipmentorder.parcels(i).services(0)
                        GLSShipmentorder.parcels(i).services(0).name = Versandart.GetProdukt(orders.Rows(counter)("Versandtyp"))
                    End If
                Next
                ' The incoterm comes from the same profile mapping of Konditionen_Lieferart as in
                ' the ShipIT path.
                GLSShipmentorder.incoterm = main.selectedProfile.GetGLSIncotermOptions(orders.Rows(counter)("Konditionen_Lieferart"))
                summary(counter) = JsonConvert.SerializeObject(GLSShipmentorder, Formatting.None)
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(counter)("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
            Next
            ' A fully built array comes back only when every row converted without an exception or
            ' a cancelled dialog.
            Return summary
        Catch ex As Exception
            RaiseEvent AddVersandlog("Fehler bei der Verarbeitung des Auftrags (" & ex.Message & ")", frmMain.LogIcons.Error)
            Return Nothing
        End Try

    End Function

#End Region

End Class
'GLS Documentation
'Webserviceaufruf: http://api.gls-group.net/sandbox/public-ws/v1/shipments
'                  http://api.gls-group.net/public-ws/v1/shipments 

'Siehe auch/ Hauptseite: GLS Deutschland Webservice

'Allgemeines
'GLS Getrenntschreibweise wird angewendet
'Basic Authentication im Webserviceaufruf
'GLS verwendet für die Identifikation und Freischaltung 
'für den Webserviceaufruf derzeit Basic Authentication im Http 
'Header. Die Client Authentication  wird ab 2014 umgesetzt. 
'Header-Parameter
'Aufrufparameter Erklärung 
'-Accept-Language" content="de Alle Texte des Responses optional 
'in deutscher Sprache 
'-Authorization" content="bearer ABCDEFG verpflichtend i.V.m. 
'zugeteiltem Gls-Account, Kundennummer
'-Content-Type" content="application/json verpflichtend 
'-Accept-Charse t content="utf-8verpflichtend
'Post Parameter (Json)

'Markenbildreferenz MBR: Wird durch das Sendungsverzeichnis generiert


'Mailautomatik:
'Der Zustellversuch mit Laufzettel ist nachverarbeitbar. 
'Mailbenachrichtigungen sind möglich, solange diese auf Deutsche, 
'normale Adressen zugestellt werden (*.DE)
'Eigene bestimmende Referenzen:
'Jede Variable als toString() kann als Referenz- oder Auftragsnummer dienen. Dateinummer
'Bei Vergabe als ganzzahliges Format auf max. 11-stellig darf die Zahl nicht größer als 999999999999 sein
'Alpha-numerisch können Sonderzeichen wie Kaufmanns-Und (&), Apostroph, Divisionszeichen, 
'Klammerzeichen, Prozentzeichen als Kennungswerte erfasst werden. Das Zeichen * wird nicht akzeptiert
'Bestellnummern, Sheetnummern, Referenz1, Referenz2, Referenz3, Alternativnummer (siehe Alternativ Zustellung)
'GLSNewShipmentDin5008FromLex.BlockNr -> Textparameter (Maximal 4-5 Zeichen (Blocknr. max. 10 Zeichen)
'GLSNewShipmentDin5008FromLex.StrNr -> Textparameter (Maximal 6 Zeichen) (Strassennr. max 10 Zeichen)
'GLSNewShipmentDin5008FromLex.Price -> dezimal mit 2 Nachkommastellen (Decimal)

'Paketnummer ohne Sonderzeichen in Maximal 16-stellig; 
'Paketnummer als Barcode in Codierung Code 128.  
