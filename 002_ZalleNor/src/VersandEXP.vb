Imports System.IO
Imports ZalleNor.frmMain
Imports ZalleNor.Versandart
Public Class VersandEXP

    ''' <summary>
    ''' Per-order export record that EXP1 or EXP2 builds and createShipmentOrder consumes. It
    ''' carries the key used to mark the order as franked, the finished record text, the file name
    ''' and extension, one NVE per package, and the source row needed for label printing.
    ''' </summary>
    Private Structure EXP
        ''' <summary>
        ''' Key of the FK_Auftrag row. After a successful write it is put into the UPDATE that sets
        ''' bStatus_frankiert, and PrintWithFOP and ExportLxXMLEXP use it to look up AuftragsNr.
        ''' </summary>
        Dim SheetNr As String
        ''' <summary>
        ''' Complete record text for one order. Nothing means conversion failed, and
        ''' createShipmentOrder then aborts the whole batch before any file is opened.
        ''' </summary>
        Dim ship As String
        ''' <summary>
        ''' File name assigned to FileClass.Filename before each write. EXP2 sets it to "TRSSPE"
        ''' followed by the order number.
        ''' </summary>
        Dim Name As String
        ''' <summary>
        ''' EXP1 sets csv and EXP2 sets dat. createShipmentOrder closes and reopens its FileClass
        ''' whenever this differs from the extension currently open.
        ''' </summary>
        Dim Extension As FileClass.FileExtension
        ''' <summary>
        ''' One entry per package. EXP2 sizes it from Paketmenge and fills it through the ByRef
        ''' parameter of EXP2O, and ExportLxXMLEXP passes the array and its length into the label
        ''' XML.
        ''' </summary>
        Dim NVE() As String
        Dim row As DataRow
    End Structure

    ''' <summary>
    ''' One article group on a pallet as EXP1GetPal builds it: the article number setting from the
    ''' profile, a display text and the number of pieces.
    ''' </summary>
    Public Structure EXP1Artikel
        Dim ArtikelNr As String
        Dim Bezeichnung As String
        ''' <summary>
        ''' Pieces of this group on the pallet, for example 8 on a full 8-table pallet or the
        ''' leftover count on a remainder pallet.
        ''' </summary>
        Dim Menge As Integer
        Dim Gewicht As Double
    End Structure

    ''' <summary>
    ''' One pallet. EXP1 counts a pallet holding exactly one article as a single-type pallet, one
    ''' holding two articles as a mixed table-and-chair pallet, and anything larger as "other".
    ''' </summary>
    Public Structure EXP1Pal
        Dim Artikel As List(Of EXP1Artikel)
        ''' <summary>
        ''' Sum over the pallet's articles of average piece weight times pieces, each product
        ''' rounded to four decimals before it is added.
        ''' </summary>
        Dim Palettengewicht As Double
        Dim NVE As String
    End Structure

    Public WithEvents lw As New Lexware

#Region "Events"
    ''' <summary>
    ''' Raised for every progress, success and error message. The Boolean results of the export
    ''' methods carry no further detail, so this log is where the reason for a failure shows up.
    ''' </summary>
    Public Event AddVersandlog(ByVal text As String, ByVal icon As LogIcons)
#End Region

