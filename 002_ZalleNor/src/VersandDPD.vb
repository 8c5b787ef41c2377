' Turns selected DPD shipping orders into parcel labels through one of two DPD web interfaces and
' records the results. The grid overload of Shipment copies the ticked DPD rows into a DataTable,
' splits them into batches and passes each batch to the DataTable overload. That overload picks
' the cloud path (setCloudOrderLive, then CreateCloudOrderLive) or the login-based path
' (ShipmentOrders, then createShipmentOrder) from the profile's v_DPD_Service. Both paths write
' the returned PDFs into a per-year folder under the label directory, call lw.AuftragNotizKontakt,
' set the franked flag in FK_Auftrag and can start label printing. Settings are read from
' main.selectedProfile throughout, and the login result is cached in _login between calls.
Imports ZalleNor.com.dpd.cloud
Imports PdfSharp.Pdf
Imports System.Threading
Imports ZalleNor.com.dpd.ShipmentService
Imports ZalleNor.com.dpd.LoginService

''' <summary>
''' The cached DPD login is the only state kept between batches. Every other setting is read from
''' main.selectedProfile at the moment of each call, so a profile change takes effect on the next
''' batch for everything except a login that is already cached.
''' </summary>
Public Class VersandDPD
    ''' <summary>
    ''' Declared WithEvents, so handlers for events of this Lexware instance can be attached with
    ''' Handles. Here it is used to call AuftragNotizKontakt for each parcel that received a label.
    ''' </summary>
    Public WithEvents lw As New Lexware
    ''' <summary>
    ''' Raised for progress, warning and error messages, and the caller decides where to show them.
    ''' Many failures in this class are reported only through this event, while the Boolean results
    ''' stay coarse.
    ''' </summary>
    Event AddVersandlog(ByVal text As String, ByVal icon As frmMain.LogIcons)

    ''' <summary>
    ''' Entry point for one batch: logs the row count with singular or plural text, then dispatches
    ''' by v_DPD_Service. With zero rows nothing is sent and the result is False, because the
    ''' implicit return variable Shipment is never assigned in this overload.
    ''' </summary>
    Function Shipment(ByVal orders As DataTable) As Boolean
        RaiseEvent AddVersandlog("Starte Validierung der Daten...", frmMain.LogIcons.Info)
        If orders.Rows.Count = 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftrag wird geprüft", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge werden geprüft", frmMain.LogIcons.Info)
        End If
        If orders.Rows.Count > 0 Then
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
            ' Value 0 uses the cloud interface and 1 uses the login/token web service. Any other
            ' value falls through the Select and returns False.
            Select Case main.selectedProfile.v_DPD_Service
                Case 0 'New DPD Cloud
                    ' Sandbox mode only adds a log line here. Both branches call
                    ' CreateCloudOrderLive, which reads v_DPD_Sandbox again and picks the sandbox
                    ' credentials itself.
                    If main.selectedProfile.v_DPD_Sandbox = "true" Then
                        RaiseEvent AddVersandlog("DPD Sandboxmodus aktiv", frmMain.LogIcons.Info)
                        Return CreateCloudOrderLive(orders)
                    Else
                        Return CreateCloudOrderLive(orders)
                    End If
                Case 1
                    Return createShipmentOrder(orders)
            End Select
        Else
            RaiseEvent AddVersandlog("es wurden keine Aufträge ausgewählt", frmMain.LogIcons.Info)
        End If
        ' Reached when no rows were given or the service value is neither 0 nor 1. Shipment then
        ' still holds its default False.
        Return Shipment
    End Function

    ''' <summary>
    ''' Grid overload: collects rows that have Etikett ticked and a Versandtyp starting with "DPD"
    ''' into a DataTable shaped like the grid, then sends them through the DataTable overload in
    ''' batches. With v_DPDSingleTransfer each row goes out alone. Otherwise a batch is flushed
    ''' before its running Paketmenge total would pass 30. The result is the And of all batch
    ''' results, and True when no row qualified.
    ''' </summary>
    Function Shipment(ByVal orders As DataGridViewRowCollection) As Boolean
        Dim data As New DataTable
        'Header aus DataGridView einfügen
        Dim dpd_avis As Boolean = False
        Dim rowcount As Integer = 0
        Shipment = True
        Try
            ' Columns are taken from the grid of the first row, so an empty collection throws
            ' here. The error is logged, the row loop below then has nothing to visit, and the
            ' method returns True.
            For Each c As DataGridViewColumn In orders(0).DataGridView.Columns
                data.Columns.Add(c.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", frmMain.LogIcons.Error)
        End Try
        'Zeilen mit ausgewählt Kopieren 
        For Row = 0 To orders.Count - 1
            ' Etikett is compared with True, so the cell value must convert to a Boolean. Rows
            ' with a DPD Versandtyp but no tick only set dpd_avis in the ElseIf below.
            If orders(Row).Cells("Etikett").Value = True AndAlso orders(Row).Cells("Versandtyp").Value IsNot Nothing AndAlso orders(Row).Cells("Versandtyp").Value.ToString.StartsWith("DPD") Then
                dpd_avis = True
                ' Running parcel count of the current batch. Paketmenge is added before the flush
                ' check, so the check sees the total including this row.
                rowcount += orders(Row).Cells("Paketmenge").Value

                'Zwischenupload falls mehr als 25 Adressen + 5 Sicherheitsabstand
                If main.selectedProfile.v_DPDSingleTransfer = False AndAlso rowcount > 30 Then
                    ' Flushes the rows collected so far, without the current row. Example:
                    ' Paketmenge 10, 15 and 8 give running totals 10, 25 and 33. At 33 the first
                    ' two rows (25 parcels) are sent, the count restarts at 8, and the third row
                    ' starts the next batch.
                    data = main.FixTable(data)
                    ' And, not AndAlso, so the call to the DataTable overload runs for every batch
                    ' even after an earlier batch failed. Any single failure still makes the
                    ' overall result False.
                    Shipment = Shipment And Shipment(data)
                    ' The new batch begins with the current row alone, so that row's parcels
                    ' become the starting count.
                    rowcount = orders(Row).Cells("Paketmenge").Value
                    data.Rows.Clear()
                End If
                data.Rows.Add()
                For ccol As Integer = 0 To orders(Row).DataGridView.Columns.Count - 1
                    Try
                        ' Values are matched by grid column name, which equals the DataTable
                        ' column name created above. A failing cell is logged and left at its
                        ' default, and the rest of the row is still copied.
                        data.Rows(data.Rows.Count - 1)(orders(Row).DataGridView.Columns(ccol).Name) = orders(Row).Cells(ccol).Value
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", frmMain.LogIcons.Error)
                    End Try
                Next
                ' Single-transfer mode sends each qualifying row as its own batch right after
                ' copying it and resets the running count. The 30-parcel flush above is skipped in
                ' this mode.
                If main.selectedProfile.v_DPDSingleTransfer = True Then
                    data = main.FixTable(data)
                    Shipment = Shipment And Shipment(data)
                    rowcount = 0
                    data.Rows.Clear()
                End If
            ElseIf orders(Row).Cells("Versandtyp").Value IsNot Nothing AndAlso orders(Row).Cells("Versandtyp").Value.ToString.StartsWith("DPD") Then
                dpd_avis = True
            End If
        Next
        ' Sends whatever remains after the loop in batch mode. In single-transfer mode everything
        ' was already sent inside the loop.
        If main.selectedProfile.v_DPDSingleTransfer = False Then
            Try
                If data.Rows.Count > 0 Then
                    data = main.FixTable(data)
                    Shipment = Shipment And Shipment(data)
                Else
                    ' No collected rows means nothing to send, which counts as success whether or
                    ' not unticked DPD rows were seen.
                    If dpd_avis = True Then
                        Shipment = True
                    Else
                        Shipment = True
                    End If
                End If
            Catch ex As Exception
                RaiseEvent AddVersandlog(ex.Message & ",DPD Verarbeitung", frmMain.LogIcons.Error)
                Shipment = False
            End Try
        End If

        Return Shipment
    End Function

    ''' <summary>
    ''' Cached login result used by getAuth, createShipmentOrder and ShipmentOrders. It stays for
    ''' the lifetime of this instance unless it is reset through the setter.
    ''' </summary>
    Private _login As Login
    ''' <summary>
    ''' Logs in on first use and returns the cached Login afterwards. A failed login is logged and
    ''' returns Nothing without caching, so the next access tries again. Callers must cope with
    ''' Nothing: createShipmentOrder checks for it, and ShipmentOrders catches the resulting
    ''' exception.
    ''' </summary>
    Private Property getAuth As Login
        Get
            If _login Is Nothing Then
                'Setup
                Try
                    Dim AuthService = New LoginServicePublic_2_0
                    ' Sandbox mode ignores the profile's user and password and logs in with
                    ' constant sandbox credentials. Both branches pass "de_DE" as the language.
                    If main.selectedProfile.v_DPD_Sandbox = "true" Then
                        _login = AuthService.getAuth("sandboxdpd", "<DPD_SANDBOX_PASSWORD>", "de_DE")
                    Else
                        _login = AuthService.getAuth(main.selectedProfile.v_DPD_User, main.selectedProfile.v_DPD_Pass, "de_DE")
                    End If
                Catch ex As Exception
                    Dim msg As String = ""
                    ' dpdErrorObject pulls the service's fault text out of the exception, so the
                    ' log line carries more than the generic exception message.
                    dpdErrorObject(ex, msg)
                    RaiseEvent AddVersandlog(ex.Message & " " & msg, frmMain.LogIcons.Error)
                End Try
            End If
            Return _login
        End Get
        Set(value As Login)
            ' Assigning Nothing makes the next read log in again, which is how a cached token can
            ' be discarded.
            _login = value
        End Set
    End Property
    ''' <summary>
    ''' Extracts readable error text from a web-service fault by reflection, so it works with any
    ''' exception type that exposes a Detail property. The text goes into getCoreErrorMessage. The
    ''' returned object is the detail, or a plain Object when none was found, and the callers shown
    ''' use only the message. Reflection failures are swallowed, so an exception without Detail just
    ''' yields its own Message through the last step.
    ''' </summary>
    Private Function dpdErrorObject(ByRef dpdExeption As Exception, ByRef getCoreErrorMessage As String) As Object
        'ist selbst meistens leer und enthaelt getCoreErrorMessage
        Dim FaultInfo As New Object
        Dim isDbError As Boolean = False
        'Die Fehlerhirarchie sieht so aus:
        '1. "Ero" A3 (Fehlernummer) "NameOfProcedure  95918 (Datenbankfehler?!?)
        '2. " " "B(B3)"
        '3. "Fault occured" 
        '4. "Fehlertext" A3 (Fehlernummer) "SQL?.???? DbeError 3 (Tabelleneintagsfehler?)
        Try
            'ist der abgerufene CoreError
            Dim dpdCoreError = dpdExeption.GetType.GetProperty("Detail").GetValue(dpdExeption, Nothing)
            ' Reaching this test means a Detail property exists. For a type without it,
            ' GetProperty returns Nothing, the call above throws, and the Catch ends the block
            ' with isDbError still False.
            If dpdCoreError IsNot Nothing Then
                isDbError = True
                Dim dbErrCode = dpdCoreError.GetType.GetProperty("errorCode").GetValue(dpdCoreError, Nothing)
                Dim dbErrText = dpdCoreError.GetType.GetProperty("errorMessage").GetValue(dpdCoreError, Nothing)
            End If
            ' FaultInfo becomes the detail object even when that is Nothing, replacing the
            ' placeholder Object.
            FaultInfo = dpdCoreError
        Catch ex As Exception

        End Try
        'Bei Datenbankfehlern (Foreign-Key-Check oder!) steht die Fehlerbeschreibung eine Schachtel weiter
        Try
            ' The inner text is consulted only when a detail existed and the top-level message is
            ' empty or the generic "Fault occured". A specific top-level message wins in the final
            ' step anyway.
            If isDbError AndAlso (dpdExeption.Message.ToString = "" Or dpdExeption.Message.ToString = "Fault occured") Then
                Dim FaultDetail = dpdExeption.GetType.GetProperty("Detail").GetValue(dpdExeption, Nothing)
                ' InnerText is also read by reflection. For a detail type without that property,
                ' GetProperty returns Nothing, the call throws and the Catch swallows the
                ' exception.
                If FaultDetail.GetType.GetProperty("InnerText").GetValue(FaultDetail, Nothing) IsNot Nothing Then
                    Dim Faulttext = FaultDetail.GetType.GetProperty("InnerText").GetValue(FaultDetail, Nothing)
                    If Faulttext IsNot Nothing AndAlso Faulttext.ToString > "" Then
                        FaultInfo = FaultDetail
                    End If
                    ' Multi-line fault text becomes one log line. For example, "Satz A" + LF +
                    ' "Satz B" becomes "Satz A; Satz B" after trimming.
                    getCoreErrorMessage = Faulttext.ToString.Trim.Replace(vbLf, "; ")
                End If
            End If
        Catch ex As Exception
        End Try

        ' A non-empty message that does not contain "Fault occured" overrides anything found in
        ' the detail. The detail text therefore survives only when the top-level message is empty
        ' or generic.
        If dpdExeption.Message.ToString.Length > 0 AndAlso Not dpdExeption.Message.ToString.Contains("Fault occured") Then
            getCoreErrorMessage = dpdExeption.Message.ToString
        End If
        Return FaultInfo
    End Function


    ''' <summary>
    ''' Login-based path: converts all rows first, checks the profile's user, password and label
    ''' directory, then sends one storeOrders call per converted order with the cached token. Each
    ''' success writes that order's PDF, records its parcel numbers and sets the franked flag.
    ''' Failures are logged per order and do not stop the rest. Returns False for missing settings
    ''' or a failed conversion, and True once the loop has finished, even when single orders were
    ''' rejected.
    ''' </summary>
    Private Function createShipmentOrder(orders As DataTable) As Boolean
        ' Conversion runs before the settings checks, so any weight dialogs appear even when the
        ' batch is then rejected for a missing user, password or directory.
        Dim shipmentservicedata() = ShipmentOrders(orders)
        ' Paketliste starts with one empty slot and grows by one for each label written, so its
        ' Count minus one is the number of labels. Example: two stored orders give Count 3 and a
        ' usage count of 2.
        Dim Paketliste(0) As String
        If String.IsNullOrEmpty(main.selectedProfile.v_DPD_User) Then
            RaiseEvent AddVersandlog("DPD: Es wurde keine Benutzer angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_DPD_Pass) Then
            RaiseEvent AddVersandlog("DPD: Es wurde kein Passwort angegeben", frmMain.LogIcons.Error)
            Return False
        ElseIf String.IsNullOrEmpty(main.selectedProfile.v_Paketmarkenverzeichnis) Then
            RaiseEvent AddVersandlog("DPD:Es wurde kein Paketmarkenverzeichnis angegeben", frmMain.LogIcons.Error)
            Return False
        Else
            If shipmentservicedata IsNot Nothing Then
                For Each sd In shipmentservicedata

                    ' getAuth is read on every iteration but logs in only once while it succeeds.
                    ' A missing or empty token skips this order with a log line, and the loop
                    ' moves on.
                    If getAuth IsNot Nothing AndAlso getAuth.authToken.Length > 0 Then
                        Dim Shipment_oertlich As New ZalleNor.com.dpd.ShipmentService.ShipmentServicePublic_4_4



                        ' The header built from the cached login is what authorizes storeOrders.
                        ' The request built below carries only the order and the print options.
                        Shipment_oertlich.authenticationValue = New authentication
                        With Shipment_oertlich.authenticationValue
                            .delisId = getAuth.delisId
                            .authToken = getAuth.authToken
                            .messageLanguage = "de_DE"
                        End With

                        Try
                            ' Each request holds exactly one order, so shipmentResponses(0) below
                            ' is read as the response for sd.
                            Dim SO As New storeOrders
                            SO.order = New shipmentServiceData(0) {}
                            SO.order(0) = sd
                            'eventuell bei Frankaturbereitstellung
                            SO.printOptions = New printOptions
                            SO.printOptions.printOption = New printOption(0) {}
                            SO.printOptions.printOption(0) = New printOption
                            ' One print option: PDF output, paper format from the profile, start
                            ' at the upper-left position. The Specified flags are set so the
                            ' optional values are serialized and sent.
                            With SO.printOptions.printOption(0)
                                .paperFormatSpecified = True
                                .paperFormat = main.selectedProfile.v_DPD_PrintLabelFormat
                                .startPosition = startPosition.UPPER_LEFT
                                .startPositionSpecified = True
                                .outputFormat = OutputFormatType.PDF
                            End With
                            Dim ShipmentResult As New storeOrdersResponse
                            ShipmentResult = Shipment_oertlich.storeOrders(SO)

                            ' Labels are stored in a subfolder named after the current year,
                            ' created when it is missing.
                            If Not System.IO.Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then
                                System.IO.Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                            End If
                            ' faults being Nothing marks success. Otherwise only the first fault's
                            ' message is logged, and no file or update is made for this order.
                            If ShipmentResult.orderResult.shipmentResponses(0).faults Is Nothing Then
                                'Labelin Datei schreiben
                                Dim yie = Now.ToString("HHmmss") & "_"
                                ' The file name is HHmmss_ plus the identification number returned
                                ' for the shipment plus _DPD.pdf, so at 14:30:05 it starts with
                                ' 143005_. FileMode.Create replaces an existing file with the same
                                ' name.
                                Dim Etikettendatei As New System.IO.BinaryWriter(System.IO.File.Open(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & yie & ShipmentResult.orderResult.shipmentResponses(0).identificationNumber & "_DPD.pdf", System.IO.FileMode.Create))
                                Etikettendatei.Write(ShipmentResult.orderResult.output.content)
                                Etikettendatei.Close()
                                ' Grows the list by one and stores the path just written in the
                                ' new last slot. The loop below links that path to every parcel of
                                ' this order.
                                ReDim Preserve Paketliste(Paketliste.Count)
                                Paketliste(Paketliste.Count - 1) = main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & yie & ShipmentResult.orderResult.shipmentResponses(0).identificationNumber & "_DPD.pdf"
                                ' One pass per parcel. The note and the database update both use
                                ' mpsCustomerReferenceNumber2, which ShipmentOrders filled from
                                ' SheetNr, so that field must keep carrying SheetNr for the order
                                ' to be found.
                                For Each info In ShipmentResult.orderResult.shipmentResponses(0).parcelInformation
                                    lw.AuftragNotizKontakt(sd.generalShipmentData.mpsCustomerReferenceNumber2, Paketliste(Paketliste.Count - 1), info.parcelLabelNumber, "Versand-ID DPD " & info.parcelLabelNumber)
                                    If main.selectedProfile.v_TrackingnummerFreifeldChk Then
                                        If main.selectedProfile.v_TrackingNrmitPräfiximFF Then
                                            ' The free-field column is szUserdefined followed by
                                            ' v_TrackingnummerFreifeld + 1, so setting 2 targets
                                            ' szUserdefined3. Each parcel appends its number, with
                                            ' a "DPD " prefix in this branch and a trailing space,
                                            ' so a three-parcel order gets three numbers. Single
                                            ' quotes in the values are doubled for the SQL
                                            ' literal.
                                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'DPD " & Replace(info.parcelLabelNumber, "'", "''") & " ' WHERE SheetNr = '" & Replace(sd.generalShipmentData.mpsCustomerReferenceNumber2, "'", "''") & "'")
                                        Else
                                            ' Same update without the prefix: only the parcel
                                            ' number and a space are appended.
                                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'" & Replace(info.parcelLabelNumber, "'", "''") & " ' WHERE SheetNr = '" & Replace(sd.generalShipmentData.mpsCustomerReferenceNumber2, "'", "''") & "'")
                                        End If
                                    Else
                                        ' Without the free-field option only the franked flag is
                                        ' set, once per parcel of the order.
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & Replace(sd.generalShipmentData.mpsCustomerReferenceNumber2, "'", "''") & "'")
                                    End If
                                Next
                            Else
                                RaiseEvent AddVersandlog(ShipmentResult.orderResult.shipmentResponses(0).faults(0).message, frmMain.LogIcons.Error)
                            End If

                        Catch ex As Exception
                            Dim msg As String = ""
                            dpdErrorObject(ex, msg)
                            RaiseEvent AddVersandlog(ex.Message & " " & msg, frmMain.LogIcons.Error)
                        End Try
                    Else
                        RaiseEvent AddVersandlog("DPD: keinen Auth-Token erhalten", frmMain.LogIcons.Error)
                    End If

                Next

                ' Usage is counted once per written label file. Exceptions from the license
                ' counter are swallowed and cannot change the shipment result.
                If Paketliste.Count > 1 Then
                    'Versandlog zählen
                    Try
                        main.lic.SetUseCounter(LorviLia.Licenser.activitytype.TESTVERSAND, Paketliste.Count - 1)
                    Catch ex As Exception

                    End Try
                End If
                ' Printing hands the whole Paketliste, including its empty first slot, to the
                ' form's BackgroundWorker.
                If main.selectedProfile.v_DPD_PrintLabel Then
                    RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)
                    Dim pd As frmMain.Printdata
                    pd.files = Paketliste
                    pd.Printer = main.selectedProfile.v_DPD_Labelprinter
                    ' RunWorkerAsync throws when the worker is already busy, so no other print job
                    ' may be running when this line is reached.
                    frmMain.BackgroundWorker1.RunWorkerAsync(pd)
                    'Der Drucker kann langsam sein, darum warten wir bis der fertig ist
                    Do
                        ' Polls every 100 ms and pumps the message loop with DoEvents, so the
                        ' window stays responsive while this method blocks until printing ends.
                        ' Other event handlers can run during this wait.
                        Thread.Sleep(100)
                        Application.DoEvents()
                    Loop Until frmMain.BackgroundWorker1.IsBusy = False
                End If
                ' True once every converted order was attempted, regardless of how many were
                ' stored.
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Converts each DataTable row into one shipmentServiceData for the login-based service,
    ''' filling general data, product, recipient, sender, parcels and service flags. A failure in
    ''' any section, or a cancelled weight dialog, returns Nothing for the whole batch, so either
    ''' every row converts or nothing is sent. The array index matches the row index.
    ''' </summary>
    Private Function ShipmentOrders(ByVal orders As DataTable) As shipmentServiceData()
        Dim value(orders.Rows.Count - 1) As shipmentServiceData
        Try
            For i = 0 To (orders.Rows.Count - 1)
                Dim sd As New shipmentServiceData
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " wird konvertiert", frmMain.LogIcons.Info)
                Dim sendingdepot As String = ""
                Try
                    ' The sending depot comes from the login. If the login failed, getAuth is
                    ' Nothing and this access throws, and the depot stays empty while conversion
                    ' continues.
                    sendingdepot = getAuth.depot

                Catch ex As Exception
                    RaiseEvent AddVersandlog("getAuth.depot failed", frmMain.LogIcons.Error)
                End Try
                ' Das DPD-Depot muss als Text 4-stellig uebergeben werden, wobei dem leeren Feld eine 0 voranzustellen ist
                If sendingdepot.Length = 3 Then sendingdepot = "0" & sendingdepot

                Try
                    sd.generalShipmentData = New generalShipmentData()
                    With sd.generalShipmentData
                        ' Reference 2 holds SheetNr, and createShipmentOrder later uses it to find
                        ' the order for the note and the database update. All four references are
                        ' cut to 35 characters by Versandart.Trimlength.
                        .mpsCustomerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)     ' ggf. Versandscheinnr.
                        .mpsCustomerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("SheetNr"), 35)     ' ggf. Versandscheinnr.
                        .mpsCustomerReferenceNumber3 = Versandart.Trimlength(orders.Rows(i)("BestellNr"), 35)     ' ggf. Versandscheinnr.
                        .mpsCustomerReferenceNumber4 = Versandart.Trimlength(orders.Rows(i)("Paketmenge"), 35)     ' ggf. Versandscheinnr.
                        ' identificationNumber is set from AuftragsNr without trimming. The label
                        ' file name later uses the identificationNumber returned by the service.
                        .identificationNumber = orders.Rows(i)("AuftragsNr")
                        .sendingDepot = sendingdepot
                        sd.productAndServiceData = New productAndServiceData
                        ' Versandart.GetProdukt yields a product code string. Each code selects a
                        ' DPD product, and some codes add ex-works and/or Saturday delivery; for
                        ' example, "2" gives CL plus ex-works and "16" gives E12 with both flags.
                        ' Unlisted codes fall back to CL with no extra flags.
                        Select Case Versandart.GetProdukt(orders.Rows(i)("Versandtyp"))
                            Case "0" 'Classic
                                .product = generalShipmentDataProduct.CL
                            Case "13" 'Express 18
                                .product = generalShipmentDataProduct.E18
                            Case "11" 'Express 12
                                .product = generalShipmentDataProduct.E12
                            Case "9" 'Express 10
                                .product = generalShipmentDataProduct.E10
                            Case "7"
                                .product = generalShipmentDataProduct.E830
                            Case "17" 'Express Freight Classic National
                                .product = generalShipmentDataProduct.IE2
                            Case "2" 'ClassicFreight on Pallets
                                .product = generalShipmentDataProduct.CL
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case "14"
                                .product = generalShipmentDataProduct.E18
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case "12" 'Express Freight 12 uhr
                                .product = generalShipmentDataProduct.E12
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case "10"
                                .product = generalShipmentDataProduct.E10
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case "8"
                                .product = generalShipmentDataProduct.E830
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case "15" 'Express Freight 12 uhr plus Samstag
                                .product = generalShipmentDataProduct.E12
                                sd.productAndServiceData.saturdayDelivery = True
                                sd.productAndServiceData.saturdayDeliverySpecified = True
                            Case "16" 'Freight 12 uhr  plus Saturday Frei haus
                                .product = generalShipmentDataProduct.E12
                                sd.productAndServiceData.saturdayDelivery = True
                                sd.productAndServiceData.saturdayDeliverySpecified = True
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case "1"
                                .product = generalShipmentDataProduct.CL
                                ' Code "1" adds a predict notification by e-mail (channel 1,
                                ' language DE) only for a valid address of at most 50 characters.
                                ' Otherwise it logs a warning, and the order still goes out as CL
                                ' without the notification.
                                If RegexUtilities.IsValidEmail(orders.Rows(i)("Anschrift_Email")) Then
                                    If orders.Rows(i)("Anschrift_Email").ToString.Length < 51 Then
                                        sd.productAndServiceData.predict = New notification
                                        sd.productAndServiceData.predict.channel = 1
                                        sd.productAndServiceData.predict.value = orders.Rows(i)("Anschrift_Email")
                                        sd.productAndServiceData.predict.language = "DE"
                                    Else
                                        RaiseEvent AddVersandlog("Emailadresse " & orders.Rows(i)("Anschrift_Email") & " ist für die Kundenbenachrichtigung von DPD zu lang (>50 Zeichen)", frmMain.LogIcons.Exclamation)
                                    End If
                                Else
                                    RaiseEvent AddVersandlog("Emailadresse " & orders.Rows(i)("Anschrift_Email") & " ist ungültig", frmMain.LogIcons.Exclamation)
                                End If


                            Case "3" 'ClassicFreight  zwischen 1 und 5Paletten -Auf Anfrage (oder so)
                                .product = generalShipmentDataProduct.CL
                                sd.productAndServiceData.exWorksDelivery = True
                                sd.productAndServiceData.exWorksDeliverySpecified = True
                            Case Else
                                .product = generalShipmentDataProduct.CL
                        End Select
                        ' Gewicht is multiplied by 100 for the shipment weight, so 2.5 becomes
                        ' 250. The cloud paths send Gewicht unscaled.
                        .mpsWeight = orders.Rows(i)("Gewicht") * 100
                        .mpsWeightSpecified = True

                    End With
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Fehler generalShipmentData", frmMain.LogIcons.Error)
                    ' A failure in this section discards all rows converted so far, not only this
                    ' one.
                    Return Nothing
                End Try
                'DPD Auftag nach Lieferadresse
                Try
                    sd.generalShipmentData.recipient = New addressWithType()
                    With sd.generalShipmentData.recipient
                        ' Lengths are 35 for names, street, city and contact, 8 for house number
                        ' and 9 for postcode. E-mail is added only when e-mail sending is not
                        ' disabled and the address is valid. Phone is added only when the profile
                        ' enables it.
                        .name1 = Versandart.Name(orders.Rows(i), 1, 35)
                        .name2 = Versandart.Name(orders.Rows(i), 2, 35)
                        .street = Versandart.Trimlength(orders.Rows(i)("Anschrift_Strasse"), 35)
                        .houseNo = Versandart.Trimlength(orders.Rows(i)("Anschrift_HausNr"), 8)
                        .state = Nothing
                        .country = Versandart.GetIsoCode(orders.Rows(i)("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)

                        .zipCode = Versandart.Trimlength(orders.Rows(i)("Anschrift_Plz"), 9)
                        .city = Versandart.Trimlength(orders.Rows(i)("Anschrift_Ort"), 35)
                        .contact = Versandart.Trimlength(orders.Rows(i)("Anschrift_Ansprech"), 35)
                        If main.selectedProfile.v_chkVersandNoEmail = False And RegexUtilities.IsValidEmail(orders.Rows(i)("Anschrift_Email")) Then
                            .email = Versandart.Trimlength(orders.Rows(i)("Anschrift_Email"), 100)
                        End If
                        If main.selectedProfile.v_DPDMitTelefonnummer Then
                            .phone = Versandart.Trimlength(orders.Rows(i)("Anschrift_Tel1"), 30)
                        End If
                    End With
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Fehler Lieferadresse", frmMain.LogIcons.Error)
                    Return Nothing
                End Try
                'DPD Auftrag nach Absendeadresse
                Try
                    ' The sender comes from the ABS_ columns of the same row, so each order
                    ' carries its own sender. Customer number, contact and phone are sent as empty
                    ' strings.
                    sd.generalShipmentData.sender = New addressWithType()
                    With sd.generalShipmentData.sender
                        .name1 = Versandart.ABSName(orders.Rows(i), 1, 35)
                        .name2 = Versandart.ABSName(orders.Rows(i), 2, 35)
                        .street = Versandart.Trimlength(orders.Rows(i)("ABS_Strasse"), 35)
                        .houseNo = Versandart.Trimlength(orders.Rows(i)("ABS_HausNr"), 8)
                        .state = Nothing
                        .country = Versandart.GetIsoCode(orders.Rows(i)("ABS_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
                        .zipCode = Versandart.Trimlength(orders.Rows(i)("ABS_Plz"), 9).Trim
                        .city = Versandart.Trimlength(orders.Rows(i)("ABS_Ort"), 35)
                        .customerNumber = ""
                        .contact = ""
                        .phone = ""
                    End With
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Fehler Absendeadresse", frmMain.LogIcons.Error)
                    Return Nothing
                End Try
                ' Einzelpakete
                Try
                    ReDim sd.parcels(orders.Rows(i)("Paketmenge"))
                    For n As Integer = 0 To (CInt(orders.Rows(i)("Paketmenge")) - 1)
                        sd.parcels(n) = New parcel()
                        With sd.parcels(n)
                            'NUR bis 35 Zeichen, sonst geht die Vergabe der Trackingnummer schief
                            Select Case main.selectedProfile.v_DPD_Referenzangabe
                                ' Settings 0 to 8 choose which columns feed the two parcel
                                ' references, each cut to 35 characters. Any other value sends
                                ' AuftragsNr untrimmed plus the parcel's 1-based position, for
                                ' example 2 for the second of three parcels.
                                Case 0
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("KundenNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                Case 1
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                Case 2
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("BestellNr"), 35)
                                Case 3
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined1"), 35)
                                Case 4
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined2"), 35)
                                Case 5
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined3"), 35)
                                Case 6
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined4"), 35)
                                Case 7
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined5"), 35)
                                Case 8
                                    .customerReferenceNumber1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .customerReferenceNumber2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined6"), 35)
                                Case Else
                                    .customerReferenceNumber1 = orders.Rows(i)("AuftragsNr")
                                    .customerReferenceNumber2 = n + 1
                            End Select
                            ' Special code "AAAA" with both per-parcel weight options asks for
                            ' each parcel's weight in a dialog. The dialog shows the order number,
                            ' the recipient's name, postcode and city, and the parcel's position
                            ' out of Paketmenge. Cancelling returns Nothing and drops the whole
                            ' batch.
                            If main.selectedProfile.Specialcode.Contains("AAAA") And main.selectedProfile.v_Gewicht_proPaket And main.selectedProfile.v_Gewicht_PaketAAAA Then
                                Dim paketdialog As New frmPaketgewicht(orders.Rows(i)("AuftragsNr"), sd.generalShipmentData.recipient.name1 & ", " & sd.generalShipmentData.recipient.zipCode & ", " & sd.generalShipmentData.recipient.city, n + 1, orders.Rows(i)("Paketmenge"), 0)
                                If paketdialog.ShowDialog = DialogResult.OK Then
                                    .weight = paketdialog.Gewicht
                                Else
                                    Return Nothing
                                End If
                            Else
                                If main.selectedProfile.v_Gewicht_proPaket Then
                                    ' Per-parcel mode gives every parcel the full Gewicht*100;
                                    ' otherwise the weight is split evenly. CInt rounds
                                    ' Gewicht*100 to a whole number before the division, so
                                    ' Gewicht 2.5 with Paketmenge 2 gives 250 / 2 = 125 per
                                    ' parcel.
                                    .weight = Math.Round(CInt(orders.Rows(i)("Gewicht") * 100), 4)
                                Else
                                    .weight = Math.Round(CInt(orders.Rows(i)("Gewicht") * 100) / orders.Rows(i)("Paketmenge"), 4)
                                End If
                            End If
                            .weightSpecified = True
                        End With
                    Next
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Fehler Einzelpakete", frmMain.LogIcons.Error)
                    Return Nothing
                End Try

                Try
                    With sd.productAndServiceData
                        ' Every order is sent as a consignment. The food flag is added when the
                        ' profile maps the order's Konditionen_Lieferart to food.
                        .orderType = productAndServiceDataOrderType.consignment
                        If main.selectedProfile.GetDPDFood(orders.Rows(i)("Konditionen_Lieferart")) = True Then
                            .foodSpecified = True
                            .food = True
                        End If
                    End With
                Catch ex As Exception
                    RaiseEvent AddVersandlog("Fehler productAndServiceData", frmMain.LogIcons.Error)
                    Return Nothing
                End Try
                ' Only a fully converted row reaches this point, so no slot in value is still
                ' Nothing when the array is returned.
                value(i) = sd
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
            Next
            Return value
        Catch ex As Exception
            RaiseEvent AddVersandlog("Fehler bei der Verarbeitung des Auftrags (" & ex.Message & ")", frmMain.LogIcons.Error)
            Return Nothing
        End Try

    End Function


    ''' <summary>
    ''' Cloud path against the cloudstage proxy: sends all entries from setCloudOrder in one
    ''' setOrder call and handles the single combined label PDF like CreateCloudOrderLive does.
    ''' Returns False when conversion yields Nothing, no response arrives, Ack is not set or an
    ''' exception occurs.
    ''' </summary>
    Private Function CreateCloudOrder(orders As DataTable) As Boolean
        Dim Paketliste(0) As String
        Dim setOrderReq As New ZalleNor.com.dpd.cloudstage.setOrderRequestType
        ' setCloudOrder returns Nothing only when a weight dialog is cancelled. When the label
        ' limit is reached, it returns the entries built so far, and those are then sent.
        setOrderReq.OrderDataList = setCloudOrder(orders)
        If setOrderReq.OrderDataList Is Nothing Then
            Return False
        End If
        With setOrderReq
            .Version = 100
            .Language = "de_DE"
            ' Sandbox mode uses constant partner and user credentials. Otherwise constant partner
            ' credentials are combined with the profile's DPD user as cloud user ID and its
            ' password as token.
            If main.selectedProfile.v_DPD_Sandbox = "true" Then
                .PartnerCredentials = New ZalleNor.com.dpd.cloudstage.PartnerCredentialType()
                .PartnerCredentials.Name = "DPD Sandbox"
                .PartnerCredentials.Token = "<DPD_SANDBOX_PARTNER_TOKEN>"
                .UserCredentials = New ZalleNor.com.dpd.cloudstage.UserCredentialType()
                .UserCredentials.cloudUserID = 7691
                .UserCredentials.Token = "<DPD_SANDBOX_USER_TOKEN>"
            Else
                .PartnerCredentials = New ZalleNor.com.dpd.cloudstage.PartnerCredentialType()
                .PartnerCredentials.Name = "Beispielhaus Versandtechnik AG"
                .PartnerCredentials.Token = "<DPD_PARTNER_TOKEN>"
                .UserCredentials = New ZalleNor.com.dpd.cloudstage.UserCredentialType()
                .UserCredentials.cloudUserID = main.selectedProfile.v_DPD_User
                .UserCredentials.Token = main.selectedProfile.v_DPD_Pass

            End If
            .OrderAction = ZalleNor.com.dpd.cloudstage.OrderActionType.startOrder
            .OrderSettings = New ZalleNor.com.dpd.cloudstage.OrderSettingsType()
            With .OrderSettings
                .LabelSize = main.selectedProfile.v_DPD_PrintLabelFormat
                .LabelStartPosition = ZalleNor.com.dpd.cloudstage.LabelStartPositionType.UpperLeft
                ' The ship date is today moved forward by v_DeliverydateOffset working days, as a
                ' yyyy-MM-dd string from GetDeliveryDate.
                .ShipDate = GetDeliveryDate(Nothing, main.selectedProfile.v_DeliverydateOffset, main.selectedProfile.v_DeliverydateInclSaturday)
            End With
        End With

        Dim DC As New ZalleNor.com.dpd.cloudstage.DPDCloudService_v1
        Dim setOrderResp As New ZalleNor.com.dpd.cloudstage.setOrderResponseType
        ' Synchronous web-service call that blocks the calling thread until DPD answers.
        setOrderResp = DC.setOrder(setOrderReq)
        ' Handle the response
        If Not setOrderResp Is Nothing Then

            Try
                ' Is there any error from DPD Cloud Service?
                If Not setOrderResp.ErrorDataList Is Nothing AndAlso setOrderResp.ErrorDataList.Count > 0 Then
                    ' Each error entry becomes one log line built only from its non-empty parts.
                    ' The result is set to False, but Ack is still checked below.
                    CreateCloudOrder = False
                    For Each Err As ZalleNor.com.dpd.cloudstage.ErrorDataType In setOrderResp.ErrorDataList
                        Dim ErrorText As String = ""
                        ' Flatten error data
                        If Not String.IsNullOrEmpty(Err.ErrorMsgLong) Then
                            ErrorText &= "Fehler: " + Err.ErrorMsgLong + " "
                        End If
                        If Not String.IsNullOrEmpty(Err.ErrorID) Then
                            ErrorText &= "ID: " & Err.ErrorID & " "
                        End If
                        If Not String.IsNullOrEmpty(Err.ErrorCode) Then
                            ErrorText &= "Code: " + Err.ErrorCode + " "
                        End If
                        If Not String.IsNullOrEmpty(Err.ErrorMsgShort) Then
                            ErrorText &= "Short: " + Err.ErrorMsgShort + " "
                        End If
                        RaiseEvent AddVersandlog(ErrorText, frmMain.LogIcons.Error)
                    Next
                End If

                ' Is there any authentication issue?
                If setOrderResp.Ack = True Then
                    ' Convert Base64 label to binary
                    Dim byteLabel() As Byte = Convert.FromBase64String(setOrderResp.LabelResponse.LabelPDF)

                    ' Labels go into the current year's subfolder of the label directory, created
                    ' when it is missing.
                    If Not System.IO.Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\") Then
                        System.IO.Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\")
                    End If
                    'Labelin Datei schreiben
                    Dim yie = Now.ToString("HHmmss") & "_"
                    ' setOrder answers with one PDF for the whole request. It is named after the
                    ' first part of the first label's YourInternalID, which setCloudOrder built as
                    ' "AuftragsNr;SheetNr"; for example, "4711;S-88" at 14:30:05 gives
                    ' 143005_4711_DPD.pdf.
                    Dim Etikettendatei As New System.IO.BinaryWriter(System.IO.File.Open(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & yie & Split(setOrderResp.LabelResponse.LabelDataList(0).YourInternalID, ";")(0) & "_DPD.pdf", System.IO.FileMode.Create))
                    Etikettendatei.Write(byteLabel)
                    Etikettendatei.Close()
                    ReDim Preserve Paketliste(Paketliste.Count)
                    If Not System.IO.Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then
                        System.IO.Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                    End If
                    Paketliste(Paketliste.Count - 1) = main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & yie & Split(setOrderResp.LabelResponse.LabelDataList(0).YourInternalID, ";")(0) & "_DPD.pdf"
                    ' Each returned label entry stands for one parcel. Its SheetNr part (index 1
                    ' after splitting on ";") ties the parcel number to the order for the note and
                    ' the update, and every note points at the same combined PDF.
                    For Each info In setOrderResp.LabelResponse.LabelDataList
                        lw.AuftragNotizKontakt(Split(info.YourInternalID, ";")(1), Paketliste(Paketliste.Count - 1), info.ParcelNo, "Versand-ID DPD " & info.ParcelNo)
                        If main.selectedProfile.v_TrackingnummerFreifeldChk Then
                            If main.selectedProfile.v_TrackingNrmitPräfiximFF Then
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'DPD " & Replace(info.ParcelNo, "'", "''") & " ' WHERE SheetNr = '" & Replace(Split(info.YourInternalID, ";")(1), "'", "''") & "'")
                            Else
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'" & Replace(info.ParcelNo, "'", "''") & " ' WHERE SheetNr = '" & Replace(Split(info.YourInternalID, ";")(1), "'", "''") & "'")
                            End If
                        Else
                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & Replace(Split(info.YourInternalID, ";")(1), "'", "''") & "'")

                        End If
                    Next
                    ' Paketliste holds one path per request here, so the usage counter rises by
                    ' one per batch regardless of how many parcels the batch had.
                    If Paketliste.Count > 1 Then
                        'Versandlog zählen
                        Try
                            main.lic.SetUseCounter(LorviLia.Licenser.activitytype.TESTVERSAND, Paketliste.Count - 1)
                        Catch ex As Exception

                        End Try
                    End If
                    If main.selectedProfile.v_DPD_PrintLabel Then
                        RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)
                        Dim pd As frmMain.Printdata
                        pd.files = Paketliste
                        pd.Printer = main.selectedProfile.v_DPD_Labelprinter
                        frmMain.BackgroundWorker1.RunWorkerAsync(pd)
                        'Der Drucker kann langsam sein, darum warten wir bis der fertig ist
                        Do
                            Thread.Sleep(100)
                            Application.DoEvents()
                        Loop Until frmMain.BackgroundWorker1.IsBusy = False
                    End If
                    Return True
                End If
            Catch ex As Exception
                ' Exceptions during response handling end with False and no log entry.
                Return False
            End Try
        Else
            RaiseEvent AddVersandlog("Es wurden keine Daten vom DPD Cloud Webservice empfangen", frmMain.LogIcons.Error)
            Return False
        End If
    End Function


    ''' <summary>
    ''' Builds one cloud order entry per parcel for the cloudstage service, copying address, weight,
    ''' references and service from the row. Rows that throw are logged and skipped, a cancelled
    ''' weight dialog returns Nothing, and reaching the label limit returns what was built so far.
    ''' When nothing converts, the result is a one-element array holding Nothing, not Nothing
    ''' itself.
    ''' </summary>
    Private Function setCloudOrder(orders As DataTable) As ZalleNor.com.dpd.cloudstage.OrderDataType()
        Dim orderdata(0) As ZalleNor.com.dpd.cloudstage.OrderDataType
        If orders.Rows.Count > 1 Or orders.Rows.Count < 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge ausgewählt", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftragausgewählt", frmMain.LogIcons.Info)
        End If
        For i = 0 To orders.Rows.Count - 1
            Try
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " wird konvertiert", frmMain.LogIcons.Info)
                ' The limit check adds the row index i to this row's Paketmenge. Example: row 0
                ' with 30 parcels gives 30 and passes, while row 1 with 30 parcels gives 31 and
                ' returns the 30 entries built for row 0.
                If i + orders.Rows(i)("Paketmenge") > 30 Then
                    RaiseEvent AddVersandlog("Es dürfen nur maximal 30 Labels gleichzeitig generiert werden", frmMain.LogIcons.Error)
                    Return orderdata
                End If
                For z As Integer = 1 To orders.Rows(i)("Paketmenge")
                    Try
                        ' The first entry fills the initial slot 0. Every later one grows the
                        ' array by one first, so the new entry goes into the last slot.
                        If Not orderdata(0) Is Nothing Then
                            Array.Resize(orderdata, orderdata.Count + 1)
                        End If
                    Catch ex As Exception
                    End Try
                    If z > 1 Then
                        RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " Paket " & z & " wird konvertiert", frmMain.LogIcons.Info)
                    End If
                    ' Each parcel becomes a separate entry carrying the full address, so an order
                    ' with Paketmenge 3 produces three entries.
                    Dim Order As New ZalleNor.com.dpd.cloudstage.OrderDataType
                    Order.ShipAddress = New ZalleNor.com.dpd.cloudstage.AddressType
                    With Order.ShipAddress
                        .Company = orders.Rows(i)("Anschrift_Firma")
                        If orders.Rows(i)("Anschrift_Anrede") = "Herr" Then
                            .Gender = "male"
                        ElseIf orders.Rows(i)("Anschrift_Anrede") = "Frau" Then
                            .Gender = "female"
                        End If
                        .Salutation = orders.Rows(i)("Anschrift_Anrede")
                        If String.IsNullOrEmpty(orders.Rows(i)("Anschrift_Vorname") & orders.Rows(i)("Anschrift_Name")) Then
                            .Name = orders.Rows(i)("Anschrift_Zusatz")
                        Else
                            .Name = orders.Rows(i)("Anschrift_Name") & ", " & orders.Rows(i)("Anschrift_Vorname")
                        End If
                        .Street = orders.Rows(i)("Anschrift_Strasse")
                        .HouseNo = orders.Rows(i)("Anschrift_HausNr")
                        .ZipCode = orders.Rows(i)("Anschrift_Plz").Trim
                        .City = orders.Rows(i)("Anschrift_Ort")
                        .Country = Versandart.GetIsoCode(orders.Rows(i)("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
                        .State = ""
                        If main.selectedProfile.v_DPDMitTelefonnummer Then
                            .Phone = orders.Rows(i)("Anschrift_Tel1")
                        End If
                        If main.selectedProfile.v_chkVersandNoEmail = False And RegexUtilities.IsValidEmail(orders.Rows(i)("Anschrift_Email")) Then
                            If orders.Rows(i)("Anschrift_Email").ToString.Length < 50 Then
                                .Mail = orders.Rows(i)("Anschrift_Email")
                            Else
                                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & "Emailadresse zu lang: " & orders.Rows(i)("Anschrift_Email"), frmMain.LogIcons.Error)
                            End If
                        End If
                    End With
                    Order.ParcelData = New ZalleNor.com.dpd.cloudstage.ParcelDataType
                    With Order.ParcelData
                        ' YourInternalID joins AuftragsNr and SheetNr with ";". CreateCloudOrder
                        ' splits it on ";" to name the PDF and to find the order, so the first ";"
                        ' must be this separator.
                        .YourInternalID = orders.Rows(i)("AuftragsNr") & ";" & orders.Rows(i)("SheetNr")
                        .Content = "Ware laut Lieferschein"
                        If main.selectedProfile.Specialcode.Contains("AAAA") And main.selectedProfile.v_Gewicht_proPaket And main.selectedProfile.v_Gewicht_PaketAAAA Then
                            Dim paketdialog As New frmPaketgewicht(orders.Rows(i)("AuftragsNr"), Order.ShipAddress.Company & " " & Order.ShipAddress.Name & ", " & Order.ShipAddress.ZipCode & ", " & Order.ShipAddress.City, z, orders.Rows(i)("Paketmenge"), 0)
                            If paketdialog.ShowDialog = DialogResult.OK Then
                                .Weight = paketdialog.Gewicht
                            Else
                                Return Nothing
                            End If
                        Else
                            If main.selectedProfile.v_Gewicht_proPaket Then
                                ' Per-parcel mode sends Gewicht unchanged for every parcel.
                                ' Otherwise it is divided by Paketmenge and rounded to four
                                ' decimals, so 10 over 3 parcels gives 3.3333.
                                .Weight = Math.Round((orders.Rows(i)("Gewicht") / 1), 4)
                            Else
                                .Weight = Math.Round((orders.Rows(i)("Gewicht") / orders.Rows(i)("Paketmenge")), 4)
                            End If
                        End If

                        Select Case main.selectedProfile.v_DPD_Referenzangabe
                            Case 0
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("KundenNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                            Case 1
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                            Case 2
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("BestellNr"), 35)
                            Case 3
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined1"), 35)
                            Case 4
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined2"), 35)
                            Case 5
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined3"), 35)
                            Case 6
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined4"), 35)
                            Case 7
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined5"), 35)
                            Case 8
                                .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined6"), 35)

                        End Select

                        .ShipService = Nothing
                        .ShipService = Versandart.GetProdukt(orders.Rows(i)("Versandtyp"))

                        Select Case .ShipService

                            Case ZalleNor.com.dpd.cloudstage.ShipServiceType.Classic_COD,
                             ZalleNor.com.dpd.cloudstage.ShipServiceType.Express_830_COD,
                             ZalleNor.com.dpd.cloudstage.ShipServiceType.Express_10_COD,
                             ZalleNor.com.dpd.cloudstage.ShipServiceType.Express_12_COD,
                             ZalleNor.com.dpd.cloudstage.ShipServiceType.Express_18_COD,
                             ZalleNor.com.dpd.cloudstage.ShipServiceType.Express_12_COD_Saturday
                                ' Cash-on-delivery services are accepted only for a single parcel,
                                ' which carries Summen_gesamt as amount and AuftragsNr as purpose.
                                ' With more parcels, each parcel iteration logs an error and moves
                                ' to the next.
                                If orders.Rows(i)("Paketmenge") = 1 Then
                                    Order.ParcelData.COD = New ZalleNor.com.dpd.cloudstage.CODType
                                    Order.ParcelData.COD.Amount = orders.Rows(i)("Summen_gesamt")
                                    Order.ParcelData.COD.Purpose = orders.Rows(i)("AuftragsNr")
                                Else
                                    RaiseEvent AddVersandlog("Nachnahmelieferungen dürfen die Paketmenge von 1 nicht überschreiten", frmMain.LogIcons.Error)
                                    Continue For
                                End If

                            Case Else
                        End Select

                    End With

                    orderdata(orderdata.Count - 1) = Order
                    RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
                Next
            Catch ex As Exception
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & ", Konvertierungsfehler, " & ex.Message, frmMain.LogIcons.Error)
            End Try

        Next
        Return orderdata

    End Function


    ''' <summary>
    ''' Live cloud path: converts the batch with setCloudOrderLive, builds a setOrder request with
    ''' credentials, label settings and ship date, sends it once and processes the combined label
    ''' PDF. Returns True only after Ack and the label handling. Error entries, a missing response
    ''' or an exception give False, and a response without Ack and without an exception also leaves
    ''' the default False.
    ''' </summary>
    Private Function CreateCloudOrderLive(orders As DataTable) As Boolean
        Dim Paketliste(0) As String
        Dim setOrderReq As New ZalleNor.com.dpd.cloud.setOrderRequestType
        Dim setOrderResp As ZalleNor.com.dpd.cloud.setOrderResponseType
        RaiseEvent AddVersandlog(orders.Rows.Count & " Order(s) zur Übertragung gesammelt", frmMain.LogIcons.Info)

        ' Returns Nothing when a weight dialog is cancelled or the batch exceeds 30 labels.
        setOrderReq.OrderDataList = setCloudOrderLive(orders)
        If setOrderReq.OrderDataList Is Nothing Then
            RaiseEvent AddVersandlog("DPD Orderdatenliste ist leer", frmMain.LogIcons.Error)
            Return False
        End If
        ' Counts parcel entries, not rows, because setCloudOrderLive creates one entry per parcel.
        RaiseEvent AddVersandlog(setOrderReq.OrderDataList.Count & " Order(s) können übertragen werden", frmMain.LogIcons.Info)
        With setOrderReq
            .Version = 100
            .Language = "de_DE"
            ' Sandbox and live requests differ only in the credentials: constant sandbox partner
            ' and user values, or constant partner values plus the profile's user ID and password
            ' as token.
            If main.selectedProfile.v_DPD_Sandbox = "true" Then
                .PartnerCredentials = New PartnerCredentialType()
                .PartnerCredentials.Name = "DPD Sandbox"
                .PartnerCredentials.Token = "<DPD_SANDBOX_PARTNER_TOKEN>"
                .UserCredentials = New UserCredentialType()
                .UserCredentials.cloudUserID = 7691
                .UserCredentials.Token = "<DPD_SANDBOX_USER_TOKEN>"
            Else
                .PartnerCredentials = New PartnerCredentialType()
                .PartnerCredentials.Name = "Beispielhaus Versandtechnik AG"
                .PartnerCredentials.Token = "<DPD_PARTNER_TOKEN>"
                .UserCredentials = New UserCredentialType()
                ' Each credential assignment is guarded separately. A failing assignment is logged
                ' and marks the result False, and the request is still built and sent.
                Try
                    .UserCredentials.cloudUserID = main.selectedProfile.v_DPD_User
                Catch ex As Exception
                    RaiseEvent AddVersandlog("DPD Credentials User " & ex.Message, frmMain.LogIcons.Error)
                    CreateCloudOrderLive = False
                End Try
                Try
                    .UserCredentials.Token = main.selectedProfile.v_DPD_Pass
                Catch ex As Exception
                    RaiseEvent AddVersandlog("DPD Credentials Token " & ex.Message, frmMain.LogIcons.Error)
                    CreateCloudOrderLive = False
                End Try
            End If
            Try
                .OrderAction = OrderActionType.startOrder
                .OrderSettings = New OrderSettingsType()
                With .OrderSettings
                    .LabelSize = main.selectedProfile.v_DPD_PrintLabelFormat
                    .LabelStartPosition = LabelStartPositionType.UpperLeft
                    ' The ship date is computed fresh for every call. A batch sent on a Saturday,
                    ' with Saturday not a working day and offset 0, is dated the following Monday.
                    .ShipDate = GetDeliveryDate(Nothing, main.selectedProfile.v_DeliverydateOffset, main.selectedProfile.v_DeliverydateInclSaturday)
                End With
            Catch ex As Exception
                CreateCloudOrderLive = False
                RaiseEvent AddVersandlog("DPD Ordersettings " & ex.Message, frmMain.LogIcons.Error)
            End Try

        End With

        Dim DC As New ZalleNor.com.dpd.cloud.DPDCloudService_v1

        setOrderResp = New ZalleNor.com.dpd.cloud.setOrderResponseType
        RaiseEvent AddVersandlog("DPD Aufträge werden verschickt, warte auf Antwort...", frmMain.LogIcons.Info)
        ' Blocks until the cloud service answers; the log lines before and after this call mark
        ' the wait.
        setOrderResp = DC.setOrder(setOrderReq)
        RaiseEvent AddVersandlog("DPD Antwort wird ausgewertet...", frmMain.LogIcons.Info)
        ' Handle the response
        If Not setOrderResp Is Nothing Then

            Try
                ' Is there any error from DPD Cloud Service?
                If Not setOrderResp.ErrorDataList Is Nothing AndAlso setOrderResp.ErrorDataList.Count > 0 Then
                    ' Error entries mark the result False and are logged one per entry, built from
                    ' whichever of long message, ID, code and short message are present.
                    ' Processing still goes on to the Ack check.
                    CreateCloudOrderLive = False
                    For Each Err As ZalleNor.com.dpd.cloud.ErrorDataType In setOrderResp.ErrorDataList
                        Dim ErrorText As String = ""
                        ' Flatten error data
                        If Not String.IsNullOrEmpty(Err.ErrorMsgLong) Then
                            ErrorText &= "Fehler: " + Err.ErrorMsgLong + " "
                        End If
                        If Not String.IsNullOrEmpty(Err.ErrorID) Then
                            ErrorText &= "ID: " & Err.ErrorID & " "
                        End If
                        If Not String.IsNullOrEmpty(Err.ErrorCode) Then
                            ErrorText &= "Code: " + Err.ErrorCode + " "
                        End If
                        If Not String.IsNullOrEmpty(Err.ErrorMsgShort) Then
                            ErrorText &= "Short: " + Err.ErrorMsgShort + " "
                        End If
                        RaiseEvent AddVersandlog(ErrorText, frmMain.LogIcons.Error)
                    Next
                End If

                ' Is there any authentication issue?
                If setOrderResp.Ack = True Then
                    ' Convert Base64 label to binary

                    ' Auftrag in Datei schreiben
                    Dim yie = Now.ToString("HHmmss") & "_"
                    ' LabelPDF is Base64 text holding one PDF for all parcels of the request, and
                    ' it is decoded before writing.
                    Dim byteLabel() As Byte = Convert.FromBase64String(setOrderResp.LabelResponse.LabelPDF)
                    If Not System.IO.Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then
                        System.IO.Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                    End If
                    ' The name uses the time of day and the AuftragsNr part of the first label's
                    ' YourInternalID, so "4711;S-88" at 09:15:00 gives 091500_4711_DPD.pdf in the
                    ' year folder. FileMode.Create replaces a file with the same name.
                    Dim Etikettendatei As New System.IO.BinaryWriter(System.IO.File.Open(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & yie & Split(setOrderResp.LabelResponse.LabelDataList(0).YourInternalID, ";")(0) & "_DPD.pdf", System.IO.FileMode.Create))
                    Etikettendatei.Write(byteLabel)
                    Etikettendatei.Close()

                    ' Paketliste gets exactly one path, for the combined PDF, after its empty
                    ' first slot.
                    ReDim Preserve Paketliste(Paketliste.Count)
                    Paketliste(Paketliste.Count - 1) = main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & yie & Split(setOrderResp.LabelResponse.LabelDataList(0).YourInternalID, ";")(0) & "_DPD.pdf"
                    ' One entry per parcel. The note via lw and the franked update both use the
                    ' SheetNr part after ";", so all parcels of an order update the same
                    ' FK_Auftrag row and link to the same PDF.
                    For Each info In setOrderResp.LabelResponse.LabelDataList
                        lw.AuftragNotizKontakt(Split(info.YourInternalID, ";")(1), Paketliste(Paketliste.Count - 1), info.ParcelNo, "Versand-ID DPD " & info.ParcelNo)
                        If main.selectedProfile.v_TrackingnummerFreifeldChk Then
                            If main.selectedProfile.v_TrackingNrmitPräfiximFF Then
                                ' Appends the parcel number to
                                ' szUserdefined(v_TrackingnummerFreifeld + 1), with a "DPD "
                                ' prefix and a trailing space. Two parcels of one order therefore
                                ' append two numbers to the same field.
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'DPD " & Replace(info.ParcelNo, "'", "''") & " ' WHERE SheetNr = '" & Replace(Split(info.YourInternalID, ";")(1), "'", "''") & "'")
                            Else
                                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'" & Replace(info.ParcelNo, "'", "''") & " ' WHERE SheetNr = '" & Replace(Split(info.YourInternalID, ";")(1), "'", "''") & "'")
                            End If
                        Else
                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & Replace(Split(info.YourInternalID, ";")(1), "'", "''") & "'")

                        End If
                    Next
                    ' True after the ReDim above, so the counter rises by one per sent batch.
                    ' Counter exceptions are ignored.
                    If Paketliste.Count > 1 Then
                        'Versandlog zählen
                        Try
                            main.lic.SetUseCounter(LorviLia.Licenser.activitytype.TESTVERSAND, Paketliste.Count - 1)
                        Catch ex As Exception

                        End Try
                    End If
                    ' Printing reuses the form's BackgroundWorker with Paketliste as its argument
                    ' and waits by polling with DoEvents. The worker must not be busy when
                    ' RunWorkerAsync is called.
                    If main.selectedProfile.v_DPD_PrintLabel Then
                        RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)
                        Dim pd As frmMain.Printdata
                        pd.files = Paketliste
                        pd.Printer = main.selectedProfile.v_DPD_Labelprinter
                        frmMain.BackgroundWorker1.RunWorkerAsync(pd)
                        'Der Drucker kann langsam sein, darum warten wir bis der fertig ist
                        Do
                            Thread.Sleep(100)
                            Application.DoEvents()
                        Loop Until frmMain.BackgroundWorker1.IsBusy = False
                    End If
                    Return True
                End If
            Catch ex As Exception
                ' An exception while decoding, writing or updating ends with False and is logged
                ' at Info level with a "(DPD)" suffix. Updates already made for earlier parcels
                ' stay in place.
                RaiseEvent AddVersandlog(ex.Message & " (DPD)", frmMain.LogIcons.Info)
                Return False
            End Try
        Else
            ' With no response object this is logged, and the default False is returned.
            RaiseEvent AddVersandlog("Es wurden keine Daten vom DPD Cloud Webservice empfangen", frmMain.LogIcons.Error)
        End If
    End Function

    ''' <summary>
    ''' Builds one cloud order entry per parcel, row by row, within a 30-parcel limit per call. A
    ''' row that throws is logged and its remaining parcels are skipped, while later rows are still
    ''' converted. Parcels already added from that row stay in the result.
    ''' </summary>
    Private Function setCloudOrderLive(orders As DataTable) As ZalleNor.com.dpd.cloud.OrderDataType()
        Dim orderdata(0) As ZalleNor.com.dpd.cloud.OrderDataType
        Dim parcelcount As Integer = 0
        If orders.Rows.Count > 1 Or orders.Rows.Count < 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge ausgewählt", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftrag ausgewählt", frmMain.LogIcons.Info)
        End If
        For i = 0 To orders.Rows.Count - 1
            Try
                ' The check adds this row's parcel count to the parcels collected so far. For
                ' example, 2 parcels collected and a row with 29 parcels gives 31 and stops. Then
                ' nothing of the batch is returned or sent.
                If parcelcount + CInt(orders.Rows(i)("Paketmenge")) > 30 Then
                    RaiseEvent AddVersandlog("Es dürfen nur maximal 30 Labels gleichzeitig generiert werden", frmMain.LogIcons.Error)
                    Return Nothing
                End If
                ' Counted before the parcels are built, so parcels skipped later (cash on delivery
                ' with several parcels, or a row that throws) still use up part of the 30.
                parcelcount += CInt(orders.Rows(i)("Paketmenge"))
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " wird konvertiert", frmMain.LogIcons.Info)
                ' Paketmenge 0 produces no entries for this row.
                For z As Integer = 1 To orders.Rows(i)("Paketmenge")

                    If z > 1 Then
                        RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " Paket " & z & " wird konvertiert", frmMain.LogIcons.Info)
                    End If

                    Dim Order As New ZalleNor.com.dpd.cloud.OrderDataType
                    Order.ShipAddress = New ZalleNor.com.dpd.cloud.AddressType
                    With Order.ShipAddress
                        .Company = orders.Rows(i)("Anschrift_Firma")
                        ' Gender is set only for the salutations "Herr" and "Frau". Any other
                        ' salutation leaves it unset but is still sent as Salutation.
                        If orders.Rows(i)("Anschrift_Anrede") = "Herr" Then
                            .Gender = "male"
                        ElseIf orders.Rows(i)("Anschrift_Anrede") = "Frau" Then
                            .Gender = "female"
                        End If
                        .Salutation = orders.Rows(i)("Anschrift_Anrede")
                        ' When first and last name together are empty, Anschrift_Zusatz becomes
                        ' the name. Otherwise the name is "Name, Vorname". Either way it is cut to
                        ' 50 characters by main.Trimstring.
                        If String.IsNullOrEmpty(orders.Rows(i)("Anschrift_Vorname") & orders.Rows(i)("Anschrift_Name")) Then
                            .Name = main.Trimstring(orders.Rows(i)("Anschrift_Zusatz").ToString, 50)
                        Else
                            .Name = main.Trimstring((orders.Rows(i)("Anschrift_Name") & ", " & orders.Rows(i)("Anschrift_Vorname")).ToString, 50)
                        End If
                        .Street = orders.Rows(i)("Anschrift_Strasse")
                        .HouseNo = orders.Rows(i)("Anschrift_HausNr")
                        .ZipCode = orders.Rows(i)("Anschrift_Plz").Trim
                        .City = orders.Rows(i)("Anschrift_Ort")
                        .Country = Versandart.GetIsoCode(orders.Rows(i)("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
                        .State = ""
                        If main.selectedProfile.v_DPDMitTelefonnummer Then
                            .Phone = orders.Rows(i)("Anschrift_Tel1")
                        End If
                        If main.selectedProfile.v_chkVersandNoEmail = False And RegexUtilities.IsValidEmail(orders.Rows(i)("Anschrift_Email")) Then
                            ' The e-mail is sent only if sending is not disabled, the address is
                            ' valid and it is shorter than 50 characters. A longer address is
                            ' logged as an error, and the parcel goes out without it.
                            If orders.Rows(i)("Anschrift_Email").ToString.Length < 50 Then
                                .Mail = orders.Rows(i)("Anschrift_Email")
                            Else
                                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & "Emailadresse zu lang: " & orders.Rows(i)("Anschrift_Email"), frmMain.LogIcons.Error)
                            End If
                        End If
                    End With

                    Order.ParcelData = New ZalleNor.com.dpd.cloud.ParcelDataType
                    With Order.ParcelData
                        ' The "AuftragsNr;SheetNr" pair is what CreateCloudOrderLive splits to
                        ' name the PDF and to annotate and update the order for each returned
                        ' label.
                        .YourInternalID = orders.Rows(i)("AuftragsNr") & ";" & orders.Rows(i)("SheetNr")
                        .Content = "Ware laut Lieferschein"
                        ' With special code "AAAA" and both per-parcel weight options, a dialog
                        ' asks for the weight of parcel z out of Paketmenge. Cancelling drops the
                        ' whole batch.
                        If main.selectedProfile.Specialcode.Contains("AAAA") And main.selectedProfile.v_Gewicht_proPaket And main.selectedProfile.v_Gewicht_PaketAAAA Then
                            Dim paketdialog As New frmPaketgewicht(orders.Rows(i)("AuftragsNr"), Order.ShipAddress.Company & " " & Order.ShipAddress.Name & ", " & Order.ShipAddress.ZipCode & ", " & Order.ShipAddress.City, z, orders.Rows(i)("Paketmenge"), 0)
                            If paketdialog.ShowDialog = DialogResult.OK Then
                                .Weight = paketdialog.Gewicht
                            Else
                                Return Nothing
                            End If
                        Else
                            ' Per-parcel mode sends Gewicht unscaled for each parcel. Otherwise
                            ' Gewicht / Paketmenge is rounded to four places, so 5 over 2 parcels
                            ' gives 2.5.
                            If main.selectedProfile.v_Gewicht_proPaket Then
                                .Weight = Math.Round((orders.Rows(i)("Gewicht") / 1), 4)
                            Else
                                .Weight = Math.Round((orders.Rows(i)("Gewicht") / orders.Rows(i)("Paketmenge")), 4)
                            End If
                        End If
                        ' Special code "1035" sets the references to AuftragsNr and
                        ' szUserdefined1, regardless of v_DPD_Referenzangabe.
                        If main.selectedProfile.Specialcode.Contains("1035") Then

                            .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                            .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined1"), 35)

                        Else
                            ' Settings 0 to 8 pick the reference columns, each cut to 35
                            ' characters. Other values leave both references unset, whereas the
                            ' login-based conversion falls back to AuftragsNr and the parcel
                            ' position.
                            Select Case main.selectedProfile.v_DPD_Referenzangabe
                                Case 0
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("KundenNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                Case 1
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                Case 2
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("BestellNr"), 35)
                                Case 3
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined1"), 35)
                                Case 4
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined2"), 35)
                                Case 5
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined3"), 35)
                                Case 6
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined4"), 35)
                                Case 7
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined5"), 35)
                                Case 8
                                    .Reference1 = Versandart.Trimlength(orders.Rows(i)("AuftragsNr"), 35)
                                    .Reference2 = Versandart.Trimlength(orders.Rows(i)("szUserdefined6"), 35)
                            End Select
                        End If

                        .ShipService = Nothing
                        .ShipService = Versandart.GetProdukt(orders.Rows(i)("Versandtyp"))

                        ' Only cash-on-delivery services get extra handling; every other service
                        ' passes through unchanged.
                        Select Case .ShipService

                            Case ZalleNor.com.dpd.cloud.ShipServiceType.Classic_COD,
                             ZalleNor.com.dpd.cloud.ShipServiceType.Express_830_COD,
                             ZalleNor.com.dpd.cloud.ShipServiceType.Express_10_COD,
                             ZalleNor.com.dpd.cloud.ShipServiceType.Express_12_COD,
                             ZalleNor.com.dpd.cloud.ShipServiceType.Express_18_COD,
                             ZalleNor.com.dpd.cloud.ShipServiceType.Express_12_COD_Saturday
                                ' Cash on delivery needs Paketmenge 1; that parcel carries
                                ' Summen_gesamt as amount and AuftragsNr as purpose. With 2
                                ' parcels, both iterations log an error and Continue For skips
                                ' them, so the order contributes no entries.
                                If orders.Rows(i)("Paketmenge") = 1 Then
                                    Order.ParcelData.COD = New ZalleNor.com.dpd.cloud.CODType
                                    Order.ParcelData.COD.Amount = orders.Rows(i)("Summen_gesamt")
                                    Order.ParcelData.COD.Purpose = orders.Rows(i)("AuftragsNr")
                                Else
                                    RaiseEvent AddVersandlog("Nachnahmelieferungen dürfen die Paketmenge von 1 nicht überschreiten", frmMain.LogIcons.Error)
                                    Continue For
                                End If

                            Case Else
                        End Select

                    End With

                    Try
                        ' The array grows only after the entry is complete, so a parcel skipped by
                        ' Continue For above leaves no empty slot. The first entry fills slot 0
                        ' without growing the array.
                        If Not orderdata(0) Is Nothing Then
                            Array.Resize(orderdata, orderdata.Count + 1)
                        End If
                    Catch ex As Exception

                    End Try
                    orderdata(orderdata.Count - 1) = Order


                    RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
                Next
            Catch ex As Exception
                ' A failing row is logged with its AuftragsNr, and the loop moves on to the next
                ' row.
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i)("AuftragsNr") & ", Konvertierungsfehler, " & ex.Message, frmMain.LogIcons.Error)
            End Try

        Next
        ' If no entry was added, the result is the initial one-element array holding Nothing. That
        ' array passes the Is Nothing check in CreateCloudOrderLive.
        Return orderdata

    End Function

    ''' <summary>
    ''' Returns a ship date as "yyyy-MM-dd". Datum is late-bound, and Nothing means now. A date
    ''' earlier than 24 hours from now is replaced by the current time and moved by working days. A
    ''' later date is returned formatted as given, without any weekend adjustment.
    ''' </summary>
    Private Function GetDeliveryDate(Datum As Object, AddDays As Integer, is_Satruday_Workingday As Boolean) As String
        If Datum Is Nothing Then Datum = Now()
        ' Examples: offset 0 on a Sunday gives Monday. Offset 1 on a Thursday with Saturday not
        ' worked gives Friday. Offset 1 on a Friday with Saturday worked gives Saturday.
        If Datum < Now.AddDays(1) Then
            Datum = Now
            ' Starting today, every Sunday and every Saturday (unless it is a working day) is
            ' skipped, and each of the AddDays steps lands on the next working day. For example,
            ' Friday with offset 3 and Saturday not worked gives Wednesday.
            For i = 0 To AddDays
                If i > 0 Then Datum = Datum.AddDays(1)
                Do While CDate(Datum).DayOfWeek = DayOfWeek.Sunday OrElse (CDate(Datum).DayOfWeek = DayOfWeek.Saturday AndAlso Not is_Satruday_Workingday)
                    Datum = Datum.AddDays(1)
                Loop
            Next
            ' Only the date part is formatted, so the time of day taken from Now is dropped.
            Return CDate(Datum).ToString("yyyy-MM-dd")
        Else
            Return CDate(Datum).ToString("yyyy-MM-dd")
        End If
    End Function

End Class
