' Turns selected order rows into UPS shipment requests, sends each one, saves the returned label
' images and marks the orders as shipped. The grid overload filters rows marked for a UPS label
' into a DataTable and hands it to the DataTable overload. That overload passes it to
' createShipmentOrder, which gets shipment objects from ShipmentOrders. It then posts each
' shipment as a SOAP envelope with a bearer token from access_token and handles the label results.
' Progress and errors go out only through the AddVersandlog event, and most failures end the run
' with False instead of throwing.
Imports System.Data
Imports RestSharp
Imports System.Xml.Serialization
Imports System.IO
Imports System.Xml
Imports System.Net
Imports System.Text
Imports ZalleNor.Versandart

Public Class VersandUPS

    Public WithEvents lw As New Lexware
    ''' <summary>
    ''' Cached bearer token, reused by access_token until _expires_in has passed.
    ''' </summary>
    Dim _access_token As String
    ''' <summary>
    ''' Local time after which the token must be fetched again; it starts as DateTime.MinValue, so
    ''' the first read of access_token always requests a token.
    ''' </summary>
    Dim _expires_in As DateTime

    ''' <summary>
    ''' Raised for every progress, success and error message; nothing is written to a log by this
    ''' class itself.
    ''' </summary>
    Public Event AddVersandlog(ByVal text As String, ByVal icon As frmMain.LogIcons)

    ''' <summary>
    ''' Entry point for rows already in a DataTable: it logs the count and hands a non-empty table
    ''' to createShipmentOrder, whose result is passed straight back; an empty table yields False.
    ''' </summary>
    Public Function Shipment(ByVal orders As DataTable) As Boolean
        RaiseEvent AddVersandlog("Starte Validierung der Daten...", frmMain.LogIcons.Info)
        If orders.Rows.Count = 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftrag wird geprüft", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge werden geprüft", frmMain.LogIcons.Info)
        End If
        If orders.Rows.Count > 0 Then
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
            Return createShipmentOrder(orders)
        Else
            RaiseEvent AddVersandlog("es wurden keine Aufträge ausgewählt", frmMain.LogIcons.Info)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies grid rows into a DataTable with the same column names, keeping only rows whose
    ''' Etikett cell is True and whose Versandtyp starts with "UPS". It then sends that table
    ''' through the DataTable overload.
    ''' </summary>
    Public Function Shipment(ByVal orders As DataGridViewRowCollection) As Boolean
        Dim export As New DataTable
        Dim kannversendetwerden As Boolean = False
        Dim paketcount As Integer = 0
        Try
            ' Column names come from the grid of the first row, so an empty collection throws
            ' here; the error is logged and the loop below then runs zero times.
            For Each spalte As DataGridViewColumn In orders.Item(0).DataGridView.Columns
                export.Columns.Add(spalte.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", frmMain.LogIcons.Error)
        End Try
        For i = 0 To orders.Count - 1
            If orders.Item(i).Cells("Etikett").Value = True AndAlso orders.Item(i).Cells("Versandtyp").Value IsNot Nothing AndAlso orders.Item(i).Cells("Versandtyp").Value.ToString.StartsWith("UPS") Then
                kannversendetwerden = True
                export.Rows.Add()
                ' Packages are summed over the kept rows in grid order, and the whole run stops as
                ' soon as the total passes 30. For example, rows with 12, 10 and 9 packages reach
                ' 31 on the third row, so False is returned before anything is sent.
                paketcount += orders.Item(i).Cells("Paketmenge").Value
                If paketcount > 30 Then
                    RaiseEvent AddVersandlog("die maximale Anzahl von 30 Versandlabelanfragen für einen Übertrag an UPS ist erreicht, bitte kürzen Sie die Auswahl in der Tabelle", frmMain.LogIcons.Error)
                    Return False
                End If
                For j = 0 To orders.Item(i).DataGridView.Columns.Count - 1
                    Try
                        ' Each cell is copied by column name; a value the DataTable column rejects
                        ' is logged and that cell stays empty, but the row is still exported.
                        export.Rows(export.Rows.Count - 1).Item(orders.Item(i).DataGridView.Columns(j).Name) = orders.Item(i).Cells(j).Value
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", frmMain.LogIcons.Error)
                    End Try
                Next
            ElseIf orders.Item(i).Cells("Versandtyp").Value IsNot Nothing AndAlso orders.Item(i).Cells("Versandtyp").Value.ToString.StartsWith("UPS") Then
                kannversendetwerden = True
            End If
        Next

        Try
            ' With no exported rows the method returns True without sending anything, whether or
            ' not UPS rows were seen.
            If export.Rows.Count > 0 Then
                export = main.FixTable(export)
                Return Shipment(export)
            Else
                If kannversendetwerden Then
                    Return True
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ",UPS Verarbeitung", frmMain.LogIcons.Error)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Builds all shipments first, checks the required profile settings, then sends the shipments
    ''' one by one. For each response it saves the labels, adds notes and updates the order table.
    ''' Finally it books the label count and optionally prints.
    ''' </summary>
    Private Function createShipmentOrder(ByVal orders As DataTable) As Boolean
        ' ShipmentOrders runs before the profile checks below, so weight dialogs can appear even
        ' when a setting is missing.
        Dim container As UPS_Ship.ShipmentType() = ShipmentOrders(orders)
        Dim req As UPS_Ship.ShipmentRequest
        Dim responseData As String
        Dim ups As UPS_Ship.ShipService
        ' Slot 0 stays empty; every saved label is appended, so path.Count - 1 is the number of
        ' labels written.
        Dim path(0) As String

        If String.IsNullOrEmpty(main.selectedProfile.v_UPS_AccesslicNumber) Then
            RaiseEvent AddVersandlog("Es wurde keine AccesslicNumber angegeben", frmMain.LogIcons.Error)
            Return False
        End If

        If String.IsNullOrEmpty(main.selectedProfile.v_UPS_ShipperNumber) Then
            RaiseEvent AddVersandlog("Es wurde kein ShipperNumber angegeben", frmMain.LogIcons.Error)
            Return False
        End If

        If String.IsNullOrEmpty(main.selectedProfile.v_UPS_User) Then
            RaiseEvent AddVersandlog("Es wurde kein Benutzer angegeben", frmMain.LogIcons.Error)
            Return False
        End If

        If String.IsNullOrEmpty(main.selectedProfile.v_Paketmarkenverzeichnis) Then
            RaiseEvent AddVersandlog("Es wurde kein Paketmarkenverzeichnis angegeben", frmMain.LogIcons.Error)
            Return False
        End If

        ' Nothing comes back from ShipmentOrders when a row fails to convert or a weight dialog is
        ' cancelled, which ends in the error branch at the bottom.
        If container IsNot Nothing Then
            RaiseEvent AddVersandlog(container.Count & " Sendungen vorbereitet", frmMain.LogIcons.Success)
            For Each container1 As UPS_Ship.ShipmentType In container
                ups = New UPS_Ship.ShipService
                ups.UPSSecurityValue = New UPS_Ship.UPSSecurity
                ' A fresh service object per shipment only supplies the endpoint URL; the request
                ' itself goes out through the HttpWebRequest below.
                If main.selectedProfile.v_UPS_Sandbox Then
                    ups.Url = My.Settings.UPS_SandboxUrl
                Else
                    ups.Url = My.Settings.UPS_Url
                End If
                req = New UPS_Ship.ShipmentRequest
                req.Request = New UPS_Ship.RequestType
                ' Label stock is set to height 6 and width 4 with GIF images; the returned images
                ' are decoded later and stored as .gif files.
                req.Request.RequestOption = {"nonvalidate"}
                req.LabelSpecification = New UPS_Ship.LabelSpecificationType
                req.LabelSpecification.LabelStockSize = New UPS_Ship.LabelStockSizeType
                req.LabelSpecification.LabelStockSize.Height = "6"
                req.LabelSpecification.LabelStockSize.Width = "4"
                req.LabelSpecification.LabelImageFormat = New UPS_Ship.LabelImageFormatType
                req.LabelSpecification.LabelImageFormat.Code = "GIF"
                req.Shipment = container1

                Try
                    ' The request object is serialized without an XML declaration, because its
                    ' text is embedded inside the SOAP body below.
                    Dim serializer = New XmlSerializer(GetType(UPS_Ship.ShipmentRequest))
                    Dim sb As New StringBuilder()
                    Dim settings As New XmlWriterSettings With {
                        .OmitXmlDeclaration = True,
                        .Indent = True
                    }

                    Using writer = XmlWriter.Create(sb, settings)
                        serializer.Serialize(writer, req)
                    End Using

                    Dim hwr = CType(WebRequest.Create(ups.Url), HttpWebRequest)
                    hwr.ContentType = "text/xml; charset=utf-8"
                    ' Reading access_token here may trigger a token request when the cached one
                    ' has expired.
                    hwr.Headers.Add("Authorization", "Bearer " & access_token)
                    hwr.Method = "POST"

                    Dim envelope As String =
"<soapenv:Envelope xmlns:soapenv='http://schemas.xmlsoap.org/soap/envelope/' " &
"xmlns:ship='http://www.ups.com/XMLSchema/XOLTWS/Ship/v1.0'>" &
"<soapenv:Body>" &
sb.ToString &
"</soapenv:Body></soapenv:Envelope>"
                    ' Replacing the root element name prefixes both its opening and closing tags
                    ' with ship, so the serialized request sits in the namespace declared on the
                    ' envelope.
                    envelope = envelope.Replace("ShipmentRequest", "ship:ShipmentRequest")
                    Dim encoding As New UTF8Encoding
                    Dim byteArray() As Byte = encoding.GetBytes(envelope)
                    hwr.ContentLength = byteArray.Length
                    Using requestStream As Stream = hwr.GetRequestStream
                        requestStream.Write(byteArray, 0, byteArray.Length)
                    End Using

                    ' GetResponse throws WebException for non-success HTTP status. That falls into
                    ' the generic Catch, which logs the message and returns False.
                    Using responseStream As Stream = CType(hwr.GetResponse, HttpWebResponse).GetResponseStream
                        responseData = New StreamReader(responseStream).ReadToEnd
                    End Using

                Catch ex As System.Web.Services.Protocols.SoapException
                    RaiseEvent AddVersandlog("UPS Empfang fehlerhaft, " & ex.Message, frmMain.LogIcons.Error)
                    RaiseEvent AddVersandlog("SoapException Category:Code:Message= " & ex.Detail.LastChild.InnerText, frmMain.LogIcons.Error)
                    Return False
                Catch ex As Exception
                    RaiseEvent AddVersandlog("UPS Übertragung fehlerhaft, " & ex.Message, frmMain.LogIcons.Error)
                    Return False
                End Try
                ' The response is read as plain text rather than parsed as XML: it is cut at each
                ' opening PackageResults tag, and each piece is searched for image and tracking
                ' tags.
                If responseData.Contains("<ship:PackageResults>") Then
                    Dim speicher As String
                    Dim tracking As String
                    Dim pr() As String = Split(responseData, "<ship:PackageResults>")
                    Try
                        ' Labels are stored in a subfolder named after the current year, which is
                        ' created on demand.
                        If Not System.IO.Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then
                            System.IO.Directory.CreateDirectory(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year)
                            If Not System.IO.Directory.Exists(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year) Then
                                RaiseEvent AddVersandlog(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & ", Ablageverzeichnis nicht gefunden", frmMain.LogIcons.Error)
                            End If
                        End If
                        For Each label As String In pr
                            ' Pieces without a GraphicImage tag, such as the text before the first
                            ' PackageResults tag, are skipped.
                            If label.Contains("<ship:GraphicImage>") Then
                                If label.Contains("<ship:GraphicImage>") Then
                                    ' The offset 19 is the length of the opening tag
                                    ' "<ship:GraphicImage>", so the substring is exactly the
                                    ' Base64 text between the opening and closing tags; 21 plays
                                    ' the same role for "<ship:TrackingNumber>".
                                    speicher = label.Substring(label.IndexOf("<ship:GraphicImage>") + 19, label.IndexOf("</ship:GraphicImage>") - label.IndexOf("<ship:GraphicImage>") - 19)
                                End If
                                If label.Contains("<ship:TrackingNumber>") Then
                                    tracking = label.Substring(label.IndexOf("<ship:TrackingNumber>") + 21, label.IndexOf("</ship:TrackingNumber>") - label.IndexOf("<ship:TrackingNumber>") - 21)
                                End If
                                ' File names take the form HHmmss_<tracking>_UPS.gif; a second
                                ' label in the same second with the same tracking number would
                                ' overwrite the first, because FileMode.Create replaces existing
                                ' files.
                                Dim präfix As String = Now.ToString("HHmmss") & "_"
                                Dim sFile() As Byte = Convert.FromBase64String(speicher)
                                Dim sWriter As New BinaryWriter(File.Open(main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & präfix & tracking & "_UPS.gif", FileMode.Create))
                                sWriter.Write(sFile)
                                sWriter.Close()
                                ReDim Preserve path(path.Count)
                                path(path.Count - 1) = main.selectedProfile.v_Paketmarkenverzeichnis & "\" & Now.Year & "\" & präfix & tracking & "_UPS.gif"
                                lw.AuftragNotizKontakt(CType(container1.PackageID, Integer), path(path.Count - 1), tracking, "Versand-ID UPS " & tracking)
                                ' Each label marks its order as franked, matched by SheetNr, which
                                ' was stored as the shipment's PackageID. With the free-field
                                ' option the tracking number is also appended to a user-defined
                                ' column. A setting of 2 targets szUserdefined3 and appends "UPS
                                ' <tracking> " or "<tracking> ". Single quotes are doubled for the
                                ' SQL literal.
                                If main.selectedProfile.v_TrackingnummerFreifeldChk Then
                                    If main.selectedProfile.v_TrackingNrmitPräfiximFF Then
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'UPS " & Replace(tracking, "'", "''") & " ' WHERE SheetNr = '" & Replace(container1.PackageID, "'", "''") & "'")
                                    Else
                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & main.selectedProfile.v_TrackingnummerFreifeld + 1 & "+'" & Replace(tracking, "'", "''") & " ' WHERE SheetNr = '" & Replace(container1.PackageID, "'", "''") & "'")
                                    End If
                                Else
                                    main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & Replace(container1.PackageID, "'", "''") & "'")
                                End If

                            End If
                        Next
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", UPS Etikett speichern", frmMain.LogIcons.Error)
                        Return False
                    End Try
                ElseIf responseData.Contains("<err:Description>") Then
                    ' The offset 17 is the length of "<err:Description>"; the error text is logged
                    ' and the loop continues with the next shipment, so the method can still
                    ' return True.
                    RaiseEvent AddVersandlog(responseData.Substring(responseData.IndexOf("<err:Description>") + 17, responseData.IndexOf("</err:Description>") - responseData.IndexOf("<err:Description>") - 17), frmMain.LogIcons.Error)
                End If
            Next
            ' The usage counter is charged with the number of saved labels only when at least one
            ' exists; any exception from it is swallowed.
            If path.Count > 1 Then
                Try
                    main.lic.SetUseCounter(LorviLia.Licenser.activitytype.UPSSend, path.Count - 1)
                Catch ex As Exception

                End Try
            End If

            ' Printing runs on the form's BackgroundWorker with the path array, including its
            ' empty slot 0. This method waits by polling every 100 ms and pumping messages, so the
            ' window stays responsive while the method does not return until printing ends.
            If main.selectedProfile.v_UPS_PrintLabel Then
                RaiseEvent AddVersandlog("Labels werden gedruckt", frmMain.LogIcons.Success)
                Dim prdata As New frmMain.Printdata
                prdata.files = path
                prdata.Printer = main.selectedProfile.v_UPS_Labelprinter
                frmMain.BackgroundWorker1.RunWorkerAsync(prdata)
                Do
                    System.Threading.Thread.Sleep(100)
                    System.Windows.Forms.Application.DoEvents()
                Loop While frmMain.BackgroundWorker1.IsBusy
            End If

            Return True
        Else
            RaiseEvent AddVersandlog("Es wurde keine Sendungen vorbereitet", frmMain.LogIcons.Error)
            Return False
        End If

    End Function

    ''' <summary>
    ''' Maps each table row to one ShipmentType in the same order. The sender comes from the
    ''' selected profile, the recipient from the Anschrift columns, and the packages from Paketmenge
    ''' and Gewicht. Any exception or a cancelled weight dialog returns Nothing instead of a partial
    ''' array.
    ''' </summary>
    Private Function ShipmentOrders(ByVal orders As DataTable) As UPS_Ship.ShipmentType()
        Dim ordercollection(orders.Rows.Count - 1) As UPS_Ship.ShipmentType

        Try
            For r = 0 To orders.Rows.Count - 1
                Dim order As New UPS_Ship.ShipmentType
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(r)("AuftragsNr") & " wird konvertiert", frmMain.LogIcons.Info)
                'absender
                order.Shipper = New UPS_Ship.ShipperType
                order.Shipper.Address = New UPS_Ship.ShipAddressType
                ' Shipper and ShipFrom are filled from the same profile values; street and house
                ' number are split into at most 3 lines by splitline.
                order.Shipper.Address.AddressLine = splitline(main.selectedProfile.v_AbsenderStrasse & " " & main.selectedProfile.v_AbsenderHausNr, 35, 3)
                order.Shipper.Address.City = Trimlength(main.selectedProfile.v_AbsenderOrt, 30).Trim
                order.Shipper.Address.CountryCode = GetIsoCode(main.selectedProfile.v_AbsenderLand, isocode.ISO_3166_ALPHA_2)
                order.Shipper.Address.PostalCode = Trimlength(main.selectedProfile.v_AbsenderPlz, 9).Trim
                ' The attention name falls back to the company name when first and last name
                ' together are empty after trimming.
                If Not String.IsNullOrEmpty(Trimlength(main.selectedProfile.v_AbsenderVorname & " " & main.selectedProfile.v_AbsenderNachname, 35).Trim) Then
                    order.Shipper.AttentionName = Trimlength(main.selectedProfile.v_AbsenderVorname & " " & main.selectedProfile.v_AbsenderNachname, 35).Trim
                Else
                    order.Shipper.AttentionName = Trimlength(main.selectedProfile.v_AbsenderFirma, 35).Trim
                End If
                order.Shipper.CompanyDisplayableName = Trimlength(main.selectedProfile.v_AbsenderFirma, 35).Trim
                order.Shipper.EMailAddress = Trimlength(main.selectedProfile.v_AbsenderEMail, 50).Trim
                If String.IsNullOrEmpty(main.selectedProfile.v_AbsenderFirma) Then
                    order.Shipper.Name = Trimlength(main.selectedProfile.v_AbsenderVorname & " " & main.selectedProfile.v_AbsenderNachname, 35).Trim
                Else
                    order.Shipper.Name = Trimlength(main.selectedProfile.v_AbsenderFirma, 35).Trim
                End If
                order.Shipper.Phone = New UPS_Ship.ShipPhoneType
                order.Shipper.Phone.Number = Trimlength(main.selectedProfile.v_AbsenderTel, 14).Trim
                order.Shipper.ShipperNumber = main.selectedProfile.v_UPS_User

                'absendeort
                order.ShipFrom = New UPS_Ship.ShipFromType
                order.ShipFrom.Address = New UPS_Ship.ShipAddressType
                order.ShipFrom.Address.AddressLine = splitline(main.selectedProfile.v_AbsenderStrasse & " " & main.selectedProfile.v_AbsenderHausNr, 35, 3)
                order.ShipFrom.Address.City = Trimlength(main.selectedProfile.v_AbsenderOrt, 30).Trim
                order.ShipFrom.Address.CountryCode = GetIsoCode(main.selectedProfile.v_AbsenderLand, isocode.ISO_3166_ALPHA_2)
                order.ShipFrom.Address.PostalCode = Trimlength(main.selectedProfile.v_AbsenderPlz, 9).Trim
                order.ShipFrom.AttentionName = Trimlength(main.selectedProfile.v_AbsenderVorname & " " & main.selectedProfile.v_AbsenderNachname, 35).Trim
                order.ShipFrom.CompanyDisplayableName = Trimlength(main.selectedProfile.v_AbsenderFirma, 35).Trim
                order.ShipFrom.EMailAddress = Trimlength(main.selectedProfile.v_AbsenderEMail, 50).Trim
                If String.IsNullOrEmpty(main.selectedProfile.v_AbsenderFirma) Then
                    order.ShipFrom.Name = Trimlength(main.selectedProfile.v_AbsenderVorname & " " & main.selectedProfile.v_AbsenderNachname, 35).Trim
                Else
                    order.ShipFrom.Name = Trimlength(main.selectedProfile.v_AbsenderFirma, 35).Trim
                End If
                order.ShipFrom.Phone = New UPS_Ship.ShipPhoneType
                order.ShipFrom.Phone.Number = Trimlength(main.selectedProfile.v_AbsenderTel, 14).Trim

                'empfänger
                order.ShipTo = New UPS_Ship.ShipToType
                order.ShipTo.Address = New UPS_Ship.ShipToAddressType
                order.ShipTo.Address.City = Trimlength(orders.Rows(r)("Anschrift_Ort"), 30).Trim
                order.ShipTo.Address.CountryCode = GetIsoCode(orders.Rows(r)("Anschrift_Land"), isocode.ISO_3166_ALPHA_2)
                order.ShipTo.Address.PostalCode = Trimlength(orders.Rows(r)("Anschrift_Plz"), 9).Trim
                ' The recipient e-mail is sent only if the profile does not suppress it and the
                ' shortened value passes the e-mail check.
                If main.selectedProfile.v_chkVersandNoEmail = False And RegexUtilities.IsValidEmail(Trimlength(orders.Rows(r)("Anschrift_Email"), 50).Trim) Then
                    order.ShipTo.EMailAddress = Trimlength(orders.Rows(r)("Anschrift_Email"), 50).Trim
                End If
                order.ShipTo.FaxNumber = Trimlength(orders.Rows(r)("Anschrift_Fax"), 15).Trim
                ' Without a company the person's name is the recipient name and Anschrift_Zusatz,
                ' if present, becomes the first address line before the street.
                If String.IsNullOrEmpty(orders.Rows(r)("Anschrift_Firma")) Then
                    order.ShipTo.Name = (Trimlength(orders.Rows(r)("Anschrift_Vorname") & " " & orders.Rows(r)("Anschrift_Name"), 35)).Trim
                    order.ShipTo.AttentionName = Trimlength(orders.Rows(r)("Anschrift_Ansprech"), 35).Trim

                    If String.IsNullOrEmpty(orders.Rows(r)("Anschrift_Zusatz")) Then
                        order.ShipTo.Address.AddressLine = splitline(orders.Rows(r)("Anschrift_Strasse") & " " & orders.Rows(r)("Anschrift_HausNr"), 35, 3)
                    Else
                        order.ShipTo.Address.AddressLine = splitline(orders.Rows(r)("Anschrift_Zusatz") & vbCrLf & orders.Rows(r)("Anschrift_Strasse") & " " & orders.Rows(r)("Anschrift_HausNr"), 35, 3)
                    End If
                Else
                    Dim zweiteAdresszeile As String = String.Empty
                    ' With a company but no person, the attention name falls back from
                    ' Anschrift_Ansprech to Anschrift_Zusatz and then to the company itself,
                    ' taking the first non-empty value.
                    If String.IsNullOrEmpty(orders.Rows(r)("Anschrift_Vorname") & orders.Rows(r)("Anschrift_Name")) Then
                        'kein Vor- und Nachname hinterlegt
                        order.ShipTo.AttentionName = Trimlength(orders.Rows(r)("Anschrift_Ansprech"), 35).Trim
                        If String.IsNullOrEmpty(orders.Rows(r)("Anschrift_Ansprech")) Then
                            order.ShipTo.AttentionName = Trimlength(orders.Rows(r)("Anschrift_Zusatz"), 35).Trim
                            If String.IsNullOrEmpty(orders.Rows(r)("Anschrift_Zusatz")) Then
                                order.ShipTo.AttentionName = Trimlength(orders.Rows(r)("Anschrift_Firma"), 35).Trim
                            End If
                        End If
                    Else
                        order.ShipTo.AttentionName = Trimlength(orders.Rows(r)("Anschrift_Vorname") & " " & orders.Rows(r)("Anschrift_Name"), 35).Trim
                        ' When the contact differs from the person's name, the contact is added as
                        ' an extra address line after the street. Because splitline keeps only 3
                        ' lines, with Zusatz, street and contact all present the contact is the
                        ' third line.
                        If order.ShipTo.AttentionName <> orders.Rows(r)("Anschrift_Ansprech") Then
                            zweiteAdresszeile = orders.Rows(r)("Anschrift_Ansprech")
                        Else
                            'Vor- und Nachname = Ansprechpartner
                        End If
                    End If
                    If String.IsNullOrEmpty(orders.Rows(r)("Anschrift_Zusatz")) Then
                        order.ShipTo.Address.AddressLine = splitline(orders.Rows(r)("Anschrift_Strasse") & " " & orders.Rows(r)("Anschrift_HausNr") & vbCrLf & zweiteAdresszeile, 35, 3)
                    Else
                        order.ShipTo.Address.AddressLine = splitline(orders.Rows(r)("Anschrift_Zusatz") & vbCrLf & orders.Rows(r)("Anschrift_Strasse") & " " & orders.Rows(r)("Anschrift_HausNr") & vbCrLf & zweiteAdresszeile, 35, 3)
                    End If
                    order.ShipTo.Name = Trimlength(orders.Rows(r)("Anschrift_Firma"), 35).Trim
                End If
                order.ShipTo.Phone = New UPS_Ship.ShipPhoneType
                If main.selectedProfile.v_TelNrTransfer Then
                    order.ShipTo.Phone.Number = Trimlength(orders.Rows(r)("Anschrift_Tel1"), 15).Trim
                End If
                ' Without a transferred or non-empty recipient number, the sender's phone is used
                ' so the field is never left blank by this code.
                If String.IsNullOrEmpty(order.ShipTo.Phone.Number) Then
                    order.ShipTo.Phone.Number = Trimlength(main.selectedProfile.v_AbsenderTel, 14).Trim
                End If

                'service
                order.Service = New UPS_Ship.ServiceType
                order.Service.Code = GetProdukt(orders.Rows(r)("Versandtyp"))

                'description
                order.Description = orders.Rows(r)("BestellNr")

                'paket id
                order.PackageID = orders.Rows(r)("SheetNr")

                order.PaymentInformation = New UPS_Ship.PaymentInfoType
                ' A single charge entry bills the shipper account with charge type "01".
                Dim chargebill(0) As UPS_Ship.ShipmentChargeType
                chargebill(0) = New UPS_Ship.ShipmentChargeType
                chargebill(0).BillShipper = New UPS_Ship.BillShipperType
                chargebill(0).BillShipper.AccountNumber = main.selectedProfile.v_UPS_User
                chargebill(0).Type = "01"
                order.PaymentInformation.ShipmentCharge = chargebill
                ' One PackageType per unit of Paketmenge; a Paketmenge of 0 gives an empty array,
                ' and a negative one throws and is caught below.
                Dim packages(CInt(orders.Rows(r)("Paketmenge")) - 1) As UPS_Ship.PackageType
                For i = 0 To CInt(orders.Rows(r)("Paketmenge")) - 1
                    packages(i) = New UPS_Ship.PackageType
                    packages(i).Packaging = New UPS_Ship.PackagingType
                    packages(i).Packaging.Code = "02"
                    packages(i).PackageWeight = New UPS_Ship.PackageWeightType
                    packages(i).PackageWeight.UnitOfMeasurement = New UPS_Ship.ShipUnitOfMeasurementType
                    packages(i).PackageWeight.UnitOfMeasurement.Code = "KGS"
                    ' All three profile conditions must hold for the weight to be entered per
                    ' package in a dialog; cancelling any dialog aborts the whole conversion.
                    If main.selectedProfile.Specialcode.Contains("AAAA") And main.selectedProfile.v_Gewicht_proPaket And main.selectedProfile.v_Gewicht_PaketAAAA Then
                        Dim fpg As New frmPaketgewicht(orders.Rows(r)("AuftragsNr"), order.ShipTo.Name & ", " & order.ShipTo.Address.PostalCode & ", " & order.ShipTo.Address.City, i + 1, orders.Rows(r)("Paketmenge"), 0)
                        If fpg.ShowDialog = Windows.Forms.DialogResult.OK Then
                            packages(i).PackageWeight.Weight = fpg.Gewicht
                        Else
                            Return Nothing
                        End If
                    Else
                        If main.selectedProfile.v_Gewicht_proPaket Then
                            packages(i).PackageWeight.Weight = Math.Round(orders.Rows(r)("Gewicht") / 1, 1).ToString.Replace(",", ".")
                        Else
                            ' The order weight is divided across packages and rounded to one
                            ' decimal, and a comma becomes a point. For example, 10.25 kg over 3
                            ' packages gives 3.4166…, rounded to 3.4, so "3.4" is sent. The
                            ' per-package setting instead sends the full Gewicht for each package.
                            packages(i).PackageWeight.Weight = Math.Round(orders.Rows(r)("Gewicht") / orders.Rows(r)("Paketmenge"), 1).ToString.Replace(",", ".")
                        End If
                    End If
                Next

                'paket
                order.Package = packages

                ordercollection(r) = order
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows(r)("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
            Next
            Return ordercollection
        Catch ex As Exception
            RaiseEvent AddVersandlog("Fehler bei der Verarbeitung des Auftrags (" & ex.Message & ")", frmMain.LogIcons.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the cached token and fetches a new one with the client credentials grant only when
    ''' the expiry time has passed. A failed fetch is logged and the previous value, possibly
    ''' Nothing, is returned.
    ''' </summary>
    Private ReadOnly Property access_token As String
        Get
            Try
                If _expires_in < Now Then
                    ' TLS 1.2 is set process-wide before the token call, which also affects later
                    ' requests such as the shipment POST.
                    ServicePointManager.SecurityProtocol = SecurityProtocolType.Tls12
                    Dim cl As New RestClient(My.Settings.UPS_TokenUrl)
                    Dim rq As New RestRequest(Method.POST)
                    rq.AddHeader("x-merchant-id", main.selectedProfile.v_UPS_User)
                    ' The HTTP Basic credential is the Base64 of "ShipperNumber:AccesslicNumber"
                    ' from the profile.
                    Dim regKey As String = Convert.ToBase64String(System.Text.Encoding.ASCII.GetBytes(main.selectedProfile.v_UPS_ShipperNumber & ":" & main.selectedProfile.v_UPS_AccesslicNumber))
                    rq.AddHeader("Authorization", "Basic " & regKey)
                    rq.AddParameter("grant_type", "client_credentials")
                    Dim rs As IRestResponse = cl.Execute(rq)
                    Try
                        If rs.StatusCode = HttpStatusCode.OK Then
                            Dim deser As Token = RestSharp.SimpleJson.DeserializeObject(Of Token)(rs.Content)
                            _access_token = deser.access_token
                            ' Four seconds are taken off the reported lifetime so a token is not
                            ' used right at its expiry; for an expires_in of 3600 the next refresh
                            ' happens after 3596 seconds.
                            _expires_in = Now.AddSeconds(deser.expires_in - 4)
                        Else
                            RaiseEvent AddVersandlog(rs.StatusDescription, frmMain.LogIcons.Error)
                            RaiseEvent AddVersandlog(rs.Content, frmMain.LogIcons.Error)
                        End If

                    Catch ex As Exception
                        ' Errors while reading the response, such as invalid JSON, are shown in a
                        ' message box instead of the log.
                        MsgBox(ex.Message)
                    End Try
                End If
                Return _access_token
            Catch ex As net.WebException
                RaiseEvent AddVersandlog("Zugangstoken nicht erhalten", frmMain.LogIcons.Error)
            End Try
            Return _access_token
        End Get
    End Property

    ''' <summary>
    ''' Splits text into at most maxarray lines by words. A new line starts when the current line
    ''' plus the next word plus one reaches eachlinechars, or at each vbCrLf. Words beyond the last
    ''' allowed line are dropped.
    ''' </summary>
    Function splitline(ByVal line As String, ByVal eachlinechars As Integer, ByVal maxarray As Integer) As String()
        Dim linearray(0) As String
        line = line.Trim
        ' Padding vbCrLf with spaces makes it a separate token for the space split below, so it
        ' can be recognized as a forced line break.
        If line.Contains(vbCrLf) Then
            line = Replace(line, vbCrLf, " " & vbCrLf & " ", , , vbBinaryCompare)
        End If
        ' Short single-line input is returned as a one-element array without splitting.
        If line.Length <= eachlinechars And Not line.Contains(vbCrLf) Then
            linearray(0) = line
        Else
            Dim chars() As String = Split(line, " ", , vbBinaryCompare)

            Dim i As Integer = 0
            For Each word As String In chars
                ' For example, "Hauptstrasse 5" & vbCrLf & "Hinterhaus" with 35 and 3 splits into
                ' Hauptstrasse, 5, vbCrLf and Hinterhaus. It yields two lines: "Hauptstrasse 5"
                ' and "Hinterhaus".
                If word = vbCrLf Then
                    i += 1
                    If i >= maxarray Then Exit For
                    ReDim Preserve linearray(i)
                    Continue For
                End If
                ' With a 30-character line and a 4-character word, 30 + 4 + 1 = 35 reaches the
                ' limit of 35, so the word goes to a new line. A single word longer than the limit
                ' still stays whole on its own line.
                If (linearray(i) & word).Length + 1 >= eachlinechars Then
                    i += 1
                    If i >= maxarray Then Exit For
                    ReDim Preserve linearray(i)
                End If
                ' A space is inserted only between words, so a new line never starts with a
                ' separator.
                If Not String.IsNullOrEmpty(linearray(i)) Then linearray(i) &= " "
                linearray(i) &= word
            Next
        End If
        Return linearray
    End Function
End Class