#Region "Functions"

    ''' <summary>
    ''' Entry point for a prepared order table. It logs the row count with singular or plural
    ''' wording, then passes a non-empty table to createShipmentOrder and returns that result; the
    ''' grid overload also ends up here.
    ''' </summary>
    Public Function Shipment(ByVal orders As DataTable) As Boolean
        RaiseEvent AddVersandlog("Starte Validierung der Daten...", LogIcons.Info)
        If orders.Rows.Count = 1 Then
            RaiseEvent AddVersandlog(CStr(orders.Rows.Count) & " Auftrag wird geprüft", LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(CStr(orders.Rows.Count) & " Aufträge werden geprüft", LogIcons.Info)
        End If
        ' With zero rows only the log entry is written. The function then ends without a Return,
        ' so the Boolean result is the default False.
        If orders.Rows.Count > 0 Then
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", LogIcons.Info)
            Return createShipmentOrder(orders)
        Else
            RaiseEvent AddVersandlog("es wurden keine Aufträge ausgewählt", LogIcons.Info)
        End If
    End Function

    '========================================================================================================================================================
    ' Daten aus Datagridview übernehmen
    Public Function Shipment(ByVal orders As DataGridViewRowCollection) As Boolean
        ' Grid overload. It copies every row whose Etikett cell is True and whose Versandtyp
        ' starts with "EXP" into a DataTable that takes the grid's column names. The table goes
        ' through FixTable and then into the DataTable overload, so rows of other shipping types
        ' in the same grid are left alone.
        Dim tab As New DataTable
        Dim hasdata As Boolean = False
        Try
            ' The column set is read from the grid of the first row. An empty row collection makes
            ' Item(0) throw, which is caught here, logged as a column error, and returned as
            ' False.
            For Each column As DataGridViewColumn In orders.Item(0).DataGridView.Columns
                tab.Columns.Add(column.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", LogIcons.Error)
            Return False
        End Try

        For Row As Integer = 0 To orders.Count - 1
            ' Versandtyp is checked for Nothing before ToString, so rows without a shipping type
            ' are skipped instead of throwing. The Etikett cell is compared with True through late
            ' binding.
            If orders.Item(Row).Cells("Etikett").Value = True AndAlso orders.Item(Row).Cells("Versandtyp").Value IsNot Nothing AndAlso orders.Item(Row).Cells("Versandtyp").Value.ToString.StartsWith("EXP") Then
                hasdata = True
                ' An empty row is appended first and then filled cell by cell, using the grid
                ' column name at index col as the target column. Cell positions and column names
                ' therefore stay aligned.
                tab.Rows.Add()
                For col As Integer = 0 To orders.Item(Row).DataGridView.Columns.Count - 1
                    Try
                        tab.Rows.Item(tab.Rows.Count - 1).Item(orders.Item(Row).DataGridView.Columns.Item(col).Name) = orders.Item(Row).Cells(col).Value
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", LogIcons.Error)
                        Return False
                    End Try
                Next
            Else
                ' EXP rows that are not ticked only set hasdata. They are not exported.
                If orders.Item(Row).Cells("Versandtyp").Value IsNot Nothing AndAlso orders.Item(Row).Cells("Versandtyp").Value.ToString.StartsWith("EXP") Then
                    hasdata = True
                End If
            End If
        Next

        Try
            ' Only ticked EXP rows reach FixTable and the DataTable overload, whose result becomes
            ' the result of this method.
            If tab.Rows.Count > 0 Then
                tab = FixTable(tab)
                Return Shipment(tab)
            Else
                ' Without ticked EXP rows nothing is exported and the result is True in both
                ' branches, so an empty selection is not reported as a failure.
                If hasdata Then
                    Return True
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            ' Exceptions thrown anywhere in FixTable or in the export chain below it are logged
            ' with the processing suffix and turned into False.
            RaiseEvent AddVersandlog(ex.Message & ",EXP Verarbeitung", LogIcons.Error)
            Return False
        End Try
    End Function
    '========================================================================================================================================================

    '========================================================================================================================================================
    ' Konvertierung der Auftragsdaten in Versanddatensatz,... und Übergabe zum ablegen der Exportdatei
    Private Function createShipmentOrder(ByVal orders As DataTable) As Boolean
        ' Converts all rows through ShipmentOrders, then writes each record into the export
        ' directory of the selected profile. Per record it optionally prints a label and, after a
        ' successful write, marks the order as franked in FK_Auftrag. The result is True only if
        ' every write succeeded.
        Dim ex As FileClass
        Dim ext As String
        Dim curExt As FileClass.FileExtension
        ' ShipmentOrders returns Nothing when any exception occurs.
        Dim ships() As EXP = ShipmentOrders(orders)
        If ships Is Nothing Then
            Return False
        Else
            ' A record with ship = Nothing stops the whole batch before any file is touched. This
            ' covers an EXP1 row without BestellNr, a declined pallet count, an EXP2 row with
            ' missing name or contact data, and an unknown type.
            For Each ship As EXP In ships
                If ship.ship Is Nothing Then
                    Return False
                End If
            Next
            ' The Versandtyp of the first row picks the file type that is opened first: EXP1 opens
            ' csv and EXP2 opens dat. Records of the other type are handled by the reopen step
            ' inside the loop.
            ext = Versandart.GetProdukt(CStr(orders.Rows(0).Item("Versandtyp")))
            Select Case ext
                Case "EXP1"
                    ex = New FileClass(selectedProfile.v_EXPExportpath, FileClass.FileExtension.csv)
                    curExt = FileClass.FileExtension.csv
                Case "EXP2"
                    ex = New FileClass(selectedProfile.v_EXPExportpath, FileClass.FileExtension.dat)
                    curExt = FileClass.FileExtension.dat
                Case Else
                    RaiseEvent AddVersandlog("Versandart unbekannt", LogIcons.Error)
            End Select
            ' The result starts as True and is ANDed with each write result. One failed write
            ' makes the overall result False, but the remaining records are still written.
            createShipmentOrder = True
            ' wenn Auftragsdaten vorhanden sind (Array nicht leer), ...
            If ships IsNot Nothing Then
                If ex.Open Then
                    For Each ship As EXP In ships
                        ' wenn Adressdaten korrekt (Array nicht leer)
                        If ship.ship IsNot Nothing Then
                            ' Example: if the rows are EXP2 then EXP1, the export starts with a
                            ' dat file. The EXP1 record carries csv, so the dat file is closed and
                            ' a new csv FileClass is opened on the same export path before
                            ' writing.
                            If ship.Extension <> curExt Then
                                ex.Close()
                                curExt = ship.Extension
                                ex = New FileClass(selectedProfile.v_EXPExportpath, curExt)
                                If Not ex.Open Then
                                    RaiseEvent AddVersandlog("Fehler beim Öffnen des Verzeichnisses oder Servers", LogIcons.Error)
                                    Return False
                                End If
                            End If
                            ' The name is set before each Write, so every order gets its own file
                            ' name within the open export target.
                            ex.Filename = ship.Name
                            Dim written As Boolean = ex.Write(ship.ship)
                            createShipmentOrder = createShipmentOrder And written
                            ' Only EXP2 fills the row field, so only EXP2 records can be printed,
                            ' and only when the profile enables label printing. A failed print
                            ' does not change the result.
                            If selectedProfile.v_EXP_PrintLabel AndAlso ship.row IsNot Nothing Then
                                PrintWithFOP(ship, "hellmann.xsl")
                            End If
                            ' The franked flag is set only when this record's write succeeded,
                            ' whatever the print outcome. SheetNr is inserted into the statement
                            ' as a quoted string.
                            If written Then main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & ship.SheetNr & "'")
                        End If
                    Next
                Else
                    ' If the first open fails, nothing is written, no order is marked, and the
                    ' result is False.
                    RaiseEvent AddVersandlog("Fehler beim Öffnen des Verzeichnisses oder Servers", LogIcons.Error)
                    createShipmentOrder = False
                    Exit Function
                End If
                ' Closes whichever FileClass was opened last, after all records have been written.
                ex.Close()
            Else
                Return False
            End If
        End If
    End Function
    '========================================================================================================================================================

    '========================================================================================================================================================
    ' Ausdruck über FOP
    Private Function PrintWithFOP(ByVal ship As EXP, ByVal Vorlage As String) As Boolean
        ' 1. FOP XML erzeugen, 2. mit fop.jar zu Druck PDF umwandeln, 3. Druck Anstoßen
        Dim AuftragsNr As String = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE SheetNr = " & ship.SheetNr)
        ' Prints one label. ExportLxXMLEXP builds the data XML, java runs fop.jar with the given
        ' XSL template to produce Label-<AuftragsNr>.pdf in the profile's PDF directory, and the
        ' PDF is sent to the label printer and optionally opened. Every failure is logged rather
        ' than thrown to the caller.
        Dim fop As New Process
        Try
            Dim fopxml As String = ExportLxXMLEXP(ship)
            ' ExportLxXMLEXP signals failure by returning CStr(False) instead of a path, and it
            ' has already logged the reason.
            If fopxml = CStr(False) Then Return False
            ' The template is looked up in the current working directory. If it is missing, only
            ' an error is logged and PDF creation and printing are skipped.
            If Not File.Exists(Environment.CurrentDirectory & "\" & Vorlage) Or String.IsNullOrEmpty(Vorlage) Then
                RaiseEvent AddVersandlog("eine Druckvorlage für Labeldruck ist nicht hinterlegt", LogIcons.Error)
            Else
                Dim pdfdateiname As String = selectedProfile.AuftragsExPDFDir & "\Label-" & AuftragsNr & ".pdf"
                RaiseEvent AddVersandlog("Druck Vorlage erfolgreich erstellt, " & AuftragsNr, LogIcons.Success)
                fop.StartInfo.FileName = "java"
                ' Template, XML and PDF paths are wrapped in double quotes so paths containing
                ' spaces stay single arguments. Backslashes are replaced with the platform
                ' directory separator, which on Windows leaves them unchanged.
                fop.StartInfo.Arguments = ("-jar fop.jar -c fop.xconf -xsl """ & Vorlage & """ -xml """ & fopxml & """ -pdf """ & pdfdateiname & """").Replace("\", IO.Path.DirectorySeparatorChar)
                fop.StartInfo.ErrorDialog = True
                fop.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                RaiseEvent AddVersandlog("Datei Label-" & AuftragsNr & ".pdf wird erstellt", LogIcons.Success)
                fop.Start()
                ' Waits at most 30000 ms, which is 30 seconds. Because of OrElse, ExitCode is read
                ' only when the process has actually exited; a timeout or a nonzero code throws,
                ' and the Catch below logs it as a failed PDF creation.
                If Not fop.WaitForExit(30000) OrElse fop.ExitCode <> 0 Then
                    Throw New Exception("java/FOP wurde nicht rechtzeitig oder nicht erfolgreich beendet")
                End If
                ' Fixed 500 ms pauses are placed after the PDF is produced and again after the
                ' print call.
                System.Threading.Thread.Sleep(500)
                RaiseEvent AddVersandlog("Datei Label-" & AuftragsNr & ".pdf wird gedruckt", LogIcons.Success)
                ' The PDF is sent only when a label printer name is configured. v_EXP_PrintLabel
                ' is passed through and is True here, because the caller only calls this method
                ' when it is set.
                If Not String.IsNullOrEmpty(selectedProfile.v_EXP_Labelprinter) Then
                    frmMain.SendToPrinter(pdfdateiname, selectedProfile.v_EXP_Labelprinter, selectedProfile.v_EXP_PrintLabel, 1)
                End If
                System.Threading.Thread.Sleep(500)
                ' Failure to open the PDF with its associated application is swallowed, so it
                ' never counts as a print error.
                If selectedProfile.DocumentAutoopen Then
                    Try
                        RaiseEvent AddVersandlog("öffne " & pdfdateiname, LogIcons.Info)
                        System.Diagnostics.Process.Start(pdfdateiname)
                    Catch exx As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
            Dim pdfdateiname As String = String.Empty
            RaiseEvent AddVersandlog("FOP PDF Erzeugung fehlgeschlagen, AuftragsNr: " & AuftragsNr, LogIcons.Error)
            RaiseEvent AddVersandlog(ex.Message, LogIcons.Error)
        Finally
            ' The Process object is disposed on every exit path, including the early Return when
            ' the XML could not be built.
            fop.Dispose()
        End Try
    End Function
    '========================================================================================================================================================

#Region "fop xml Builder"
    ''' <summary>
    ''' Gathers order, delivery and company data from the database, plus the sender and delivery
    ''' columns of ship.row, into a Data object. The object is serialized to
    ''' Label-&lt;AuftragsNr&gt;.xml in a tmp folder below the user's roaming application data, and
    ''' that path is returned. On failure the method logs and returns CStr(False).
    ''' </summary>
    Private Function ExportLxXMLEXP(ByVal ship As EXP) As String
        Dim dat As New Data
        Dim sql, AuftragsNr As String
        Dim lfAR, lieferRow As DataRow
        ' auskz is fixed at 2. Every If auskz = 2 below therefore takes its first branch, and lfnr
        ' stays empty.
        Dim auskz As Integer = 2  ' AuftragsKennung, für EXP ist der Vorgang immer 2

        ' Daten zur als Quelle dienende ID ermitteln
        AuftragsNr = main.lc.GetValue("SELECT AuftragsNr FROM FK_AUftrag WHERE SheetNr = " & ship.SheetNr)

        ' Daten von FirmaStammdaten ermitteln
        Dim StreuerIDNr As String = main.lc.GetValue("SELECT szEUID FROM LX_FIRMA")
        Dim Steuernummer As String = main.lc.GetValue("SELECT szSteuerNr FROM LX_FINAMT")


        'Ermitteln ob Lieferung(1) zu Auftrag(2) existent ist und entsprechend ID ablegen

        Dim lfnr As String = String.Empty
        Dim aunr As String = String.Empty

        ' aunr is the number of the record with AuftragsKennung 1 in the same VorgangNr as this
        ' order. It is used later as the Bezugsnummer when lfnr is empty.
        aunr = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 1 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "')")
        If auskz = 2 Then
            ' Looks for a record of the same process with Kennung below 2. DESC ordering puts
            ' Kennung 1 ahead of 0; if no such record exists, the order itself becomes lfAR.
            sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung < 2 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "') ORDER BY AuftragsKennung DESC"
            If main.lc.CheckExistance(sql) = False Then
                sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "'"
            End If
        Else
            lfnr = main.lc.GetValue("SELECT AuftragsNr FROM FK_Auftrag WHERE AuftragsKennung = 2 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "')")
            sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "'"
        End If
        ' lfAR goes through FixRow4xsl here and, when not Nothing, through FixRow and FixRow4xsl
        ' again. A missing row ends the export with CStr(False).
        lfAR = frmMain.FixRow4xsl(main.lc.GetRow(sql))

        If lfAR IsNot Nothing Then
            lfAR = frmMain.FixRow4xsl(main.FixRow(lfAR))
        Else
            RaiseEvent AddVersandlog("XML Export " & AuftragsNr & " existiert nicht", LogIcons.Error)
            Return CStr(False)
        End If

        ' Lieferdaten einsammeln

        ' erste Auftragsdaten einsammeln (nur Lieferung)
        ' Datumsdaten fixen (für Leistungszeitraum)

        If auskz = 2 Then
            ' Because auskz is 2, the delivery row is the order's own FK_Auftrag record with
            ' Kennung 2.
            sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & AuftragsNr & "'"
        Else
            sql = "SELECT * FROM FK_Auftrag WHERE AuftragsKennung = 2 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "')"
        End If

        lieferRow = frmMain.FixRow4xsl(main.lc.GetRow(sql))
        Dim table As DataTable

        ' Position einsammeln
        sql = "SELECT * FROM FK_AuftragPos WHERE PosTyp NOT IN (3,33) AND AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "' ORDER BY LfdNr"
        table = main.lc.GetTable(sql)
        ' GetTable returning Nothing for the regular positions is treated as an order without
        ' positions, and the XML is not written.
        If table Is Nothing Then
            RaiseEvent AddVersandlog("es existiert keine Positionen im Auftrag " & AuftragsNr, LogIcons.Error)
            Return CStr(False)
        Else
            sql = "SELECT * FROM FK_AuftragPos WHERE PosTyp IN (3,33) AND AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "' ORDER BY LfdNr"
            table = main.lc.GetTable(sql)
        End If

        'Ermittlung aller notwendigen Summendatengruppen, deren Ausgabe fallweist abhängig von der Templatevorlage erfolgt
        '(somit kann auch überflüssige Information eliminiert werden)
        sql = "SELECT * FROM FK_PosSum WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "'"
        table = main.lc.GetTable(sql)

        sql = "SELECT * FROM FK_PosSumNeben WHERE AuftragsKennung = '" & auskz & "' AND AuftragsNr = '" & AuftragsNr & "'"
        table = main.lc.GetTable(sql)

        '############################################################################
#Region "Daten im XML abbilden"
        ' Steuerbarkeit nach Export (Angebot-Rechnung)
        If lfAR.Item("bKonditionen_keine_ust") = 0 Then
            dat.Auftrag.Adresse.fSteuerbar = "JA"
        Else
            dat.Auftrag.Adresse.fSteuerbar = "NEIN"
        End If

        '===================================================
        'Adressdaten
        'Kunde
        If String.IsNullOrEmpty(ship.row("ABS_Vorname").ToString.Trim & ship.row("ABS_Name").ToString.Trim) = False AndAlso ship.row("ABS_Anrede") <> "Firma" Then
            dat.Auftrag.Adresse.KundeAnrede = ship.row("ABS_Anrede")
        Else
            dat.Auftrag.Adresse.KundeAnrede = String.Empty
        End If
        dat.Auftrag.Adresse.KundeAnsprech = ship.row("ABS_Ansprech")
        dat.Auftrag.Adresse.KundeFirma = ship.row("ABS_Firma")
        dat.Auftrag.Adresse.KundeLand = ship.row("ABS_Land")
        ' The country name is turned into an ISO 3166 alpha-2 code through Versandart.GetIsoCode
        ' for the template.
        dat.Auftrag.Adresse.KundeLandISO2 = Versandart.GetIsoCode(CStr(ship.row("ABS_Land")), Versandart.isocode.ISO_3166_ALPHA_2)
        dat.Auftrag.Adresse.KundeNameVorname = ship.row("ABS_Vorname") & " " & ship.row("ABS_Name")
        dat.Auftrag.Adresse.KundePLZ_ORT = ship.row("ABS_Plz") & " " & ship.row("ABS_Ort")
        dat.Auftrag.Adresse.KundeStrasse = ship.row("ABS_Strasse") & " " & ship.row("ABS_HausNr")
        dat.Auftrag.Adresse.KundeZusatz = ship.row("ABS_Zusatz")
        dat.Auftrag.Adresse.KundeTelefon1 = ship.row("ABS_Tel1")

        ' User Defined Felder
        dat.Auftrag.AFF1 = lfAR.Item("szUserdefined1")
        dat.Auftrag.AFF2 = lfAR.Item("szUserdefined2")
        dat.Auftrag.AFF3 = lfAR.Item("szUserdefined3")
        dat.Auftrag.AFF4 = lfAR.Item("szUserdefined4")
        dat.Auftrag.AFF5 = lfAR.Item("szUserdefined5")
        dat.Auftrag.AFF6 = lfAR.Item("szUserdefined6")

        ' NVE Info (für GS1-128 Code im Formular)
        dat.Auftrag.NVENr = ship.NVE
        ' NVENr and NVECount give the template one entry per package. For EXP2 records the count
        ' equals Paketmenge.
        dat.Auftrag.NVECount = ship.NVE.Length

        'Lieferadresse
        If Not lieferRow Is Nothing Then
            If String.IsNullOrEmpty(ship.row("Anschrift_Vorname").ToString.Trim & ship.row("Anschrift_Name").ToString.Trim) = False AndAlso ship.row("Anschrift_Anrede") <> "Firma" Then
                dat.Auftrag.Lieferadresse.LieferAnrede = ship.row("Anschrift_Anrede")
            Else
                dat.Auftrag.Lieferadresse.LieferAnrede = String.Empty
            End If
            dat.Auftrag.Lieferadresse.LieferAnsprech = ship.row("Anschrift_Ansprech")
            dat.Auftrag.Lieferadresse.LieferFirma = ship.row("Anschrift_Firma")
            dat.Auftrag.Lieferadresse.LieferLand = ship.row("Anschrift_Land")
            dat.Auftrag.Adresse.KundeLandISO2 = Versandart.GetIsoCode(CStr(ship.row("Anschrift_Land")), Versandart.isocode.ISO_3166_ALPHA_2)
            dat.Auftrag.Lieferadresse.LieferNameVorname = ship.row("Anschrift_Vorname") & " " & ship.row("Anschrift_Name")
            dat.Auftrag.Lieferadresse.LieferPLZ_ORT = ship.row("Anschrift_Plz") & " " & ship.row("Anschrift_Ort")
            dat.Auftrag.Lieferadresse.LieferStrasse = ship.row("Anschrift_Strasse") & " " & ship.row("Anschrift_HausNr")
            dat.Auftrag.Lieferadresse.LieferZusatz = ship.row("Anschrift_Zusatz")
            dat.Auftrag.Lieferadresse.LieferTelefon1 = ship.row("Anschrift_Tel1")

            '======================================================================================
            'Infoblock
            Try
                ' Each date conversion has its own Try, so a DBNull or unparsable value leaves
                ' only that one field empty. The format is dd.MM.yyyy.
                dat.Auftrag.Infoblock.Belegdatum = CDate(lieferRow.Item("Datum_erfassung")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try
            Try
                ' The delivery date is written only when its year is after 2020. Earlier values,
                ' such as a default date, leave Lieferdatum empty.
                If CDate(lieferRow.Item("tsLieferTermin")).Year > 2020 Then
                    dat.Auftrag.Infoblock.Lieferdatum = CDate(lieferRow.Item("tsLieferTermin")).ToString("dd.MM.yyyy")
                End If
            Catch ex As Exception
            End Try
            Try
                dat.Auftrag.Infoblock.Leistungsdatum = CDate(lieferRow.Item("Datum_Leistung")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try

        Else
            Try
                dat.Auftrag.Infoblock.Belegdatum = CDate(lfAR.Item("Datum_erfassung")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try
            Try
                If CDate(lfAR.Item("tsLieferTermin")).Year > 2020 Then
                    dat.Auftrag.Infoblock.Lieferdatum = CDate(lfAR.Item("tsLieferTermin")).ToString("dd.MM.yyyy")
                End If
            Catch ex As Exception
            End Try
            Try
                dat.Auftrag.Infoblock.Leistungsdatum = CDate(lfAR.Item("Datum_Leistung")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try
        End If
        dat.Auftrag.Infoblock.Fax = lfAR.Item("Anschrift_Fax")
        dat.Auftrag.Infoblock.Kundennr = lfAR.Item("KundenNr")
        dat.Auftrag.Infoblock.SteuerNr = Steuernummer
        If auskz = 2 Then
            ' With auskz = 2 the Bearbeiter comes from lieferRow, the order's own record.
            dat.Auftrag.Infoblock.Bearbeiter = lieferRow.Item("Bearbeiter")
        Else
            dat.Auftrag.Infoblock.Bearbeiter = lfAR.Item("Bearbeiter")
        End If
        ' The representative name is looked up by lVertreterID, and an empty or missing result is
        ' normalized to String.Empty.
        dat.Auftrag.Infoblock.Vertreter = main.lc.GetValue("SELECT szBezeichnung FROM FK_Vertreter WHERE lID = " & lfAR.Item("lVertreterID"), True)
        If String.IsNullOrEmpty(dat.Auftrag.Infoblock.Vertreter) Then dat.Auftrag.Infoblock.Vertreter = String.Empty
        dat.Auftrag.Infoblock.USTIDNR = StreuerIDNr

        dat.Auftrag.Infoblock.KdUSTIDNR = lfAR.Item("Kontierung_EG_ID_Nr")
        ' When the order has no customer VAT ID but is marked free of VAT (flag 1), the ID is
        ' taken from the customer master record in FK_Kunde.
        If String.IsNullOrEmpty(lfAR.Item("Kontierung_EG_ID_Nr")) AndAlso lfAR.Item("bKonditionen_keine_ust") = 1 Then
            dat.Auftrag.Infoblock.KdUSTIDNR = main.lc.GetValue("SELECT Kontierung_EG_ID_Nr FROM FK_Kunde WHERE KundenNr = '" & lfAR.Item("KundenNr") & "'")
        End If

        ' Lieferdaten fürs Template übergeben, FirmaStammDaten fürs Template übergeben
        dat.Auftrag.Betreff_NR = "Nr. " & AuftragsNr ' Rechnung-/Angebot-/Bestellnummer

        'Bezugsnummer zeigt die korrespondierende AngebotsNr. oder die Rechnungsnummer(falls kein Angebot != z.B. Treuhand)
        If Not String.IsNullOrEmpty(lfnr) Then
            dat.Auftrag.Infoblock.Bezugsnummer = lfnr
        Else
            If Not String.IsNullOrEmpty(aunr) Then
                dat.Auftrag.Infoblock.Bezugsnummer = aunr
            End If
        End If

        dat.Auftrag.Lieferart = lfAR.Item("Konditionen_Lieferart")
        dat.Auftrag.BestellNr = lfAR.Item("BestellNr")
        dat.Auftrag.KundenNr = lfAR.Item("KundenNr")
        dat.Auftrag.Kundengruppe = main.lc.GetValue("SELECT szBezeichnung FROM FK_Kundengruppen WHERE lID = " & lfAR.Item("lKundengruppenID"))

        '=======================================================================================

        dat.Auftrag.AuftragsNr = AuftragsNr ' Rechnung-/Angebot-/Bestellnummer

        ' The tmp folder is created on first use, so the serializer always has a target directory.
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp") = False Then Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
        'Daten zur fop-Übergabe serialisieren 
        Try
            ' A serialization error is logged and returns CStr(False). The return line rebuilds
            ' the same path string, so the two expressions must stay identical for FOP to find the
            ' file.
            Serializer.serializeProfile(dat, Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp\" & "Label-" & AuftragsNr & ".xml", GetType(Data), "", "Ust_Proz", "Ust-Proz")
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message, LogIcons.Error)
            Return CStr(False)
        End Try
        Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp\" & "Label-" & AuftragsNr & ".xml"
#End Region

    End Function
#End Region

    ''' <summary>
    ''' Sorts the article rows into five classes, based on which configured comma-separated list
    ''' contains the ArtikelNr, and sums pieces and weight per class. It then packs full pallets of
    ''' 5 standing tables, 8 tables, 10 tables, 30 chairs or 40 chairs. Leftovers go onto remainder
    ''' pallets, and for table remainders the user is asked how many chairs may go on the same
    ''' pallet.
    ''' </summary>
    Private Function EXP1GetPal(ByVal dt As DataTable) As List(Of EXP1Pal)
        ' Wrapping both the list and the article number in commas forces whole-entry matches. For
        ' example, ",A1,A2," contains ",A1," but not ",A,".
        Dim pal8 As String = "," & selectedProfile.v_EXP1Tisch8 & ","
        Dim pal8Count As Integer = 0
        Dim pal8Gewicht As Double = 0

        Dim pal10 As String = "," & selectedProfile.v_EXP1Tisch10 & ","
        Dim pal10Count As Integer = 0
        Dim pal10Gewicht As Double = 0

        Dim pal5 As String = "," & selectedProfile.v_EXP1Stehtisch & ","
        Dim pal5Count As Integer = 0
        Dim pal5Gewicht As Double = 0

        Dim pal30 As String = "," & selectedProfile.v_EXP1Stuhl30 & ","
        Dim pal30Count As Integer = 0
        Dim pal30Gewicht As Double = 0

        Dim pal40 As String = "," & selectedProfile.v_EXP1Stuhl40 & ","
        Dim pal40Count As Integer = 0
        Dim pal40Gewicht As Double = 0

        ' ElseIf means the first matching class wins, so an article listed in two settings is
        ' counted once. Articles found in no list are ignored.
        For Each item As DataRow In dt.Rows
            If pal8.Contains("," & item("ArtikelNr") & ",") Then
                pal8Count += item.Item("Menge")
                pal8Gewicht += (item.Item("Gewicht") * item.Item("Menge"))
            ElseIf pal10.Contains("," & item("ArtikelNr") & ",") Then
                pal10Count += item.Item("Menge")
                pal10Gewicht += (item.Item("Gewicht") * item.Item("Menge"))
            ElseIf pal5.Contains("," & item("ArtikelNr") & ",") Then
                pal5Count += item.Item("Menge")
                pal5Gewicht += (item.Item("Gewicht") * item.Item("Menge"))
            ElseIf pal30.Contains("," & item("ArtikelNr") & ",") Then
                pal30Count += item.Item("Menge")
                pal30Gewicht += (item.Item("Gewicht") * item.Item("Menge"))
            ElseIf pal40.Contains("," & item("ArtikelNr") & ",") Then
                pal40Count += item.Item("Menge")
                pal40Gewicht += (item.Item("Gewicht") * item.Item("Menge"))
            End If
        Next

        ' Durchschnittsgewicht berechnen
        pal8Gewicht = pal8Gewicht / pal8Count
        pal10Gewicht = pal10Gewicht / pal10Count
        pal5Gewicht = pal5Gewicht / pal5Count
        pal30Gewicht = pal30Gewicht / pal30Count
        pal40Gewicht = pal40Gewicht / pal40Count

        Dim QP As Integer

        EXP1GetPal = New List(Of EXP1Pal)

        ' Palette 5 Stehtische
        QP = Math.DivRem(pal5Count, 5, pal5Count)
        For a As Integer = 1 To QP
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Stehtische"
            tmpart.Menge = 5
            tmpart.ArtikelNr = selectedProfile.v_EXP1Stehtisch
            tmppal.Artikel.Add(tmpart)
            ' A full pallet weighs average piece weight times pieces per pallet, rounded to four
            ' decimals.
            tmppal.Palettengewicht = Math.Round(pal5Gewicht * 5, 4)
            EXP1GetPal.Add(tmppal)
        Next
        ' Restmenge pal5
        If pal5Count > 0 Then
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Stehtische"
            tmpart.Menge = pal5Count
            tmpart.ArtikelNr = selectedProfile.v_EXP1Stehtisch
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht = Math.Round(pal5Gewicht * pal5Count, 4)
            EXP1GetPal.Add(tmppal)
        End If

        ' Palette 8 Tische
        QP = Math.DivRem(pal8Count, 8, pal8Count)
        For a As Integer = 1 To QP
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Tische"
            tmpart.Menge = 8
            tmpart.ArtikelNr = selectedProfile.v_EXP1Tisch8
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht = Math.Round(pal8Gewicht * 8, 4)
            EXP1GetPal.Add(tmppal)
        Next

        ' Palette 10 Tische
        QP = Math.DivRem(pal10Count, 10, pal10Count)
        For a As Integer = 1 To QP
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Tische"
            tmpart.Menge = 10
            tmpart.ArtikelNr = selectedProfile.v_EXP1Tisch10
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht = Math.Round(pal10Gewicht * 10, 4)
            EXP1GetPal.Add(tmppal)
        Next

        ' Palette 30 Stühle Landhaus
        QP = Math.DivRem(pal30Count, 30, pal30Count)
        For a As Integer = 1 To QP
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Stühle Landhaus"
            tmpart.Menge = 30
            tmpart.ArtikelNr = selectedProfile.v_EXP1Stuhl30
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht = Math.Round(pal30Gewicht * 30, 4)
            EXP1GetPal.Add(tmppal)
        Next
        ' Palette 40 Stühle Bayern
        QP = Math.DivRem(pal40Count, 40, pal40Count)
        For a As Integer = 1 To QP
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Stühle Bayern"
            tmpart.Menge = 40
            tmpart.ArtikelNr = selectedProfile.v_EXP1Stuhl40
            tmppal.Palettengewicht = Math.Round(pal40Gewicht * 40, 4)
            tmppal.Artikel.Add(tmpart)
            EXP1GetPal.Add(tmppal)
        Next

        'Restmenge pal8

        If pal8Count > 0 Then
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Tische"
            tmpart.Menge = pal8Count
            tmpart.ArtikelNr = selectedProfile.v_EXP1Tisch8
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht += Math.Round(pal8Gewicht * pal8Count, 4)
            If pal30Count <> 0 Then
                ' Val turns non-numeric input, or the empty string from Cancel, into 0, so nothing
                ' entered means no chairs on this pallet.
                QP = CInt(Val(InputBox("Palette für 8 Tische mit Stühle Landhaus" & vbNewLine & vbNewLine & CStr(pal8Count) & " Tische vorhanden", "Angabe Stühle auf Restpalette", "0")))
            ElseIf pal40Count <> 0 Then
                QP = CInt(Val(InputBox("Palette für 8 Tische mit Stühle Bayern" & vbNewLine & vbNewLine & CStr(pal8Count) & " Tische vorhanden", "Angabe Stühle auf Restpalette", "0")))
            End If

            ' 30 Stühle Landhaus
            If pal30Count <= QP And pal30Count <> 0 Then
                Dim tmpart2 As New EXP1Artikel
                tmpart2.Bezeichnung = "Stühle Landhaus"
                tmpart2.Menge = pal30Count
                tmpart2.ArtikelNr = selectedProfile.v_EXP1Stuhl30
                QP -= pal30Count
                tmppal.Palettengewicht += Math.Round(pal30Gewicht * pal30Count, 4)
                pal30Count = 0
                tmppal.Artikel.Add(tmpart2)
            End If
            ' 40 Stühle Bayern
            If pal40Count <= QP And pal40Count <> 0 Then
                Dim tmpart2 As New EXP1Artikel
                tmpart2.Bezeichnung = "Stühle Bayern"
                tmpart2.Menge = pal40Count
                tmpart2.ArtikelNr = selectedProfile.v_EXP1Stuhl40
                QP -= pal40Count
                tmppal.Palettengewicht += Math.Round(pal40Gewicht * pal40Count, 4)
                pal40Count = 0
                tmppal.Artikel.Add(tmpart2)
            End If
            EXP1GetPal.Add(tmppal)
        End If

        'Restmenge pal10
        If pal10Count > 0 Then
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Tische"
            tmpart.Menge = pal10Count
            tmpart.ArtikelNr = selectedProfile.v_EXP1Tisch10
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht += Math.Round(pal10Gewicht * pal10Count, 4)
            If pal30Count <> 0 Then
                QP = CInt(Val(InputBox("Palette für 10 Tische mit Stühle Landhaus" & vbNewLine & vbNewLine & CStr(pal10Count) & " Tische vorhanden", "Angabe Stühle auf Restpalette", "0")))
            ElseIf pal40Count <> 0 Then
                QP = CInt(Val(InputBox("Palette für 10 Tische mit Stühle Bayern" & vbNewLine & vbNewLine & CStr(pal10Count) & " Tische vorhanden", "Angabe Stühle auf Restpalette", "0")))
            End If

            ' 30 Stühle Landhaus
            If pal30Count <= QP And pal30Count <> 0 Then
                Dim tmpart2 As New EXP1Artikel
                tmpart2.Bezeichnung = "Stühle Landhaus"
                tmpart2.Menge = pal30Count
                tmpart2.ArtikelNr = selectedProfile.v_EXP1Stuhl30
                QP -= pal30Count
                tmppal.Palettengewicht += Math.Round(pal30Gewicht * pal30Count, 4)
                pal30Count = 0
                tmppal.Artikel.Add(tmpart2)
            End If
            ' 40 Stühle Bayern
            If pal40Count <= QP And pal40Count <> 0 Then
                Dim tmpart2 As New EXP1Artikel
                tmpart2.Bezeichnung = "Stühle Bayern"
                tmpart2.Menge = pal40Count
                tmpart2.ArtikelNr = selectedProfile.v_EXP1Stuhl40
                QP -= pal40Count
                tmppal.Palettengewicht += Math.Round(pal40Gewicht * pal40Count, 4)
                pal40Count = 0
                tmppal.Artikel.Add(tmpart2)
            End If
            EXP1GetPal.Add(tmppal)
        End If

        ' Restmenge pal30
        If pal30Count > 0 Then
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Stühle Landhaus"
            tmpart.Menge = pal30Count
            tmpart.ArtikelNr = selectedProfile.v_EXP1Stuhl30
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht += Math.Round(pal30Gewicht * pal30Count, 4)
            EXP1GetPal.Add(tmppal)
        End If

        ' Restmenge pal40
        If pal40Count > 0 Then
            Dim tmppal As New EXP1Pal
            tmppal.Artikel = New List(Of EXP1Artikel)
            Dim tmpart As New EXP1Artikel
            tmpart.Bezeichnung = "Stühle Bayern"
            tmpart.Menge = pal40Count
            tmpart.ArtikelNr = selectedProfile.v_EXP1Stuhl40
            tmppal.Artikel.Add(tmpart)
            tmppal.Palettengewicht += Math.Round(pal40Gewicht * pal40Count, 4)
            EXP1GetPal.Add(tmppal)
        End If

    End Function


    ''' <summary>
    ''' Builds the semicolon-separated csv record. The lines are E1 (customer number and delivery
    ''' date), D2 (delivery address), D3 (order number, total and pallet count), D4 (contact and
    ''' fixed code lines), D5 (pallet groups) and optional D9 (NVE). The pallet plan comes from
    ''' EXP1GetPal and must be confirmed by the user.
    ''' </summary>
    Private Function EXP1(ByVal row As DataRow) As EXP
        Dim pdt As DataTable
        ' Loads the regular positions (PosTyp 0) grouped by article and unit weight, summing the
        ' quantity. The same article with two different unit weights therefore gives two rows,
        ' both counted by EXP1GetPal.
        pdt = main.FixTable(main.lc.GetTable("SELECT ArtikelNr, Artikel_kg_Einheit AS Gewicht, SUM(Artikel_Menge) AS Menge FROM FK_AuftragPos WHERE PosTyp = 0 AND AuftragsNr = '" & row("AuftragsNr") & "' AND AuftragsKennung = " & row("AuftragsKennung") & " GROUP BY ArtikelNr, Artikel_kg_Einheit"))


        EXP1.SheetNr = row.Item("SheetNr")
        EXP1.Extension = FileClass.FileExtension.csv
        ' The delivery date is written as eight digits, day, month and four-digit year, without
        ' separators.
        EXP1.ship = "E1;" & selectedProfile.v_EXP1KDNR & ";" & CDate(row.Item("tsLieferTermin")).ToString("ddMMyyyy") & ";" & vbNewLine

        ' Liefearadresse ermitteln
        Dim lName1 As String = Versandart.Name(row, 1, 35)
        Dim lName2 As String = Versandart.Name(row, 2, 35)
        Dim lStrasse As String = Trimlength(CStr(row.Item("Anschrift_Strasse")), 35)
        Dim lLand As String = GetIsoCode(CStr(row.Item("Anschrift_Land")), isocode.ISO_3166_ALPHA_2)
        Dim lPLZ As String = Trimlength(CStr(row.Item("Anschrift_Plz")), 8).Trim
        Dim lOrt As String = Trimlength(CStr(row.Item("Anschrift_Ort")), 35)
        Dim lAbteilung As String = String.Empty
        Dim lAnsprech As String = Trimlength(CStr(row.Item("Anschrift_Ansprech")), 20)
        Dim lTelefon As String
        ' The phone number is transferred only when the profile allows it. Otherwise lTelefon
        ' stays Nothing and its D2 field is written empty.
        If selectedProfile.v_TelNrTransfer Then
            lTelefon = Trimlength(CStr(row.Item("Anschrift_Tel1")), 20)
        End If
        Dim lEmail As String = Trimlength(CStr(row.Item("Anschrift_Email")), 100)
        Dim lFax As String = Trimlength(CStr(row.Item("Anschrift_Tel2")), 20)

        EXP1.ship &= "D2;" & lName1 & ";" & lName2 & ";" & lStrasse & ";" & lLand & ";" & lPLZ & ";" & lOrt & ";" & lAbteilung & ";" & lAnsprech & ";" & lTelefon & ";" & lEmail & ";" & lFax & vbNewLine

        Dim EXP1Pal As List(Of EXP1Pal)

        EXP1Pal = EXP1GetPal(pdt)

        ' Answering No returns the default EXP, whose ship is Nothing. createShipmentOrder then
        ' stops the whole batch.
        If MessageBox.Show("Paletten gesamt: " & EXP1Pal.Count & vbNewLine & vbNewLine & "korrekt?", "Sicherheitsfrage", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Return Nothing
        End If

        ' Rechnungs- oder Auftragsnr anpassen
        Dim Id As String = Trimlength(CStr(row.Item("AuftragsNr")), 13)
        Dim stelle As String
        Dim PalettenCode As String
        ' stelle is "04" for a German delivery country and "24" for any other. The pallet code is
        ' "FP" in both cases.
        If lLand.ToUpper = "DE" Then
            stelle = "04"
            PalettenCode = "FP"
        Else
            stelle = "24"
            PalettenCode = "FP"
        End If

        ' Auftragsnummer addieren
        EXP1.ship &= "D3;" & stelle & ";" & Id & ";;;;;;;" & Trimlength(row.Item("Summen_gesamt").ToString.Replace(".", ","), 12) & ";" & EXP1Pal.Count.ToString & ";" & PalettenCode & vbNewLine

        ' One contact line is written: Tel1 first, else Tel2, else email, with code 150 for phone
        ' and 400 for email. The three fixed D4 lines below are always appended.
        If Not String.IsNullOrEmpty(CStr(row.Item("Anschrift_Tel1"))) Then
            EXP1.ship &= "D4;150;" & Trimlength(CStr(row.Item("Anschrift_Tel1")), 100) & ";" & vbNewLine
        ElseIf Not String.IsNullOrEmpty(CStr(row.Item("Anschrift_Tel2"))) Then
            EXP1.ship &= "D4;150;" & Trimlength(CStr(row.Item("Anschrift_Tel2")), 100) & ";" & vbNewLine
        ElseIf Not String.IsNullOrEmpty(CStr(row.Item("Anschrift_Email"))) Then
            EXP1.ship &= "D4;400;" & Trimlength(CStr(row.Item("Anschrift_Email")), 100) & ";" & vbNewLine
        End If
        EXP1.ship &= "D4;154;" & vbNewLine
        EXP1.ship &= "D4;608;" & vbNewLine
        EXP1.ship &= "D4;112;" & vbNewLine

        '==============================
        Dim BestellNr As String = row.Item("BestellNr")

        Dim Tisch8 As String = "," & selectedProfile.v_EXP1Tisch8 & ","
        Dim Tisch10 As String = "," & selectedProfile.v_EXP1Tisch10 & ","
        Dim Stehtisch As String = "," & selectedProfile.v_EXP1Stehtisch & ","
        Dim Stuhl30 As String = "," & selectedProfile.v_EXP1Stuhl30 & ","
        Dim Stuhl40 As String = "," & selectedProfile.v_EXP1Stuhl40 & ","

        Dim Stehtischgewicht As Double
        Dim Tisch8gewicht As Double
        Dim Tisch10gewicht As Double
        Dim Stuhl30gewicht As Double
        Dim Stuhl40gewicht As Double
        ' Mengen ermitteln
        Dim Stehtischcount As Integer
        Dim Tisch8Count As Integer
        Dim Tisch10Count As Integer
        Dim Stuhl30Count As Integer
        Dim Stuhl40Count As Integer
        Dim Tisch8And30Count As Integer
        Dim Tisch8And40Count As Integer
        Dim OtherCount As Integer
        Dim Tisch8And30Gewicht As Double
        Dim Tisch8And40Gewicht As Double
        Dim OtherGewicht As Double

        ' Groups the pallets for the D5 lines. One-article pallets count by article class;
        ' two-article pallets count once for each chair type they hold; pallets with three
        ' articles count as other. A mixed pallet built on a 10-table remainder lands in the same
        ' Tisch8And counters, so a pallet of 6 tables plus 12 Landhaus chairs adds 1 to
        ' Tisch8And30Count along with its whole weight.
        For Each Pal As EXP1Pal In EXP1Pal
            If Pal.Artikel.Count = 1 Then
                If Stehtisch.Contains("," & Pal.Artikel.Item(0).ArtikelNr & ",") Then
                    Stehtischcount += 1
                    Stehtischgewicht += Pal.Palettengewicht
                End If
                If Tisch8.Contains("," & Pal.Artikel.Item(0).ArtikelNr & ",") Then
                    Tisch8Count += 1
                    Tisch8gewicht += Pal.Palettengewicht
                End If
                If Tisch10.Contains("," & Pal.Artikel.Item(0).ArtikelNr & ",") Then
                    Tisch10Count += 1
                    Tisch10gewicht += Pal.Palettengewicht
                End If
                If Stuhl30.Contains("," & Pal.Artikel.Item(0).ArtikelNr & ",") Then
                    Stuhl30Count += 1
                    Stuhl30gewicht += Pal.Palettengewicht
                End If
                If Stuhl40.Contains("," & Pal.Artikel.Item(0).ArtikelNr & ",") Then
                    Stuhl40Count += 1
                    Stuhl40gewicht += Pal.Palettengewicht
                End If
            ElseIf Pal.Artikel.Count = 2 Then
                For Each PalArt As EXP1Artikel In Pal.Artikel
                    If Stuhl30.Contains("," & PalArt.ArtikelNr & ",") Then
                        Tisch8And30Count += 1
                        Tisch8And30Gewicht += Pal.Palettengewicht
                    End If
                    If Stuhl40.Contains("," & PalArt.ArtikelNr & ",") Then
                        Tisch8And40Count += 1
                        Tisch8And40Gewicht += Pal.Palettengewicht
                    End If
                Next
            Else
                OtherCount += 1
                OtherGewicht += Pal.Palettengewicht
            End If
        Next

        ' Each non-empty group becomes one D5 line: pallet count, pallet code, text, total weight
        ' with decimal comma, and fixed dimensions. Table-only pallets get 120;80;165 and pallets
        ' with chairs get 120;110;165, followed by BestellNr.
        If Stehtischcount > 0 Then
            EXP1.ship &= "D5;" & CStr(Stehtischcount) & ";" & PalettenCode & ";Stehtische;" & Stehtischgewicht.ToString.Replace(".", ",") & ";;;120;80;165;" & BestellNr & ";" & vbNewLine
        End If
        If Tisch8Count > 0 Then
            EXP1.ship &= "D5;" & CStr(Tisch8Count) & ";" & PalettenCode & ";Tische;" & Tisch8gewicht.ToString.Replace(".", ",") & ";;;120;80;165;" & BestellNr & ";" & vbNewLine
        End If
        If Tisch10Count > 0 Then
            EXP1.ship &= "D5;" & CStr(Tisch10Count) & ";" & PalettenCode & ";Tische;" & Tisch10gewicht.ToString.Replace(".", ",") & ";;;120;80;165;" & BestellNr & ";" & vbNewLine
        End If
        If Stuhl30Count > 0 Then
            EXP1.ship &= "D5;" & CStr(Stuhl30Count) & ";" & PalettenCode & ";Stuehle Landhaus;" & Stuhl30gewicht.ToString.Replace(".", ",") & ";;;120;110;165;" & BestellNr & ";" & vbNewLine
        End If
        If Stuhl40Count > 0 Then
            EXP1.ship &= "D5;" & CStr(Stuhl40Count) & ";" & PalettenCode & ";Stuehle Bayern;" & Stuhl40gewicht.ToString.Replace(".", ",") & ";;;120;110;165;" & BestellNr & ";" & vbNewLine
        End If
        If Tisch8And30Count > 0 Then
            EXP1.ship &= "D5;" & CStr(Tisch8And30Count) & ";" & PalettenCode & ";Tische und Landhausstühle;" & Tisch8And30Gewicht.ToString.Replace(".", ",") & ";;;120;110;165;" & BestellNr & ";" & vbNewLine
        End If
        If Tisch8And40Count > 0 Then
            EXP1.ship &= "D5;" & CStr(Tisch8And40Count) & ";" & PalettenCode & ";Tische und Stuehle Bayern;" & Tisch8And40Gewicht.ToString.Replace(".", ",") & ";;;120;110;165;" & BestellNr & ";" & vbNewLine
        End If
        If OtherCount > 0 Then
            EXP1.ship &= "D5;" & CStr(OtherCount) & ";" & PalettenCode & ";Tische und Stuehle;" & OtherGewicht.ToString.Replace(".", ",") & ";;;120;110;165;" & BestellNr & ";" & vbNewLine
        End If

        ' In NVE mode one D9 line is written per pallet. EDI.GenerateNVE takes the GLN, the order
        ' number and the 1-based pallet index; these numbers are not stored in EXP1.NVE.
        If selectedProfile.v_EXP1NVE = "NVE" Then
            For i As Integer = 1 To EXP1Pal.Count
                Dim edifact As New EDI
                Dim NVENr As String = edifact.GenerateNVE(selectedProfile.v_EXP1GLN, row.Item("AuftragsNr"), i)
                EXP1.ship &= "D9;" & NVENr & vbNewLine
            Next
        End If

    End Function


    ''' <summary>
    ''' Builds the fixed-width dat record. The lines are A, B, C, Q, R for phone and email, optional
    ''' F and G for the sender, one J, one O per package, and optional K service lines. Missing name
    ''' or contact data sets ship to Nothing, which aborts the batch in createShipmentOrder.
    ''' </summary>
    Private Function EXP2(ByVal row As DataRow) As EXP
        EXP2.SheetNr = row.Item("SheetNr")
        EXP2.Extension = FileClass.FileExtension.dat
        EXP2.Name = "TRSSPE" & row.Item("AuftragsNr")
        ' The row is kept so that createShipmentOrder can print a label and ExportLxXMLEXP can
        ' read the address columns.
        EXP2.row = row ' Enthält alle Auftragsdaten mit der SheetNr
        ' Pflichtelemente müssen gefüllt sein, sonst komplette Verarbeitung abbrechen
        Dim a As String = EXP2A(row)
        Dim b As String = EXP2B(row)
        Dim c As String = EXP2C(row)
        EXP2.ship = a & vbNewLine & b & vbNewLine & c & vbNewLine
        ' Lieferadresse ermitteln
        ' wenn vorhanden, dann "Anschrift" benutzen, wenn nicht, dann Rechnungsanschrift verwenden (lfAR)
        Dim lfAR As DataRow = main.lc.GetRow("SELECT * FROM FK_Anschrift WHERE lID = (SELECT lAnschriftID FROM FK_Auftrag WHERE AuftragsKennung = " & row.Item("AuftragsKennung") & " AND AuftragsNr = '" & row.Item("AuftragsNr") & "')")

        If lfAR Is Nothing Then lfAR = row
        ' The concatenation test passes when at least one of Tel1, Email or Fax is non-empty.
        ' Without any of them the order is rejected with a log entry.
        If lfAR IsNot Nothing AndAlso Not String.IsNullOrEmpty(lfAR.Item("Anschrift_Tel1") & lfAR.Item("Anschrift_Email") & lfAR.Item("Anschrift_Fax")) Then
            ' EXP2Q returns an empty string when neither a salutation nor any name, contact person
            ' or company can be found. That is treated as an error here.
            Dim Q As String = EXP2Q(lfAR)
            If String.IsNullOrEmpty(Q) Then
                RaiseEvent AddVersandlog("Hellmann, Belegnummer: " & row("AuftragsNr") & " keine Anrede, Name oder Ansprechpartner in Lieferadresse", LogIcons.Error)
                EXP2.ship = Nothing
                Exit Function
            Else
                EXP2.ship &= Q & vbNewLine
            End If
        Else
            RaiseEvent AddVersandlog("Hellmann, Belegnummer: " & row("AuftragsNr") & " kein Lieferadresse in Anschriften hinterlegt", LogIcons.Error)
            EXP2.ship = Nothing
            Exit Function
        End If
        ' Bei kd.Versandart = 207 nur diese Versandart bedienen
        ' d.h. werden alle anderen Daten ignoriert, da Nutzung quittungsfähiger Versecode
        ' für die Sendung in diesem Falle ohne Information zum Empfänger gelabelt wird
        ' und lediglich der Abgang der Sendung quittiert werden soll

        If Not String.IsNullOrEmpty(lfAR.Item("Anschrift_Fax")) Then lfAR.Item("Anschrift_Tel1") = lfAR.Item("Anschrift_Fax") ' Veränderung der Quelle!

        ' A fax number, when present, has just been copied into Tel1, so the TE line carries the
        ' fax number if there is one and otherwise Tel1. When lfAR is the order row, that copy
        ' also changes the order row itself.
        If Not String.IsNullOrEmpty(lfAR.Item("Anschrift_Tel1")) Then
            Dim R As String = EXP2RTel(lfAR)
            EXP2.ship &= R & vbNewLine
        ElseIf String.IsNullOrEmpty(lfAR.Item("Anschrift_Email")) Then
            RaiseEvent AddVersandlog("Hellmann, Belegnummer: " & row("AuftragsNr") & " kein Email/Telefonnumer in Lieferadresse", LogIcons.Error)
            EXP2.ship = Nothing
            Exit Function
        End If

        If Not String.IsNullOrEmpty(lfAR.Item("Anschrift_Email")) Then
            Dim R As String = EXP2REmail(lfAR)
            EXP2.ship &= R & vbNewLine
        ElseIf String.IsNullOrEmpty(lfAR.Item("Anschrift_Tel1")) Then
            RaiseEvent AddVersandlog("Hellmann, Belegnummer: " & row("AuftragsNr") & " keine Email/Telefonnumer in Lieferadresse", LogIcons.Error)
            EXP2.ship = Nothing
            Exit Function
        End If


        ' Absender als Empfänger konfigurieren (hinterlegung einer Anschrift in den Unternehmensdaten ist anzuraten)
        If row.Item("AuftragsKennung") = 2 AndAlso selectedProfile.v_AbsenderIstKunde = True AndAlso Not String.IsNullOrEmpty(row("szUserdefined" & selectedProfile.v_AbsenderIstKundeIdx + 1)) Then
            EXP2.ship &= EXP2F(row) & vbNewLine & EXP2G(row) & vbNewLine
        End If

        'J bis O aller Pakete angeben, Anzahl der Pakete aus row
        ' J Paketelement
        EXP2.ship &= EXP2J(row, row.Item("Paketmenge")) & vbNewLine

        ' The NVE array gets one slot per package; for example, 3 packages give indices 0 to 2,
        ' filled by EXP2O through ByRef. With Paketmenge 0 the array is empty and no O lines are
        ' written.
        ReDim EXP2.NVE(row.Item("Paketmenge") - 1)

        For i As Integer = 1 To row.Item("Paketmenge")
            EXP2.ship &= EXP2O(row, i, EXP2.NVE(i - 1)) & vbNewLine
        Next

        ' In receipt-only mode a K line with service 207 and empty text is appended.
        If selectedProfile.v_EXP2QuittungOnly Then
            ' 207 nur diese Versandart bedienen
            Dim Service As String = "207"
            Dim Text As String = ""
            ' K Versandaftzusätze
            Dim K As String = EXP2K(Service, Text)
            EXP2.ship &= K & vbNewLine
        End If

        ' wenn 344, 301 oder 345 vorhanden
        If selectedProfile.v_EXP2PerTel AndAlso Not String.IsNullOrEmpty(row.Item("Anschrift_Fax")) Then
            '344
            Dim Service As String : Dim Text As String
            ' Only one notification service line is written, in the order fax 344, then phone 301,
            ' then email 345, depending on the profile flags. Text goes to EXP2K by reference and
            ' is written back to the row; EXP2K leaves it unchanged.
            Service = "344"
            Text = CStr(row("Anschrift_Fax"))
            Dim K344 As String = EXP2K(Service, Text)
            row.Item("Anschrift_Fax") = Text
            EXP2.ship &= K344 & vbNewLine
        ElseIf selectedProfile.v_EXP2PerTel AndAlso Not String.IsNullOrEmpty(row.Item("Anschrift_Tel1")) Then
            '301
            Dim Service As String : Dim Text As String
            Service = "301"
            Text = CStr(row("Anschrift_Tel1"))
            Dim K301 As String = EXP2K(Service, Text)
            row.Item("Anschrift_Tel1") = Text
            EXP2.ship &= K301 & vbNewLine
        ElseIf selectedProfile.v_EXP2PerMail AndAlso Not String.IsNullOrEmpty(row.Item("Anschrift_Email")) Then
            '345
            Dim Service As String = "345" : Dim Text As String
            Text = CStr(row("Anschrift_Email"))
            Dim K345 As String = EXP2K(Service, Text)
            row.Item("Anschrift_Email") = Text
            EXP2.ship &= K345 & vbNewLine
        End If

        ' A free-text K line with service 300 is added only when the option is on and the text is
        ' not empty.
        If selectedProfile.v_EXP2Freitext Then
            If Not String.IsNullOrEmpty(selectedProfile.v_EXP2FreitextText) Then
                Dim K300 As String = EXP2K("300", selectedProfile.v_EXP2FreitextText)
                EXP2.ship &= K300 & vbNewLine
            End If
        End If

    End Function

    ''' <summary>
    ''' Header line. Each field is padded or filled to its width by RegexUtilities.FillWith, and the
    ''' requested widths add up to 90 characters. Branch, department, customer number, number range
    ''' and freight terms come from the profile; package count and weight are zero-filled to five
    ''' places.
    ''' </summary>
    Private Function EXP2A(ByVal row As DataRow) As String
        EXP2A = String.Empty
        ' A Datensatzart
        EXP2A &= RegexUtilities.FillWith("A", 1, " "c, True)
        ' B Niederlassung
        EXP2A &= RegexUtilities.FillWith(selectedProfile.v_EXP2Niederlassung, 3, " "c, True)
        ' C Abteilung
        EXP2A &= RegexUtilities.FillWith(selectedProfile.v_EXP2Abteilung, 3, " "c, True)
        ' D Kundennummer
        EXP2A &= RegexUtilities.FillWith(selectedProfile.v_EXP2KdNr, 7, " "c, True)
        ' E Nummerkreis
        EXP2A &= RegexUtilities.FillWith(selectedProfile.v_EXP2PCKennung, 10, " "c, True)
        ' F Frankatur
        EXP2A &= RegexUtilities.FillWith(selectedProfile.v_EXP2Frankatur, 2, " "c, True)
        ' G Anzahl Kartons
        EXP2A &= RegexUtilities.FillWith(row.Item("Paketmenge").ToString, 5, "0"c)
        ' H Sendungsgewicht
        Dim value As Integer = main.lc.GetValue("SELECT SUM(Artikel_Menge*Artikel_kg_Einheit) FROM FK_AuftragPos WHERE PosTyp = 0 AND AuftragsNr = '" & row.Item("AuftragsNr") & "' AND AuftragsKennung = " & row.Item("AuftragsKennung"))
        ' The weight sum is assigned to an Integer, so the decimal kilogram total becomes a whole
        ' number before it is zero-filled to five places.
        EXP2A &= RegexUtilities.FillWith(value.ToString, 5, "0"c)
        ' I PC-Satzart
        EXP2A &= RegexUtilities.FillWith(row.Item("SheetNr").ToString, 6, " "c, True)
        ' J PC-Sheetnummer
        EXP2A &= RegexUtilities.FillWith(row.Item("AuftragsNr").ToString, 15, " "c, True)
        ' K PC-Festname
        EXP2A &= RegexUtilities.FillWith("", 6, " "c, True)
        ' Versecode
        EXP2A &= RegexUtilities.FillWith("", 10, " "c, True)
        ' Trackingport (Iln)
        EXP2A &= RegexUtilities.FillWith("", 7, " "c, True)
        ' Wunschdruecker
        EXP2A &= RegexUtilities.FillWith("INHOUSE431", 10, " "c, True)
    End Function

    ''' <summary>
    ''' Recipient line: the company, or "Vorname Name" when there is no company, then street with
    ''' house number and postal code, with requested widths 1, 35, 35 and 9.
    ''' </summary>
    Private Function EXP2B(ByVal row As DataRow) As String
        EXP2B = String.Empty
        ' A Datensatzart
        EXP2B &= RegexUtilities.FillWith("B", 1, " "c, True)
        ' B Lieferfirma
        If String.IsNullOrEmpty(row.Item("Anschrift_Firma")) Then
            EXP2B &= RegexUtilities.FillWith((row.Item("Anschrift_Vorname") & " " & row.Item("Anschrift_Name")).ToString, 35, " "c, True)
        Else
            EXP2B &= RegexUtilities.FillWith(row.Item("Anschrift_Firma").ToString, 35, " "c, True)
        End If
        ' C Lieferstrasse
        EXP2B &= RegexUtilities.FillWith((row.Item("Anschrift_Strasse") & " " & row.Item("Anschrift_HausNr")).ToString, 35, " "c, True)
        ' D Lieferort
        EXP2B &= RegexUtilities.FillWith(row.Item("Anschrift_PLZ").ToString, 9, " "c, True)
    End Function

    ''' <summary>
    ''' Second recipient line: a three-character ISO alpha-2 country code, the city, and a contact
    ''' field.
    ''' </summary>
    Private Function EXP2C(ByVal row As DataRow) As String
        EXP2C = String.Empty
        ' A Datensatzart
        EXP2C &= RegexUtilities.FillWith("C", 1, " "c, True)
        ' B Landeskennzeichen
        EXP2C &= RegexUtilities.FillWith(GetIsoCode(CStr(row.Item("Anschrift_Land")), isocode.ISO_3166_ALPHA_2).ToString, 3, " "c, True)
        ' C Lieferort
        EXP2C &= RegexUtilities.FillWith(row.Item("Anschrift_Ort").ToString, 35, " "c, True)
        ' D Anrede/Ansprechpartner
        If Not String.IsNullOrEmpty(row.Item("Anschrift_Firma")) Then
            ' For companies the contact field holds the personal name, or the contact person when
            ' no name is given. Private addresses leave it blank, because line B already carries
            ' the name.
            If String.IsNullOrEmpty(row.Item("Anschrift_Vorname") & row.Item("Anschrift_Name")) Then
                EXP2C &= RegexUtilities.FillWith(row.Item("Anschrift_Ansprech").ToString, 35, " "c, True)
            Else
                EXP2C &= RegexUtilities.FillWith((row.Item("Anschrift_Vorname") & " " & row.Item("Anschrift_Name")).ToString, 35, " "c, True)
            End If
        Else
            EXP2C &= RegexUtilities.FillWith("", 35, " "c, True)
        End If
        ' E Bundesland 2stellig
        EXP2C &= RegexUtilities.FillWith("", 1, " "c, True)
        ' F Kfz Kennzeichnung
        EXP2C &= RegexUtilities.FillWith("", 1, " "c, True)
        ' G default
        EXP2C &= RegexUtilities.FillWith("", 3, " "c, True)
    End Function

    ''' <summary>
    ''' Sender line: company, postal code and city from the ABS columns, padded to 35, 9 and 35
    ''' characters.
    ''' </summary>
    Private Function EXP2F(ByVal row As DataRow) As String
        EXP2F = String.Empty
        ' A Datensatzart
        EXP2F &= RegexUtilities.FillWith("F", 1, " "c, True)
        ' B Absenderfirma
        EXP2F &= RegexUtilities.FillWith(row.Item("ABS_Firma").ToString, 35, " "c, True)
        ' C Absenderort
        EXP2F &= RegexUtilities.FillWith(row.Item("ABS_PLZ").ToString, 9, " "c, True)
        ' D Absenderort
        EXP2F &= RegexUtilities.FillWith(row.Item("ABS_Ort").ToString, 35, " "c, True)
    End Function


    ''' <summary>
    ''' Second sender line: street with house number, ISO country code, and an empty 35-character
    ''' fax field.
    ''' </summary>
    Private Function EXP2G(ByVal row As DataRow) As String
        EXP2G = String.Empty
        ' A Datensatzart
        EXP2G &= RegexUtilities.FillWith("G", 1, " "c, True)
        ' B Absenderstrasse
        EXP2G &= RegexUtilities.FillWith((row.Item("ABS_Strasse") & " " & row.Item("ABS_HausNr")).ToString, 35, " "c, True)
        ' C Absenderland
        EXP2G &= RegexUtilities.FillWith(GetIsoCode(CStr(row.Item("ABS_Land")), isocode.ISO_3166_ALPHA_2).ToString, 3, " "c, True)
        ' D Absenderfax
        EXP2G &= RegexUtilities.FillWith("", 35, " "c, True)
    End Function

    ''' <summary>
    ''' Name line. The salutation field takes the explicit Anrede first; otherwise "Person" when
    ''' there is a personal name or contact person, or "Firma" when only a company exists. The name
    ''' field takes the personal name, else the contact person, else the company. Returns an empty
    ''' string when no value fits, which EXP2 treats as an error.
    ''' </summary>
    Private Function EXP2Q(ByVal row As DataRow) As String
        EXP2Q = String.Empty
        ' A Datensatzart
        EXP2Q &= RegexUtilities.FillWith("Q", 1, " "c, True)
        ' B AnlageDatensatzKenng
        EXP2Q &= RegexUtilities.FillWith("IC", 3, " "c, True)
        ' C Namenszeile H
        If Not String.IsNullOrEmpty(row.Item("Anschrift_Anrede")) Then
            EXP2Q &= RegexUtilities.FillWith(row.Item("Anschrift_Anrede").ToString, 17, " "c, True)
        ElseIf Not String.IsNullOrEmpty(row.Item("Anschrift_Vorname") & row.Item("Anschrift_Name")) Then
            EXP2Q &= RegexUtilities.FillWith("Person".ToString, 17, " "c, True)
        ElseIf Not String.IsNullOrEmpty(row.Item("Anschrift_Ansprech")) Then
            EXP2Q &= RegexUtilities.FillWith("Person".ToString, 17, " "c, True)
        ElseIf Not String.IsNullOrEmpty(row.Item("Anschrift_Firma")) Then
            EXP2Q &= RegexUtilities.FillWith("Firma".ToString, 17, " "c, True)
        Else
            Return String.Empty
        End If

        If String.IsNullOrEmpty(row.Item("Anschrift_Vorname") & row.Item("Anschrift_Name")) Then
            If Not String.IsNullOrEmpty(row.Item("Anschrift_Ansprech")) Then
                EXP2Q &= RegexUtilities.FillWith(row.Item("Anschrift_Ansprech").ToString, 35, " "c, True)
            ElseIf Not String.IsNullOrEmpty(row.Item("Anschrift_Firma")) Then
                EXP2Q &= RegexUtilities.FillWith(row.Item("Anschrift_Firma").ToString, 35, " "c, True)
            Else
                Return String.Empty
            End If
        Else
            EXP2Q &= RegexUtilities.FillWith((row.Item("Anschrift_Vorname") & " " & row.Item("Anschrift_Name")).ToString, 35, " "c, True)
        End If
    End Function

    ''' <summary>
    ''' Contact line with key EM and the email address padded to 75 characters.
    ''' </summary>
    Private Function EXP2REmail(ByVal row As DataRow) As String
        EXP2REmail = String.Empty
        ' A Datensatzart
        EXP2REmail &= RegexUtilities.FillWith("R", 1, " "c, True)
        ' B E-Mail-Schlüssel
        EXP2REmail &= RegexUtilities.FillWith("EM", 3, " "c, True)
        ' C E-Mail-Adresse
        EXP2REmail &= RegexUtilities.FillWith(row.Item("Anschrift_Email").ToString, 75, " "c, True)
    End Function

    ''' <summary>
    ''' Contact line with key TE and Tel1, into which EXP2 may already have copied the fax number.
    ''' </summary>
    Private Function EXP2RTel(ByVal row As DataRow) As String
        EXP2RTel = String.Empty
        ' A Datensatzart
        EXP2RTel &= RegexUtilities.FillWith("R", 1, " "c, True)
        ' B Tel-Schlüssel
        EXP2RTel &= RegexUtilities.FillWith("TE", 3, " "c, True)
        ' C Telefonnummer
        EXP2RTel &= RegexUtilities.FillWith(row.Item("Anschrift_Tel1").ToString, 75, " "c, True)
    End Function

    ''' <summary>
    ''' Contact line with key FX and the fax number, using the same 75-character layout as the other
    ''' R lines.
    ''' </summary>
    Private Function EXP2RFax(ByVal row As DataRow) As String
        EXP2RFax = String.Empty
        ' A Datensatzart
        EXP2RFax &= RegexUtilities.FillWith("R", 1, " "c, True)
        ' B Tel-Schlüssel
        EXP2RFax &= RegexUtilities.FillWith("FX", 3, " "c, True)
        ' C Telefonnummer
        EXP2RFax &= RegexUtilities.FillWith(row.Item("Anschrift_Fax").ToString, 75, " "c, True)
    End Function

    ''' <summary>
    ''' Package line. ColiNr is the package total that EXP2 passes in; it fills both the four-digit
    ''' package number and the three-digit control code. The description is one Artikel_Bezeichnung
    ''' value from the regular positions, cut to 20 characters.
    ''' </summary>
    Private Function EXP2J(ByVal row As DataRow, ByVal ColiNr As Integer) As String
        EXP2J = String.Empty
        ' A Datensatzart
        EXP2J &= RegexUtilities.FillWith("J", 1, " "c, True)
        ' B PC-Satzart (immer J)
        EXP2J &= RegexUtilities.FillWith("", 20, " "c, True)
        ' C Collinummer
        EXP2J &= RegexUtilities.FillWith(ColiNr.ToString, 4, "0"c)
        '          Verpackungscode (nur informativ)
        EXP2J &= RegexUtilities.FillWith(selectedProfile.v_EXP2Verpackungscode, 2, " "c, True)
        '          Versandartbezeichnung
        EXP2J &= RegexUtilities.FillWith(main.lc.GetValue("SELECT Artikel_Bezeichnung FROM FK_AuftragPos WHERE PosTyp = 0 AND AuftragsKennung = " & row.Item("AuftragsKennung") & " AND AuftragsNr = '" & row.Item("AuftragsNr") & "'").ToString, 20, " "c, True)
        '          Sendungsgewicht
        Dim value As Integer = main.lc.GetValue("SELECT SUM(Artikel_Menge*Artikel_kg_Einheit) FROM FK_AuftragPos WHERE PosTyp = 0 AND AuftragsNr = '" & row.Item("AuftragsNr") & "' AND AuftragsKennung = " & row.Item("AuftragsKennung"))
        ' Same whole-kilogram weight as in the A line, taken from the same sum over regular
        ' positions.
        EXP2J &= RegexUtilities.FillWith(value.ToString, 5, "0"c)
        '          Sendungssumme
        EXP2J &= RegexUtilities.FillWith("", 4, " "c, False)
        ' D Verschlüssel (immer mit Leerzeichen)
        EXP2J &= RegexUtilities.FillWith("", 2, " "c, True)
        ' E Steuerungscode
        EXP2J &= RegexUtilities.FillWith(ColiNr.ToString, 3, "0"c)
        ' F Satzlänge
        EXP2J &= RegexUtilities.FillWith("115", 3, "0"c)
        ' G Satzlänge
        EXP2J &= RegexUtilities.FillWith("75", 3, "0"c)
        ' H Satzlänge
        EXP2J &= RegexUtilities.FillWith("100", 3, "0"c)
    End Function

    ''' <summary>
    ''' One line per package. In NVE mode the NVE is generated from GLN, order number and package
    ''' number, written with a "00" prefix, and handed back through NVENr so EXP2 can store it.
    ''' Otherwise the package number is written and NVENr is left untouched.
    ''' </summary>
    Private Function EXP2O(ByVal row As DataRow, ByVal ColiNr As Integer, ByRef NVENr As String) As String
        EXP2O = String.Empty
        ' A Datensatzart
        EXP2O &= RegexUtilities.FillWith("O", 1, " "c, True)
        ' B PC-Satzart (immer J)
        EXP2O &= RegexUtilities.FillWith(selectedProfile.v_EXP2NVE, 3, " "c, True)
        ' C Collinummer
        ' Für Kunden, welche GS1-Nummern nutzen, kann die Anzeige der NVE auf dem Label auf Basis der Konfiguration gestellt werden
        If selectedProfile.v_EXP2NVE = "NVE" Then
            Dim edifact As New EDI
            NVENr = edifact.GenerateNVE(selectedProfile.v_EXP2GLN, row.Item("AuftragsNr"), ColiNr)
            EXP2O &= "00" & RegexUtilities.FillWith(NVENr, 35, " "c, True)
        Else
            EXP2O &= RegexUtilities.FillWith(ColiNr.ToString, 35, " "c, True)
        End If

    End Function

    ''' <summary>
    ''' Service line: K, a three-character service code and 62 characters of text. Text is taken by
    ''' reference but not changed here.
    ''' </summary>
    Private Function EXP2K(ByVal Service As String, ByRef Text As String) As String
        EXP2K = String.Empty
        ' A Datensatzart
        EXP2K &= RegexUtilities.FillWith("K", 1, " "c, True)
        ' B PC-Satzart (immer J)
        EXP2K &= RegexUtilities.FillWith(Service.ToString, 3, " "c, True)
        ' C Collinummer
        EXP2K &= RegexUtilities.FillWith(Text.ToString, 62, " "c, True)
    End Function


    ''' <summary>
    ''' Converts each row into an EXP at the same index. A row of unknown type, or an EXP1 row
    ''' without BestellNr, keeps the default EXP with ship Nothing. Any exception during conversion
    ''' returns Nothing for the whole batch.
    ''' </summary>
    Private Function ShipmentOrders(ByVal orders As DataTable) As EXP()
        Dim ships As EXP()
        ' Shipment only calls this path with at least one row, so the array is never declared with
        ' an upper bound below 0.
        ReDim ships(orders.Rows.Count - 1)
        Try
            For i As Integer = 0 To orders.Rows.Count - 1
                Dim Versandtyp As String = Versandart.GetProdukt(CStr(orders.Rows(i).Item("Versandtyp")))
                Select Case Versandtyp
                    Case "EXP1"
                        RaiseEvent AddVersandlog("Dateiexport Emons", LogIcons.Info)
                        ' An EXP1 record requires BestellNr, because every D5 line of that format
                        ' carries it.
                        If Not String.IsNullOrEmpty(orders.Rows(i).Item("BestellNr").ToString) Then
                            ships(i) = EXP1(orders.Rows(i))
                            RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i).Item("AuftragsNr") & " konvertiert", LogIcons.Success)
                        Else
                            RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i).Item("AuftragsNr") & " enthält keine Bestellnummer", LogIcons.Error)
                        End If
                    Case "EXP2"
                        RaiseEvent AddVersandlog("Dateiexport Hellmann", LogIcons.Info)
                        ships(i) = EXP2(orders.Rows(i))
                        RaiseEvent AddVersandlog("Auftrag " & orders.Rows(i).Item("AuftragsNr") & " konvertiert", LogIcons.Success)
                    Case Else
                        RaiseEvent AddVersandlog("Versandart unbekannt", LogIcons.Error)
                End Select
            Next
            Return ships
        Catch ex As Exception
            RaiseEvent AddVersandlog("Fehler bei der Verarbeitung des Auftrags (" & ex.Message & ")", LogIcons.Error)
            Return Nothing
        End Try
    End Function
#End Region

End Class
