' Reads an order from a delimited text file and turns each data row into a position of an
' IPluginLP.order, following the selected profile. A caller opens the file with Open, then calls
' ImportOrders, and finally calls close. ImportOrders reads the whole stream and lets GetOrderOne
' walk the rows through GetOrderItem. It then fills the order key from the first row, from Lexware
' or from an input box. Column layout, delimiter, merging of equal positions and numbered
' Specialcode switches all come from the shared selectedProfile, and GetOrderItem writes its fixed
' column layouts back into that profile. Progress and errors go out through the Message event, and
' the flag er marks a read with errors.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports LexCom.Base
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json
Imports ZalleNor.frmMain

Public Class csvImport
    ''' <summary>
    ''' Set only by Open and Nothing until Open succeeds; ImportOrders reads it to the end and close
    ''' closes it, so Open must have returned True before either is called.
    ''' </summary>
    Dim stream As StreamReader
    ''' <summary>
    ''' zeile carries "Zeile n" for messages raised while GetOrderOne handles a row, and an empty
    ''' string otherwise; icon picks the log symbol.
    ''' </summary>
    Public Event Message(ByVal text As String, ByVal zeile As String, ByVal icon As ZalleNor.frmMain.LogIcons)
    ''' <summary>
    ''' Opens path as UTF-8, letting a byte order mark override that encoding, and returns False
    ''' instead of throwing when the file cannot be opened, leaving stream as it was.
    ''' </summary>
    Public Function Open(ByVal path As String) As Boolean
        Try
            stream = New StreamReader(path, Encoding.UTF8, True)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Throws when Open never succeeded, since stream is then Nothing.
    ''' </summary>
    Sub close()
        stream.Close()
    End Sub


    Public Function ImportOrders(Optional Bearbeiter As String = Nothing) As IPluginLP.order

        ' The pattern has no Singleline option, so on each line it removes everything from the
        ' first "{" to the last "}"; e.g. "A1;{x};2;{y}" becomes "A1;". Both the position rows and
        ' the key row below see the cleaned text.
        Dim ro As New Regex("\{.*\}")
        Dim lines As String = ro.Replace(stream.ReadToEnd, "")

        ' er is reset here and set again by GetOrderOne or the handlers below; its value after the
        ' parse picks between the error and the success message.
        er = False

        Dim dic
        Dim x As Integer

        ' x is the first position row: for these order types row 1 carries the order key and the
        ' header fields read further down, so positions start at row 2; for every other type row 1
        ' is already a position.
        Select Case selectedProfile.Auftragstyp
            Case auftragsTyp.Kunden, auftragsTyp.Lieferant, auftragsTyp.Retoure, auftragsTyp.Umsatzsteuer
                x = 2
            Case Else
                x = 1
        End Select

        Try
            RaiseEvent Message("Datei wird gelesen", "", LogIcons.Info)

            ' GetOrderOne returns Nothing when any row throws, which lands in the Else branch
            ' below and reports unusable data.
            dic = GetOrderOne(lines, x)

            If Not dic Is Nothing Then

                If er Then
                    RaiseEvent Message("Datei wurde mit Fehlern gelesen", "", LogIcons.Error)
                Else
                    RaiseEvent Message("Datei erfolgreich gelesen", "", LogIcons.Success)
                End If

                Select Case selectedProfile.Auftragstyp
                    Case auftragsTyp.Kunden, auftragsTyp.Lieferant, auftragsTyp.Retoure, auftragsTyp.Umsatzsteuer

                        RaiseEvent Message("Auftragskey wird aus Datei gelesen", "", LogIcons.Info)
                        Dim items() As String
                        ' Row 1 is parsed again on its own. Field 0 is always the key, and header
                        ' fields 12 to 15 are read only when the row has more than 15 fields: a
                        ' 16-field row qualifies, while a 15-field row leaves AuftragSchließen
                        ' empty.
                        items = SplitCSVString(lines, 1)

                        dic.AuftragsKey = items(0)

                        If items.Count > 15 Then
                            dic.Lieferart = items(13)
                            dic.Bearbeiter = items(12)
                            ' A text that is not a date leaves Lieferdatum untouched.
                            If IsDate(items(14)) Then dic.Lieferdatum = CDate(items(14))

                            ' The column says whether the order stays open, so the meaning flips.
                            ' "ja" or "open" store "false" for closing, and "nein" or "close"
                            ' store "true". Any other text, compared in lower case, stores an
                            ' empty string.
                            If Not String.IsNullOrEmpty(items(15)) Then
                                Select Case items(15).ToLower
                                    Case "ja", "yes", "true", "open"
                                        dic.AuftragSchließen = "false"
                                    Case "nein", "no", "false", "close"
                                        dic.AuftragSchließen = "true"
                                    Case Else
                                        dic.AuftragSchließen = ""
                                End Select
                            Else
                                dic.AuftragSchließen = ""
                            End If
                        Else
                            dic.AuftragSchließen = ""
                        End If

                    Case auftragsTyp.Fakturierauftrag, auftragsTyp.Reklamation
                        ' The key comes from Lexware only when the profile checks delivery notes
                        ' and its Specialcode list contains "1011"; otherwise the user types the
                        ' number, and a cancelled box stores an empty key.
                        If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.LS_Prüfen And selectedProfile.Specialcode.Contains("1011") Then
                            RaiseEvent Message("Auftragskey wird aus Lexware gelesen", "", LogIcons.Info)
                            dic.AuftragsKey = GetAuftragsKeyLicType1(dic)
                        Else
                            RaiseEvent Message("Belegnummer wird eingegeben", "", LogIcons.Info)
                            dic.AuftragsKey = InputBox("Belegnummer zu diesem Auftrag", "Eingabe Belegnummer")
                        End If
                    Case auftragsTyp.PreiaußerkraftsetzenEK, auftragsTyp.PreiaußerkraftsetzenVK

                        RaiseEvent Message("Bestellnummer wird eingegeben", "", LogIcons.Info)
                        ' For price-invalidation types row 1 is already a position, so the order
                        ' number can only come from the user.
                        dic.AuftragsKey = InputBox("Bestellnummer zu diesem Auftrag", "Eingabe Bestellnummer")
                End Select
            Else
                er = True
                RaiseEvent Message("Datei enthält nicht verwertbare Daten", "", LogIcons.Info)
            End If

        Catch ex As Exception
            ' dic keeps whatever it held when the exception occurred, so the caller may get a
            ' partly filled order together with the error messages.
            er = True
            RaiseEvent Message(ex.Message, "", LogIcons.Error)
            RaiseEvent Message("Order nicht erfolgreich gelesen", "", LogIcons.Error)

        End Try

        RaiseEvent Message("Dateiende wurde erreicht", "", LogIcons.Info)

        ' Callers get Nothing when the rows could not be parsed; a returned order can still come
        ' with er set by a failure in the key handling above.
        Return dic

    End Function
    ''' <summary>
    ''' Reads rows from linecounter onward until SplitCSVString finds no more, converts each with
    ''' GetOrderItem and either appends it or merges it into an earlier position. The loop test and
    ''' the body each parse the text from the start up to the current row, so the work grows with
    ''' the square of the row count. Rows with quantity 0 are dropped unless Specialcode 1038 is
    ''' set. Any exception ends the whole parse: the row number is logged and Nothing is returned.
    ''' </summary>
    Private Function GetOrderOne(ByVal txt As String, ByVal linecounter As Integer)
        Dim liste As New IPluginLP.order
        liste.Items = New Collection()
        Dim line As String()
        While SplitCSVString(txt, linecounter) IsNot Nothing
            Try
                Dim item As IPluginLP.item
                line = SplitCSVString(txt, linecounter)
                item = GetOrderItem(line)
                ' item.line holds the row number as counted by SplitCSVString; a merged position
                ' later takes the row of its last contributing row.
                item.line = linecounter
                If item.qty <> 0 Or selectedProfile.Specialcode.Contains("1038") Then
                    Dim contains As Boolean = False
                    Dim y As New Collection
                    ' Specialcode 1000 may come from rw.Read("Specialcode") or from the profile. A
                    ' key such as "4711-SN9" becomes itemKey "4711" while the full text is kept as
                    ' description, so rows of one article with different suffixes can merge below.
                    If rw.Read("Specialcode").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
                        If item.itemKey.Contains("-") Then
                            item.description = item.itemKey
                            item.itemKey = (Split(item.itemKey, "-"))(0)
                        End If
                    End If

                    'lagerplatz aus profilspecialcodestring erzeugen, wenn Specialcode gesetzt
                    If selectedProfile.Specialcode.Contains("1025") Then
                        ' Only a numeric Specialcodestring is used: "12" gives Lagerort "12 | ",
                        ' overriding the column value. Since Lagerort is part of the merge test,
                        ' all rows of such a profile share one storage place.
                        If IsNumeric(selectedProfile.Specialcodestring) Then item.Lagerort = selectedProfile.Specialcodestring & " | "
                    End If
                    If selectedProfile.Specialcode.Contains("1029") Then
                        If item.itemKey.Contains("|") Then
                            ' Specialcode 1029 keeps only the trimmed part before the first
                            ' "|".
                            item.itemKey = (Split(item.itemKey, "|"))(0).Trim
                        End If
                    End If
                    ' Every existing position, matched or not, is copied into y. When a match was
                    ' found, y replaces liste.Items, so the updated copies become the list;
                    ' without a match y is discarded and the new item is appended.
                    If Not selectedProfile.Pos_nicht_zusammenfassen Then
                        For Each ex As IPluginLP.item In liste.Items
                            ' Positions without a batch merge only when key, Lagerort, Datum and
                            ' charge all agree. Nothing and an empty string compare as equal here,
                            ' and an empty item key never merges.
                            If ex.charge = Nothing Then
                                If ex.itemKey = item.itemKey And Not item.itemKey = Nothing And item.Lagerort = ex.Lagerort And item.Datum = ex.Datum And item.charge = ex.charge Then
                                    ex.qty += item.qty
                                    ex.line = item.line

                                    If ex.description = Nothing Then
                                        ex.description = item.description
                                    Else
                                        ' Identical descriptions are not repeated, so two rows
                                        ' both described "rot" keep "rot" rather than "rot, rot".
                                        If ex.description <> item.description Then ex.description += ", " & item.description
                                    End If

                                    ' Under Specialcode 1000 the joined list is rebuilt sorted.
                                    ' For example, "SN: 4711-B" plus a new "4711-A" first gives
                                    ' "SN: 4711-B, 4711-A". This is split at commas, stripped of
                                    ' "SN: ", trimmed, sorted and rejoined as "SN: 4711-A,
                                    ' 4711-B".
                                    If rw.Read("Specialcode").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then

                                        Dim itms As String() = Split(ex.description, ",")
                                        For z As Integer = 0 To itms.Count - 1
                                            itms(z) = itms(z).Replace("SN: ", "").Trim
                                        Next

                                        Array.Sort(itms)
                                        ex.description = String.Empty
                                        For j As Integer = 0 To itms.Count - 1
                                            If Not String.IsNullOrEmpty(ex.description) Then
                                                ex.description += ", "
                                            Else
                                                ' The "SN: " prefix is written once, before the
                                                ' first entry, because ex.description was just
                                                ' cleared.
                                                ex.description = "SN: "
                                            End If
                                            ex.description += itms(j)
                                        Next

                                    End If

                                    contains = True
                                End If
                                y.Add(ex)
                            Else
                                ' Positions with a batch merge on key, batch and Lagerort only,
                                ' ignoring Datum, and their descriptions are appended without the
                                ' duplicate check used above.
                                If ex.itemKey = item.itemKey And ex.charge = item.charge And Not item.itemKey = Nothing And item.Lagerort = ex.Lagerort Then

                                    ex.qty += item.qty
                                    ex.line = item.line

                                    If ex.description = Nothing Then
                                        ex.description = item.description
                                    Else
                                        ex.description += ", " & item.description
                                    End If
                                    contains = True
                                End If
                                y.Add(ex)
                            End If
                        Next
                    End If
                    If contains = False Then
                        ' A new position under Specialcode 1000 gets the same sorted "SN: " form
                        ' as merged ones, e.g. "B, A" becomes "SN: A, B", so later merges find the
                        ' prefix they strip.
                        If rw.Read("Specialcode").Contains("1000") Or selectedProfile.Specialcode.Contains("1000") Then
                            If Not String.IsNullOrEmpty(item.description) Then
                                Dim itms As String() = Split(item.description, ",")
                                For z As Integer = 0 To itms.Count - 1
                                    itms(z) = itms(z).Trim
                                Next
                                Array.Sort(itms)
                                item.description = String.Empty
                                For j As Integer = 0 To itms.Count - 1
                                    If Not String.IsNullOrEmpty(item.description) Then
                                        item.description += ", "
                                    End If
                                    item.description += itms(j)
                                Next
                                item.description = "SN: " & item.description
                            End If
                        End If


                        liste.Items.Add(item)
                    Else
                        liste.Items = y
                    End If
                End If
                ' The counter advances only after a row succeeds; a failure leaves the loop
                ' through the Catch below.
                linecounter += 1
            Catch ex As Exception
                er = True
                RaiseEvent Message(ex.Message, "Zeile " & linecounter, LogIcons.Error)
                RaiseEvent Message("Artikeldaten nicht erfolgreich gelesen, Zeile wird übersprungen", "Zeile " & linecounter, LogIcons.Error)
                Return Nothing
            End Try
        End While
        Return liste
    End Function

    ''' <summary>
    ''' Turns a single line of text into one position, parsed as row 1 with the profile delimiter.
    ''' No merging and no Specialcode 1000, 1025 or 1029 handling happen on this path.
    ''' </summary>
    Function GetItem(ByVal line As String) As IPluginLP.item
        Return GetOrderItem(SplitCSVString(line, 1))
    End Function
    ''' <summary>
    ''' Maps one parsed row to a position. The profile's DatensammlerimportTyp picks the column
    ''' indexes, and each fixed layout writes its indexes back into the profile's Importspalte
    ''' fields; only eigene reads them instead. An index of -1 means the layout has no such column,
    ''' and inc shifts every index, e.g. inc 1 reads the article from field 1. The method then fills
    ''' quantity, descriptions, batch, date, storage place and serial number, and a unit conversion
    ''' may scale the quantity.
    ''' </summary>
    Private Function GetOrderItem(ByVal line As String(), Optional ByVal inc As Integer = 0) As IPluginLP.item

        Dim iCharge As Integer = -1
        Dim iQuantity As Integer = -1
        Dim iItemNumber As Integer = -1
        Dim iLagerort As Integer = -1
        Dim iZeitpunkt As Integer = -1
        Dim iSeriennummer As Integer = -1
        Dim iLagerID As Integer = -1

        Select Case selectedProfile.DatensammlerimportTyp
            Case Type.Datensammlerimport.Standart
                iItemNumber = 0
                iQuantity = 1
                iCharge = 2
                iLagerort = 3
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteMenge = 1
                selectedProfile.ImportspalteCharge = 2
                selectedProfile.ImportspalteLager = 3

            Case Type.Datensammlerimport.Artikel_Charge_Menge_Lagerort
                iItemNumber = 0
                iCharge = 1
                iQuantity = 2
                iLagerort = 3
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteCharge = 1
                selectedProfile.ImportspalteMenge = 2
                selectedProfile.ImportspalteLager = 3

            Case Type.Datensammlerimport.Artikel_Charge_Datum_Menge_Lagerort
                iItemNumber = 0
                iCharge = 1
                iZeitpunkt = 2
                iQuantity = 3
                iLagerort = 4
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteCharge = 1
                selectedProfile.ImportspalteDatum = 2
                selectedProfile.ImportspalteMenge = 3
                selectedProfile.ImportspalteLager = 4

            Case Type.Datensammlerimport.Datensammlerformat
                iItemNumber = 0
                iCharge = 1
                iQuantity = 2
                iLagerort = 3
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteCharge = 1
                selectedProfile.ImportspalteMenge = 2
                selectedProfile.ImportspalteLager = 3
            Case Type.Datensammlerimport.Artikel_Menge_Lagerort
                iItemNumber = 0
                iQuantity = 1
                iLagerort = 2
                iCharge = 3
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteMenge = 1
                selectedProfile.ImportspalteLager = 2
                selectedProfile.ImportspalteCharge = 3

            Case Type.Datensammlerimport.Artikel_Menge_Lagerort2
                iItemNumber = 0
                iQuantity = 1
                iLagerort = 2
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteMenge = 1
                selectedProfile.ImportspalteLager = 2
            Case Type.Datensammlerimport.Artikel_Menge
                iItemNumber = 0
                iQuantity = 1
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteMenge = 1
            Case Type.Datensammlerimport.eigene
                iCharge = selectedProfile.ImportspalteCharge
                iQuantity = selectedProfile.ImportspalteMenge
                iItemNumber = selectedProfile.ImportspalteArtikelNr
                iLagerort = selectedProfile.ImportspalteLager
                iZeitpunkt = selectedProfile.ImportspalteDatum
                iSeriennummer = selectedProfile.ImportspalteSeriennummer

            Case Type.Datensammlerimport.Artikel_Menge_Charge_Lagerort
                iItemNumber = 0
                iQuantity = 1
                iCharge = 2
                iLagerort = 4
                iLagerID = 3
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteMenge = 1
                selectedProfile.ImportspalteCharge = 2
                selectedProfile.ImportspalteLager = 3

            Case Else
                iItemNumber = 0
                iQuantity = 1
                iLagerort = 2
                selectedProfile.ImportspalteArtikelNr = 0
                selectedProfile.ImportspalteMenge = 1
                selectedProfile.ImportspalteLager = 2
        End Select

        Dim item As IPluginLP.item

        Try
            ' A missing article column is only logged, with a 1-based column number; the key keeps
            ' its default and the row goes on.
            item.itemKey = line(iItemNumber + inc)
        Catch ex As Exception
            RaiseEvent Message("Spalte " & iItemNumber + 1 & " - Artikelnummer kann nicht gelesen werden", "", LogIcons.Error)
        End Try


        Try
            ' Val reads up to the first character it cannot parse. So "2,5" becomes 2.5 after the
            ' comma swap, "3 Stk" becomes 3, and "abc" becomes 0, which GetOrderOne then drops.
            ' Without a quantity column, or when the field is missing, the quantity is 1.
            If iQuantity > -1 Then
                item.qty = Val(line(iQuantity + inc).ToString.Replace(",", "."))
            Else
                item.qty = 1
            End If
        Catch ex As Exception
            item.qty = 1
        End Try
        ' This read has no Try, so a row shorter than the journal column throws to GetOrderOne and
        ' ends the import.
        If selectedProfile.LagerJournalEintragIdx > -1 Then
            item.LagerjournalText = line(selectedProfile.LagerJournalEintragIdx + inc)
        End If
        ' Without batches, the batch column is still shown as text. Its value is prefixed by the
        ' singular label when the quantity is exactly 1 and by the plural label otherwise. Field
        ' 3, not a mapped column, is appended on a new line after Zusatzbezeichnung_1.
        If selectedProfile.mitCharge = False And selectedProfile.mitZusatzangaben = True And line.Count > 2 Then

            If iCharge > -1 AndAlso line.Count > iCharge + inc AndAlso Not String.IsNullOrEmpty(line(iCharge + inc)) Then
                If item.qty = 1 Then
                    item.description = selectedProfile.OrderPostextZusatzbezeichnung_2_Menge1 & line(iCharge + inc)
                Else
                    item.description = selectedProfile.OrderPostextZusatzbezeichnung_2_Mengeab2 & line(iCharge + inc)
                End If


            End If

            If line.Count > 3 AndAlso Not String.IsNullOrEmpty(line(3 + inc)) And Not String.IsNullOrEmpty(selectedProfile.OrderPostextZusatzbezeichnung_1) Then
                item.description &= IIf(String.IsNullOrEmpty(item.description), "", vbNewLine) & selectedProfile.OrderPostextZusatzbezeichnung_1 & line(3 + inc)
            End If

        ElseIf selectedProfile.mitCharge = True And iCharge > -1 Then
            ' With batches, the label text is built only when both Zusatzbezeichnung_1 and the
            ' singular label are set; field 3 is appended only when mitZusatzangaben is also on.
            If (line.Count > 2 AndAlso Not String.IsNullOrEmpty(line(iCharge + inc))) And Not String.IsNullOrEmpty(selectedProfile.OrderPostextZusatzbezeichnung_1) And Not String.IsNullOrEmpty(selectedProfile.OrderPostextZusatzbezeichnung_2_Menge1) Then
                If item.qty = 1 Then
                    item.description = selectedProfile.OrderPostextZusatzbezeichnung_2_Menge1 & line(iCharge + inc)
                Else
                    item.description = selectedProfile.OrderPostextZusatzbezeichnung_2_Mengeab2 & line(iCharge + inc)
                End If


            End If
            If line.Count > 3 And selectedProfile.mitZusatzangaben = True AndAlso Not String.IsNullOrEmpty(line(3 + inc)) And Not String.IsNullOrEmpty(selectedProfile.OrderPostextZusatzbezeichnung_1) Then
                item.description &= IIf(String.IsNullOrEmpty(item.description), "", vbNewLine) & selectedProfile.OrderPostextZusatzbezeichnung_1 & line(3 + inc)
            End If
        End If

        ' Specialcode 1038 turns a quantity of 0 or below into a text position. For example, -2
        ' selects OrderPosZusatztext(2) as description and sets the quantity to 0, which
        ' GetOrderOne keeps because of the same code. If the lookup fails, the item keeps its
        ' quantity and description.
        If selectedProfile.Specialcode.Contains("1038") Then
            If item.qty <= 0 Then
                Try
                    item.description = selectedProfile.OrderPosZusatztext(CInt(Math.Abs(item.qty)))
                    item.qty = 0
                Catch ex As Exception

                End Try
            End If

        End If

        If selectedProfile.mitCharge Then
            Try
                item.charge = line(iCharge + inc)


                ' A bracketed part carries the date: "ABC[0525]" becomes charge "ABC" and Datum
                ' "0525". The match runs greedily from the first "[" to the last "]", and Trim
                ' strips every leading "[" and trailing "]".
                If item.charge.Contains("[") And item.charge.Contains("]") Then
                    Dim re As New Regex("(\[.+\])")
                    Dim reMark As New Regex("\[.*\]")
                    item.Datum = re.Match(item.charge).Value.Trim("[").Trim("]")
                    item.charge = reMark.Replace(item.charge, "")


                End If


            Catch ex As Exception
                ' A failure here, such as a missing batch column, leaves an empty batch rather
                ' than ending the row.
                item.charge = String.Empty
            End Try

            ' Exceptions in this block are swallowed, so fields set before the failing step stay
            ' and later ones keep their defaults. For example, a Datensammlerformat batch without
            ' "|" keeps the whole trimmed text as charge and gets no Lagerort.
            Try
                ' 3 is Datensammlerformat in the Type enum order. Its batch field holds batch and
                ' date separated by "|", so "L7 | 0525" gives charge "L7" and Datum "0525". The
                ' storage place sits in the field after the quantity and falls back to
                ' Specialcodestring followed by " | ".
                If selectedProfile.DatensammlerimportTyp = 3 Then
                    item.charge = Split(line(iCharge + inc), "|")(0).Trim
                    item.Datum = Split(line(iCharge + inc), "|")(1).Trim
                    If line.Count > iQuantity + 1 + inc AndAlso Not String.IsNullOrEmpty(line(iQuantity + 1 + inc).Trim) Then
                        item.Lagerort = line(iQuantity + 1 + inc).Trim
                    Else
                        item.Lagerort = selectedProfile.Specialcodestring & " | "
                    End If
                Else
                    ' The length tests here ignore inc. A missing storage-place column falls back
                    ' to the profile's default place, and a missing date column falls back to the
                    ' current time formatted with ChargengererierungDatum.
                    If iLagerort > -1 And line.Count >= iLagerort + 1 Then
                        item.Lagerort = line(iLagerort + inc).Trim
                    ElseIf iLagerort > -1 Then
                        item.Lagerort = selectedProfile.ChargengererierungStandardLagerort
                    End If
                    If iLagerID > -1 Then
                        item.LagerID = Val(line(iLagerID + inc).Trim)
                    End If
                    If iZeitpunkt > -1 And line.Count >= iZeitpunkt + 1 Then
                        item.Datum = line(iZeitpunkt + inc).Trim
                    ElseIf iZeitpunkt > -1 Then
                        item.Datum = Now.ToString(selectedProfile.ChargengererierungDatum)
                    End If
                    ' Under Specialcode 1034 a leading "00" is cut from the serial, and the whole
                    ' item is replaced by what frmPack.GetFullChargeFromLikePart returns for it.
                    If iSeriennummer > -1 And line.Count >= iSeriennummer + 1 Then
                        item.Seriennummer = line(iSeriennummer + inc).Trim
                        If selectedProfile.Specialcode.Contains("1034") Then
                            If item.Seriennummer.StartsWith("00") Then
                                item.Seriennummer = item.Seriennummer.Substring(2)
                            End If
                            item = frmPack.GetFullChargeFromLikePart(item)
                        End If
                    End If
                End If
            Catch ex As Exception

            End Try
        End If

        ' When the profile names a unit, the article's unit is looked up once per row through
        ' frmMain.GetArtikelNr and lc.GetValue, with single quotes doubled. If the unit matches,
        ' the quantity is divided by 1000, e.g. 2500 becomes 2.5; an empty unit leaves it
        ' unchanged.
        If Not String.IsNullOrEmpty(selectedProfile.Einheitumrechnung) Then


            Dim einheit As String = lc.GetValue("SELECT Einheit FROM FK_Artikel WHERE ArtikelNr = '" & Replace(frmMain.GetArtikelNr(item.itemKey), "'", "''") & "'")
            If Not String.IsNullOrEmpty(einheit) Then
                If selectedProfile.Einheitumrechnung = einheit Then
                    item.qty = item.qty / 1000
                End If
            End If

        End If

        Return item
    End Function

    ''' <summary>
    ''' When both separators occur, the dots are taken as thousands separators, so "1.234,5" becomes
    ''' 1234.5. A lone comma is the decimal point, "" gives 0, and other text ends where Val stops
    ''' reading.
    ''' </summary>
    Private Function GetDbl(ByVal txt As String) As Double
        If txt.Contains(",") And txt.Contains(".") Then
            txt = txt.Replace(".", "")
        End If
        Return IIf(txt = "", 0, Val(Replace(txt, ",", ".")))

    End Function

    ''' <summary>
    ''' Maps Trennzeichen 0, 1 and 2 to comma, semicolon and tab, the same mapping SplitCSVString
    ''' uses; any other value gives an empty string.
    ''' </summary>
    Public Shared Function csvTrennzeichen() As String

        Select Case selectedProfile.Trennzeichen
            Case 0
                Return ","
            Case 1
                Return ";"
            Case 2
                Return vbTab
            Case Else
                Return ""
        End Select

    End Function


    ''' <summary>
    ''' row is 1-based and blank lines are not counted. The result is Nothing when the text has
    ''' fewer rows. Fields keep surrounding spaces, so callers trim where needed. semikolon splits
    ''' at ";" whatever the profile's Trennzeichen (files of the DPD label software).
    ''' </summary>
    Public Shared Function SplitCSVString(ByVal line As String, ByVal row As Integer, Optional semikolon As Boolean = False) As String()
        ' The text goes through UTF-8 bytes into a memory stream because TextFieldParser reads
        ' from a stream; quoted fields may then hold delimiters.
        Dim out As Object = Nothing
        Dim b As Byte() = Encoding.UTF8.GetBytes(line)

        Dim ms As New MemoryStream(b)

        Using parser As New FileIO.TextFieldParser(ms)
            With parser
                .TextFieldType = FieldType.Delimited

                ' A Trennzeichen other than 0, 1 or 2 sets no delimiter here.
                Select Case selectedProfile.Trennzeichen
                    Case 0
                        .Delimiters = {","}
                    Case 1
                        .Delimiters = {";"}
                    Case 2
                        .Delimiters = {vbTab}
                End Select
                If semikolon Then .Delimiters = {";"}

                .TrimWhiteSpace = False
            End With
            ' Each call starts at the top and calls ReadFields row times. Once the data ends,
            ' ReadFields returns Nothing, which callers test to find the end of the rows.
            For h = 1 To row
                out = parser.ReadFields
            Next
        End Using
        ms.Dispose()

        Return out


    End Function


    ''' <summary>
    ''' For each position with an article key, looks up the order number of the newest position with
    ''' that article and AuftragsKennung 2, logging each find. k is overwritten on every pass, so
    ''' items A then B return B's number, and with no keyed position the result is an empty string.
    ''' </summary>
    Private Function GetAuftragsKeyLicType1(ByVal order As IPluginLP.order) As String

        Dim k As String = ""

        Dim posInfo As IPluginLP.item
        For Each itm As IPluginLP.item In order.Items
            posInfo = itm
            With posInfo
                If Not String.IsNullOrEmpty(.itemKey) Then

                    k = lc.GetValue("SELECT AuftragsNr FROM FK_AuftragPos WHERE ArtikelNr = '" & Replace(.itemKey, "'", "''") & "' AND AuftragsKennung = 2 ORDER BY System_created DESC")

                    RaiseEvent Message("Belegnummer " & k & " für Artikel " & .itemKey & " gefunden", "", LogIcons.Info)

                End If
            End With

        Next

        RaiseEvent Message("Belegnummer " & k & " gefunden", "", LogIcons.Info)

        Return k

    End Function


    Private Function decode(ByVal txt As String) As String

        ' The characters of txt become bytes in the system default encoding. Those bytes are read
        ' as UTF-8, converted into the default encoding and decoded with it again.
        Dim origin As Byte() = Encoding.Convert(Encoding.UTF8, Encoding.Default, Encoding.Default.GetBytes(txt))

        Return Encoding.Default.GetString(origin)

    End Function

    ''' <summary>
    ''' Profile.DatensammlerimportTyp in der Reihenfolge der Auswahl in den Pack-Einstellungen
    ''' </summary>
    Public Class Type
        ''' <summary>
        ''' Members take the values 0 to 8 in declaration order. GetOrderItem compares
        ''' DatensammlerimportTyp with 3 directly to mean Datensammlerformat, so inserting or
        ''' reordering members changes which layout a number selects, both in that test and in every
        ''' profile value.
        ''' </summary>
        Public Enum Datensammlerimport
            Standart
            Artikel_Charge_Menge_Lagerort
            Artikel_Charge_Datum_Menge_Lagerort
            Datensammlerformat
            Artikel_Menge_Lagerort
            Artikel_Menge_Lagerort2
            Artikel_Menge
            eigene
            Artikel_Menge_Charge_Lagerort
        End Enum
    End Class

End Class
