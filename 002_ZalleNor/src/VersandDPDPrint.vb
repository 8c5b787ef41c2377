' Exports checked DPD orders as a semicolon-separated CSV file for DPD Delisprint, then watches a
' second directory for Delisprint's result files so it can log outcomes and mark orders as
' franked. The grid overload of Shipment copies the qualifying rows into a DataTable and hands it
' to the DataTable overload. That overload starts the FileSystemWatcher on the import directory
' before it writes the export file under a timestamp name, laid out column by column in Spalten
' order. When any CSV appears in the watched directory, file_created reads the status, message,
' references and SheetNr by the zero-based positions of that same order, then updates FK_Auftrag
' and the Lexware order notes. The csv alias names csvImport for parsing; inside Shipment a local
' StreamWriter of the same name hides it.
Imports csv = ZalleNor.csvImport
Public Class VersandDPDPrint


    ''' <summary>
    ''' Signature of the AddVersandlog event: subscribers receive the message text and an icon
    ''' choice from frmMain.LogIcons.
    ''' </summary>
    Public Delegate Sub AddVersandlogEventHandler(text As String, icon As frmMain.LogIcons)
    Public Delegate Sub MySubDelegate(text As String, icon As frmMain.LogIcons)
    ' https://www.delis-hilfe.com/csv-schnittstelle-anlegen/
    Public Enum Spalten
        'Versandinformationen
        SHIPMENTTYPE = 1                            'Versendetyp [String]
        ''' <summary>
        ''' Values run without gaps from 1 to 162, and Shipment iterates that numeric range. A
        ''' missing value would appear in the header as its bare number, not a name, and a column's
        ''' zero-based position in a parsed result line is its value minus one.
        ''' </summary>
        PARCELCOUNT = 2                             'Anzahl Pakete [Integer]
        ''' <summary>
        ''' Exported as an empty quoted field; the empty-status branch of file_created takes its
        ''' tracking number from position 0, not from this column.
        ''' </summary>
        SHIPMENTID = 3                              'Sendungsnummer [String]
        'MPS Referenzen
        MPSCREF1 = 4                                'Referenz 1 [String]
        MPSCREF2 = 5                                'Referenz 2 [String]
        ''' <summary>
        ''' Carries the SheetNr. file_created reads position 6 as the key for FK_Auftrag and for the
        ''' Lexware note, so this must stay the fourth reference column.
        ''' </summary>
        MPSCREF3 = 6                                'Referenz 3 [String]
        MPSCREF4 = 7                                'Referenz 4 [String]
        'Empfängerdaten
        RNAME1 = 8                                  'Nachname oder Firma [String]
        RNAME2 = 9                                  'Vorname [String]
        RSTREET = 10                                'Straße [String]
        RHOUSENO = 11                               'Hausnummer [String]
        RCOUNTRY = 12                               'Empfängerland (ISO-3166-1-ALPHA-2) [String]
        RSTATE = 13                                 'Region Ziel [String]
        RPOSTAL = 14                                'Postleitzahl [String]
        RCITY = 15                                  'Ort [String]
        RCONTACT = 16                               'Kontaktperson [String]
        RADDRESSINFO = 17                           'Adresshinweis [String]
        RPHONE = 18                                 'Telefon [String]
        RFAX = 19                                   'Fax [String]
        REMAIL = 20                                 'Email [String]
        RADDRESSREF = 21                            'Empfängerreferenz (für DRPLus) [String]
        LENGTH = 22                                 'Länge [Integer]
        WIDTH = 23                                  'Breite [Integer]
        HEIGHT = 24                                 'Höhe [Integer]
        DELIVERYDATE = 25                           'Zustellungsdatum [Date]
        'Paketdaten
        WEIGHT = 26                                 'Gewicht [Double]
        PARCELREF1 = 27                             'Referenz 1 [String]
        PARCELREF2 = 28                             'Referenz 2 [String]
        PARCELREF3 = 29                             'Referenz 3 [String]
        PARCELREF4 = 30                             'Referenz 4 [String]
        'Absenderdaten
        SNAME1 = 31                                 'Nachname oderFirma [String]
        SNAME2 = 32                                 'Vorname [String]
        SSTREET = 33                                'Straße [String]
        SHOUSENO = 34                               'Hausnummer [String]
        SCOUNTRY = 35                               'Absenderland (ISO-3166-1-ALPHA-2) [String]
        SSTATE = 36                                 'Region Quelle [String]
        SPOSTAL = 37                                'Postleitzahl [String]
        SCITY = 38                                  'Ort [String]
        SCONTACT = 39                               'Kontaktperson [String]
        SADDRESSINFO = 40                           'Adresshinweis [String]
        SPHONE = 41                                 'Telefon [String]
        SFAX = 42                                   'Fax [String]
        SEMAIL = 43                                 'E-Mail [String]
        SCLIENT = 44                                'Occ/Mänd.Nr. [String]
        SCOSTUNIT = 45                              'Kostenstelle [String]
        'DP Output
        DP_STATUS = 46                              'Ergebnis intern
        ''' <summary>
        ''' DP_STATUS and DP_OUTPUT are exported empty; file_created reads them back at positions 45
        ''' and 46 as status text and as message or tracking number.
        ''' </summary>
        DP_OUTPUT = 47                              'Fehlertext

        DNAME1 = 48                                 'Nachname oder Firma [String]
        DNAME2 = 49                                 'Vorname [String]
        DSTREET = 50                                'Straße [String]
        DHOUSENR = 51                               'Hausnummer [String]
        DCOUNTRY = 52                              'Abholungsland (ISO-3166-1-ALPHA-2) [String]
        DSTATE = 53                                 'Abholung Region [String]
        DPOSTAL = 54                                'Postleitzahl [String]
        DCITY = 55                                  'Ort [String]
        DCONTACT = 56                               'Kontaktperson [String]
        DPHONE = 57                                 'Telefon [String]
        DFAX = 58                                   'Fax [String]
        DEMAIL = 59                                 'E-Mail [String]
        DILN = 60                                   'IL-Nummer [String]
        DDATE = 61                                  'Abholdatum [Date]
        DBUILDING = 62                              'Gebäude [String]
        DFLOOR = 63                                 'Etage [String]
        DDEPARTMENT = 64                            'Rufname [String]
        'Claimer
        INAME1 = 65                                 'Nachname oder Firma [String]
        INAME2 = 66                                 'Vorname [String]
        ISTREET = 67                                'Straße [String]
        IHOUSENR = 68                               'Hausnummer [String]
        ICOUNTRY = 69                               'Claimerland (ISO-3166-1-ALPHA-2) [String]
        ISTATE = 70                                 'Claimer Region [String]
        IPOSTAL = 71                                'Postleitzahl [String]
        ICITY = 72                                  'Ort [String]
        ICONTACT = 73                               'Kontaktperson [String]
        IPHONE = 74                                 'Telefon [String]
        IFAX = 75                                   'Fax [String]
        IEMAIL = 76                                 'E-Mail [String]
        IILN = 77                                   'IL-Nummer [String]
        'Zollinformationen
        EICVATNO = 78                               'Steuernummer Empfänger [String]
        EICTERMS = 79                               'Incoterms [String]
        EICCOMMENT = 80                             'Kommentar [String]
        EIPARCELTYPE = 81                           'Verwendungszweck Paketinhalt [String]
        EICURRENCY = 82                             'Warenwert Währung [String]
        EIAMOUNT = 83                               'Warenwert [String]
        EICONTENT = 84                              'Sendungsinhalt [String]
        EIENCLOSURE = 85                            'Beigelegte Begleitpapiere [String]
        EIEORI = 86                                 'EORI-Nummer [String]
        EITARIF = 87                                'Warencode [String]
        EICPAPER = 88                               'Andere Dokumente beigelegt [String]

        'Nachnahmeinformationen
        HINSCURRENCY = 89                            'Nachnahme Währung [String]
        HINSAMOUNT = 90                              'Nachnahmebetrag [String]
        HINSCONTENT = 91                             'Nachnahme Warenwert [String]

        'Persönlich beim Empfänger
        PERSNAME = 92                               'Name des Empfängers [String]
        PERSPHONE = 93                              'Telefon [String]

        'NIP Bankverbindung
        NAMOUNT = 94                                'Überweisungsbetrag [Double]
        NCURRENCY = 95                              'Währungscode [String]
        NBANKACCOUNT = 96                           'Bankverbindung [String]
        NPURPOSE = 97                               'Buchungsgrund [String]
        NINKASSO = 98                               'Einkassierungskennzeichen [String]

        'Pickupbestellung
        PSDEPOT = 99                                'Standort-ID der Abholstation [Integer]
        PSNAME1 = 100                                'Nachname oder Firma [String]
        PSNAME2 = 101                                'Vorname [String]
        PSSTREET = 102                               'Straße [String]
        PSHOUSENR = 103                              'Hausnummer [String]
        PSCOUNTRY = 104                             'Pickuplandt (ISO-3166-ALPHA-2) [String]
        PSSTATE = 105                               'Region [String]
        PSPOSTAL = 106                               'Postleitzahl [String]
        PSCITY = 107                                'Ort [String]
        PSPHONE = 108                               'Telefon [String]
        PSEMAIL = 109                               'E-Mail [String]
        PSILN = 110                                  'IL-Nummer [String]

        'Kommunikation
        MSGTYPE1 = 111                              'Nachrichtentyp 1 [String]
        MSGVALUE1 = 112                              'Nachrichtenwert 1 [String]
        MSGRULE1 = 113                              'Nachrichtenregel 1 [String]
        MSGLANG1 = 114                              'Nachrichtensprache 1 [String]
        MSGTYPE2 = 115                              'Nachrichtentyp 2 [String]
        MSGVALUE2 = 116                             'Nachrichtenwert 2 [String]
        MSGRULE2 = 117                              'Nachrichtenregel 2 [String]
        MSGLANG2 = 118                              'Nachrichtensprache 2 [String]
        MSGTYPE3 = 119                              'Nachrichtentyp 3 [String]
        MSGVALUE3 = 120                             'Nachrichtenwert 3 [String]
        MSGRULE3 = 121                              'Nachrichtenregel 3 [String]
        MSGLANG3 = 122                              'Nachrichtensprache 3 [String]
        MSGTYPE4 = 123                              'Nachrichtentyp 4 [String]
        MSGVALUE4 = 124                             'Nachrichtenwert 4 [String]
        MSGRULE4 = 125                              'Nachrichtenregel 4 [String]
        MSGLANG4 = 126                              'Nachrichtensprache 4 [String]
        MSGTYPE5 = 127                              'Nachrichtentyp 5 [String]
        MSGVALUE5 = 128                             'Nachrichtenwert 5 [String]
        MSGRULE5 = 129                              'Nachrichtenregel 5 [String]
        MSGLANG5 = 130                              'Nachrichtensprache 5 [String]
        DELIVERYDATEFROM = 131                      'Zustelldatum ab [Date]
        HAZLQ = 132                                 'Gefahrgutcode begrenzte Mengen (ja/nein) [Boolean]
        HAZPACKING = 133                            'Verpackungsart Gefahrgut [String]

        'Gefahrgut 1
        HAZ1UNNO = 134                              'UN-Nummer Paket 1 [Integer]
        HAZ1CLASS = 135                             'Klasse Paket 1 [String]
        HAZ1PGROUP = 136                            'Verpackungsgruppe Paket 1 [String]
        HAZ1CCODE = 137                             'Klassifizierungscode Paket 1 [String]
        HAZ1WEIGHT = 138                            'Bruttogewicht Gefahrgut [Double]
        HAZ1TEXT = 139                              'Bezeichnung Paket 1 [String]
        HAZ1NWEIGHT = 140                           'Nettogewicht Paket 1 [Double]

        'Gefahrgut 2
        HAZ2UNNO = 141                              'UN-Nummer Paket 2 [Integer]
        HAZ2CLASS = 142                            'Klasse Paket 2 [String]
        HAZ2PGROUP = 143                           'Verpackungsgruppe Paket 2 [String]
        HAZ2CCODE = 144                            'Klassifizierungscode Paket 2 [String]
        HAZ2WEIGHT = 145                           'Bruttogewicht Gefahrgut 2 [Double]
        HAZ2TEXT = 146                              'Bezeichnung Paket 2 [String]
        HAZ2NWEIGHT = 147                           'Nettogewicht Paket 2 [Double]

        'Gefahrgut 3
        HAZ3UNNO = 148                              'UN-Nummer Paket 3 [Integer]
        HAZ3CLASS = 149                             'Klasse Paket 3 [String]
        HAZ3PGROUP = 150                           'Verpackungsgruppe Paket 3 [String]
        HAZ3CCODE = 151                           'Klassifizierungscode Paket 3 [String]
        HAZ3WEIGHT = 152                          'Bruttogewicht Gefahrgut 3 [Double]
        HAZ3TEXT = 153                              'Bezeichnung Paket 3 [String]
        HAZ3NWEIGHT = 154                           'Nettogewicht Paket 3 [Double]

        'Gefahrgut 4
        HAZ4UNNO = 155                              'UN-Nummer Paket 4 [Integer]
        HAZ4CLASS = 156                             'Klasse Paket 4 [String]
        HAZ4PGROUP = 157                           'Verpackungsgruppe Paket 4 [String]
        HAZ4CCODE = 158                           'Klassifizierungscode Paket 4 [String]
        HAZ4WEIGHT = 159                          'Bruttogewicht Gefahrgut 4 [Double]
        HAZ4TEXT = 160                              'Bezeichnung Paket 4 [String]
        HAZ4NWEIGHT = 161                           'Nettogewicht Paket 4 [Double]

        ''' <summary>
        ''' Last column. Both loops in Shipment stop here, so a member added after it reaches
        ''' neither the header nor the rows unless those loop bounds change too.
        ''' </summary>
        RMOBILEPHONE = 162                          'Mobiltelefon [String]
    End Enum

    ''' <summary>
    ''' One watcher per instance. Shipment points it at the import directory and enables it, and
    ''' nothing in this class disables it again, so later files keep being handled. No
    ''' SynchronizingObject is set, so Created runs file_created on a thread-pool thread.
    ''' </summary>
    Private WithEvents fsw As IO.FileSystemWatcher = New IO.FileSystemWatcher()
    ''' <summary>
    ''' Export file name from the most recent Shipment call. It is used to delete the partial file
    ''' when weight entry is cancelled; file_created does not use it to filter incoming files.
    ''' </summary>
    Dim filetowatch As String
    ''' <summary>
    ''' Raised for progress and results. When it comes from file_created it fires on the watcher's
    ''' thread, so handlers that touch controls must marshal to the UI thread.
    ''' </summary>
    Public Event AddVersandlog As AddVersandlogEventHandler

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a '...' SQL literal without closing it, e.g.
    ''' O'Neil becomes O''Neil. Nothing is returned as is and then concatenates as empty text.
    ''' </summary>
    Private Shared Function SqlText(value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs for every file created in the watched directory. Any exception, such as a non-numeric
    ''' SheetNr in CInt or a line with fewer than 47 fields, stops the rest of the file and is only
    ''' logged; updates for earlier lines remain.
    ''' </summary>
    Private Sub file_created(sender As Object, e As IO.FileSystemEventArgs) Handles fsw.Created
        Try
            ' A new Lexware instance per file, used only for the order notes below.
            Dim lex As New Lexware


            ' Matches any path containing ".csv" anywhere, not only the name in filetowatch, so
            ' every CSV result in the directory is processed.
            If e.FullPath.Contains(".csv") Then
                ' Created fires as soon as the file appears, possibly while the writer is still
                ' filling it; the two-second pause gives it time to finish before the read.
                Threading.Thread.Sleep(2000)
                ' Encoding.Default matches the writer in Shipment, so umlauts in names read back
                ' as they were written.
                Dim reader As IO.StreamReader = New IO.StreamReader(e.FullPath, System.Text.Encoding.Default)
                ' The first line holds the column names and is discarded.
                reader.ReadLine() 'spaltenköpfe ausblenden
                ' Splits on CR LF only. The empty element after the final line break is skipped by
                ' the semicolon check below.
                Dim file As String() = Split(reader.ReadToEnd, vbCrLf)
                reader.Close()


                For Each line As String In file
                    If line.Contains(";") Then
                        ' Each field is taken by splitting the line again with SplitCSVString.
                        ' Positions follow Spalten minus one: 45 status, 46 message or tracking
                        ' number, 3 and 5 the first and third references, and 6 the SheetNr.
                        If csv.SplitCSVString(line, 1, True)(45) = "Gedruckt" Then
                            RaiseEvent AddVersandlog("Auftrag wurde gedruckt , Sendungsnummer: " & csv.SplitCSVString(line, 1, True)(46) & ", Auftrag " & csv.SplitCSVString(line, 1, True)(3) & ", " & csv.SplitCSVString(line, 1, True)(5), frmMain.LogIcons.Success)
                            ' Adds a note to the order whose number is the integer SheetNr, with
                            ' the tracking number and the text "Versand-ID DPD" followed by that
                            ' number.
                            lex.AuftragNotizKontakt(CInt(csv.SplitCSVString(line, 1, True)(6)), "", csv.SplitCSVString(line, 1, True)(46), "Versand-ID DPD " & csv.SplitCSVString(line, 1, True)(46))
                            ' Free-field option: the column is szUserdefined plus
                            ' v_TrackingnummerFreifeld + 1, so setting 2 targets szUserdefined3.
                            ' The SQL + appends "DPD <number> " with a trailing space, which keeps
                            ' several numbers in the field apart.
                            If selectedProfile.v_TrackingnummerFreifeldChk Then
                                ' Unlike the empty-status branch, this one always adds the DPD
                                ' prefix and does not read bStatus_frankiert before it updates.
                                lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & "+'DPD " & SqlText(csv.SplitCSVString(line, 1, True)(46)) & " ' WHERE SheetNr = '" & SqlText(csv.SplitCSVString(line, 1, True)(6)) & "'")
                            Else
                                ' Without the free-field option, only the franked flag is set.
                                lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & SqlText(csv.SplitCSVString(line, 1, True)(6)) & "'")
                            End If
                        ElseIf csv.SplitCSVString(line, 1, True)(45) = "Import fehlgeschlagen" Then
                            ' A failed import is logged as an error with Delisprint's message; the
                            ' database is not touched.
                            RaiseEvent AddVersandlog(csv.SplitCSVString(line, 1, True)(45) & ": " & csv.SplitCSVString(line, 1, True)(46), frmMain.LogIcons.Error)
                        ElseIf csv.SplitCSVString(line, 1, True)(45) = "Geprüft" Then
                            ' A "Geprüft" status is logged as success without any database change.
                            RaiseEvent AddVersandlog(csv.SplitCSVString(line, 1, True)(45) & ": " & csv.SplitCSVString(line, 1, True)(46), frmMain.LogIcons.Success)
                        ElseIf csv.SplitCSVString(line, 1, True)(45) = "" Then
                            ' Empty status: the tracking number comes from position 0. The
                            ' bStatus_frankiert = 0 check skips orders already marked, so the same
                            ' result seen again neither logs again nor appends the number a second
                            ' time.
                            If lc.GetValue("SELECT bStatus_frankiert FROM FK_Auftrag WHERE SheetNr = '" & SqlText(csv.SplitCSVString(line, 1, True)(6)) & "'") = 0 Then
                                RaiseEvent AddVersandlog("Auftrag wurde gedruckt , Sendungsnummer: " & csv.SplitCSVString(line, 1, True)(0) & ", Auftrag " & csv.SplitCSVString(line, 1, True)(3) & ", " & csv.SplitCSVString(line, 1, True)(5), frmMain.LogIcons.Success)
                                ' A non-numeric SheetNr gets the log entry only; the CInt below
                                ' would throw for it.
                                If IsNumeric(csv.SplitCSVString(line, 1, True)(6)) Then
                                    lex.AuftragNotizKontakt(CInt(csv.SplitCSVString(line, 1, True)(6)), "", csv.SplitCSVString(line, 1, True)(0), "Versand-ID DPD " & csv.SplitCSVString(line, 1, True)(0))
                                    If selectedProfile.v_TrackingnummerFreifeldChk Then
                                        ' With v_TrackingNrmitPräfiximFF the appended text is "DPD
                                        ' <number> "; without it, just "<number> ".
                                        If selectedProfile.v_TrackingNrmitPräfiximFF Then
                                            lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & "+'DPD " & SqlText(csv.SplitCSVString(line, 1, True)(0)) & " ' WHERE SheetNr = '" & SqlText(csv.SplitCSVString(line, 1, True)(6)) & "'")
                                        Else
                                            lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1, szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & " = szUserdefined" & selectedProfile.v_TrackingnummerFreifeld + 1 & "+'" & SqlText(csv.SplitCSVString(line, 1, True)(0)) & " ' WHERE SheetNr = '" & SqlText(csv.SplitCSVString(line, 1, True)(6)) & "'")
                                        End If
                                    Else
                                        lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_frankiert = 1 WHERE SheetNr = '" & SqlText(csv.SplitCSVString(line, 1, True)(6)) & "'")
                                    End If
                                End If
                            End If
                        ElseIf Not String.IsNullOrEmpty(csv.SplitCSVString(line, 1, True)(46)) Then
                            ' Any other status is logged as info only when a message is present;
                            ' lines with an unknown status and no message are ignored.
                            RaiseEvent AddVersandlog(csv.SplitCSVString(line, 1, True)(45) & ": " & csv.SplitCSVString(line, 1, True)(46), frmMain.LogIcons.Info)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Errors from reading the file, from Lexware or from the database end up here as a
            ' single log entry.
            RaiseEvent AddVersandlog(ex.Message, frmMain.LogIcons.Error)
        End Try

    End Sub


    ''' <summary>
    ''' Returns True once the file is written and closed; tracking numbers arrive later through
    ''' file_created. Returns False when the import directory is missing, the weight dialog is
    ''' cancelled or closing fails.
    ''' </summary>
    Public Function Shipment(orders As DataTable) As Boolean
        ' The name has one-second resolution. Two calls in the same second get the same name, and
        ' since the writer opens with append False, the second file replaces the first.
        filetowatch = Now.ToString("yyyyMMdd_HHmmss") & ".csv"
        ' The watcher starts before anything is written, so a quick result file is still seen.
        ' When the import directory is missing, no export file is created.
        If IO.Directory.Exists(selectedProfile.v_DPDDelisprintImportpath) Then
            fsw.Path = selectedProfile.v_DPDDelisprintImportpath
            fsw.EnableRaisingEvents = True
        Else
            RaiseEvent AddVersandlog("Kein gültiges Delisprint Exportverzeichnis gesetzt, Trackingnummern können nicht übertragen werden", frmMain.LogIcons.Error)
            Return False
        End If

        Dim csv As IO.StreamWriter
        ' The export directory is not checked here; a bad path makes the StreamWriter constructor
        ' throw out of this method, with the watcher already enabled.
        csv = New IO.StreamWriter(selectedProfile.v_DPDDelisprintExportpath & "\" & filetowatch, False, System.Text.Encoding.Default)

        'CSV Spaltenkopf sichern

        For i As Spalten = Spalten.SHIPMENTTYPE To Spalten.RMOBILEPHONE
            ' Header: enum member names, unquoted, each followed by a semicolon, so the line has
            ' 162 names and a trailing separator.
            csv.Write(i.ToString & ";")
        Next
        csv.Write(vbCrLf)


        For Each Order As DataRow In orders.Rows
            RaiseEvent AddVersandlog("exportiere Auftragsdaten zu Auftrag " & Order("AuftragsNr"), frmMain.LogIcons.Info)
            ' Each column of each order is written: an opening quote here, content from the Select
            ' Case, then a closing quote and semicolon. Columns without a Case stay "", so every
            ' row has as many fields as the header.
            For i As Integer = Spalten.SHIPMENTTYPE To Spalten.RMOBILEPHONE
                csv.Write("""")
                Select Case i


                    'Versandinformationen
                    Case Spalten.MPSCREF1 '                         'Referenz 1 [String]
                        ' AuftragsKennung 0 to 3 chooses the prefix AG, AB, LS or RG; for example
                        ' 2 with AuftragsNr 4711 gives "LS: 4711". Any other value leaves the
                        ' field empty.
                        Select Case Order("AuftragsKennung")
                            Case 0
                                csv.Write(Versandart.Trimlength("AG: " & Order("AuftragsNr"), 35))
                            Case 1
                                csv.Write(Versandart.Trimlength("AB: " & Order("AuftragsNr"), 35))
                            Case 2
                                csv.Write(Versandart.Trimlength("LS: " & Order("AuftragsNr"), 35))
                            Case 3
                                csv.Write(Versandart.Trimlength("RG: " & Order("AuftragsNr"), 35))
                        End Select
                    Case Spalten.MPSCREF2 '                         'Referenz 2 [String]
                        ' An empty BestellNr leaves the field empty rather than writing a bare
                        ' "BestNr: ".
                        If Not String.IsNullOrEmpty(Order("BestellNr").ToString) Then csv.Write(Versandart.Trimlength("BestNr: " & Order("BestellNr"), 35))
                    Case Spalten.MPSCREF3 '                         'Referenz 3 [String]
                        csv.Write(Versandart.Trimlength("KdNr: " & Order("KundenNr"), 35))
                    Case Spalten.MPSCREF4                           'Referenz 4 [String]
                        ' SheetNr goes here; file_created reads it back at position 6 to find the
                        ' order.
                        csv.Write(Versandart.Trimlength(Order("SheetNr"), 35))
                    Case Spalten.PARCELCOUNT                        'Anzahl Pakete [Integer]
                        ' Parcel count with a length limit of 3.
                        csv.Write(Versandart.Trimlength(Order("Paketmenge"), 3))
                    Case Spalten.SHIPMENTTYPE                       'Versendetyp [String]
                        ' The order's Versandtyp is mapped to a Delisprint product through
                        ' Versandart.GetProdukt.
                        csv.Write(Versandart.GetProdukt(Order("Versandtyp")))
                        'Empfängerdaten
                    Case Spalten.RCONTACT
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Ansprech"), 35))
                    Case Spalten.RADDRESSINFO
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Zusatz"), 35))
                    Case Spalten.RNAME1
                        csv.Write(Versandart.Name(Order, 1, 35))
                    Case Spalten.RNAME2
                        csv.Write(Versandart.Name(Order, 2, 35))
                    Case Spalten.RSTREET
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Strasse"), 35))
                    Case Spalten.RHOUSENO
                        csv.Write(Versandart.Trimlength(Order("Anschrift_HausNr"), 8))
                    Case Spalten.RPOSTAL
                        ' The postal code is also trimmed of surrounding spaces after the length
                        ' limit.
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Plz"), 9).Trim)
                    Case Spalten.RCITY
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Ort"), 35))
                    Case Spalten.RCOUNTRY
                        ' The country is converted to its ISO 3166 alpha-2 code, as the column
                        ' expects.
                        csv.Write(Versandart.GetIsoCode(Order("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2))
                    Case Spalten.RPHONE
                        ' The phone number is written only when the profile's v_TelNrTransfer is
                        ' set; otherwise the field stays empty.
                        If selectedProfile.v_TelNrTransfer Then csv.Write(Versandart.Trimlength(Order("Anschrift_Tel1"), 30))
                    Case Spalten.RFAX
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Fax"), 30))
                    Case Spalten.REMAIL
                        ' The address is checked on the same length-limited value that gets
                        ' written; an invalid address leaves the field empty.
                        If RegexUtilities.IsValidEmail(Versandart.Trimlength(Order("Anschrift_Email"), 50)) Then
                            csv.Write(Versandart.Trimlength(Order("Anschrift_Email"), 50))
                        End If
                    Case Spalten.RMOBILEPHONE
                        csv.Write(Versandart.Trimlength(Order("Anschrift_Tel2"), 50))
                    Case Spalten.WEIGHT ' 'Gewicht [Double]
                        ' And (not AndAlso) evaluates all three conditions, but the dialog opens
                        ' only when all of them hold.
                        If selectedProfile.Specialcode.Contains("AAAA") And selectedProfile.v_Gewicht_proPaket And selectedProfile.v_Gewicht_PaketAAAA Then
                            ' One dialog per order, showing the order number and "name1 name2,
                            ' Plz, Ort" so the user knows which parcel to weigh.
                            Dim fPaketgewicht As New frmPaketgewicht(CStr(Order("AuftragsNr")), CStr(Versandart.Name(Order, 1, 35) & " " & Versandart.Name(Order, 2, 35) & ", " & Order("Anschrift_Plz") & ", " & Order("Anschrift_Ort")), 1, 1, 0)
                            If fPaketgewicht.ShowDialog = DialogResult.OK Then
                                ' Dividing by 1 leaves the entered weight as it is; it is rounded
                                ' to four decimals.
                                csv.Write(Math.Round(fPaketgewicht.Gewicht / 1, 4), 7)
                            Else
                                ' Cancelling aborts the whole export: the writer is closed and the
                                ' partial file deleted, so Delisprint receives none of the orders
                                ' written so far. The watcher stays enabled.
                                csv.Close()
                                IO.File.Delete(selectedProfile.v_DPDDelisprintExportpath & "\" & filetowatch)
                                Return False
                            End If
                        Else
                            If selectedProfile.v_Gewicht_proPaket Then
                                ' With per-parcel weights, the order's Gewicht is taken as the
                                ' weight of one parcel.
                                csv.Write(Math.Round(Order("Gewicht") / 1, 4), 7)
                            Else
                                ' Otherwise the total weight is split evenly, e.g. Gewicht 10 and
                                ' Paketmenge 4 give 2.5 per parcel.
                                csv.Write(Math.Round(Order("Gewicht") / Order("Paketmenge"), 4), 7)
                            End If
                        End If
                    ' These columns are listed explicitly and are written as empty quoted fields.
                    Case Spalten.SHIPMENTID                         'Sendungsnummer [String]
                    Case Spalten.RSTATE                             'Region Ziel [String]
                    Case Spalten.RADDRESSREF                        'Empfängerreferenz [String]
                    Case Spalten.LENGTH                             'Länge [Integer]
                    Case Spalten.WIDTH                              'Breite [Integer]
                    Case Spalten.HEIGHT                             'Höhe [Integer]
                    Case Spalten.DELIVERYDATE                       'Zustellungsdatum [Date]


                End Select

                ' Closing quote and separator, so every row also ends with a trailing semicolon,
                ' like the header.
                csv.Write("""" & ";")
            Next
            csv.Write(vbCrLf)
            ' Logged once the row's CR LF is written; the data reaches disk no later than Close
            ' below.
            RaiseEvent AddVersandlog("Auftragsdaten zu Auftrag " & Order("AuftragsNr") & " exportiert", frmMain.LogIcons.Success)
        Next
        Try
            ' Close flushes the buffered rows. If it fails, the result is False even though part
            ' of the file may already exist.
            csv.Close()
        Catch ex As Exception
            RaiseEvent AddVersandlog("Exportdatei konnte nicht geschlossen werden", frmMain.LogIcons.Info)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Grid entry point: collects the checked DPD Delisprint rows into a table and exports them
    ''' through the DataTable overload.
    ''' </summary>
    Public Function Shipment(orders As DataGridViewRowCollection) As Boolean

        Dim dt As New DataTable
        Try
            ' Columns come from the grid of the first row. An empty collection makes orders(0)
            ' throw, which is logged and returns False. Columns are added by name only, so they
            ' hold String values.
            For Each column As DataGridViewColumn In orders(0).DataGridView.Columns
                dt.Columns.Add(column.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", frmMain.LogIcons.Error)
            Return False
        End Try
        For rCount As Integer = 0 To orders.Count - 1
            ' A row is exported only when Etikett is checked and its Versandtyp starts with
            ' "DPDDelisprint".
            If orders(rCount).Cells("Etikett").Value = True Then
                If orders(rCount).Cells("Versandtyp").Value IsNot Nothing AndAlso orders(rCount).Cells("Versandtyp").Value.ToString.StartsWith("DPDDelisprint") Then
                    dt.Rows.Add()
                    For iCol As Integer = 0 To orders(rCount).DataGridView.Columns.Count - 1
                        Try
                            ' Each cell is copied by index into the new row's column of the same
                            ' name; any failure aborts the whole export.
                            dt.Rows(dt.Rows.Count - 1)(orders(rCount).DataGridView.Columns(iCol).Name) = orders(rCount).Cells(iCol).Value
                        Catch ex As Exception
                            RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", frmMain.LogIcons.Error)
                            Return False
                        End Try
                    Next
                End If
            End If
        Next

        Try
            dt = FixTable(dt)
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Fix Tabelle", frmMain.LogIcons.Error)
            Return False
        End Try


        ' Even when no row qualifies, the DataTable overload still writes a header-only file and
        ' returns True.
        Return Shipment(dt)
    End Function
End Class
