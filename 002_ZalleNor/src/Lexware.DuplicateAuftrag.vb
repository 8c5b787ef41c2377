' Creates a follow-up record in FK_Auftrag from an existing one. DuplicateAuftrag walks every
' column of the source DataRow and copies most values unchanged. It replaces some values with data
' from the Order object, the selected profile, payment-term lookups or text-block lookups, and
' resets the status flags. The collected parameters become one INSERT; afterwards the source row
' is marked as continued and pointed at the new SheetNr, while the new row points back to the
' source through Verweis_weiter_aus_nr. Kennung selects the number region and decides which status
' flags, header, footer and discount texts the copy receives. The function returns the newly drawn
' AuftragsNr, or 0 when anything fails.
Imports Sap.Data.SQLAnywhere
Imports Newtonsoft.Json
Imports Renci.SshNet
Imports Renci.SshNet.Sftp
Imports s2industries.ZUGFeRD
Imports System.Net.Http

Partial Public Class Lexware


    ''' <summary>
    ''' row must belong to a table shaped like FK_Auftrag, because KundenNr, VorgangNr, SheetNr,
    ''' Konditionen_Zahlungsbedingung, bFixFaellig and Summen_gesamt are read by name whenever their
    ''' cases run. Order is read for Bearbeiter, Lieferart and Lieferdatum.
    ''' </summary>
    Private Function DuplicateAuftrag(row As DataRow, Kennung As Type, Order As IPluginLP.order) As Integer

        ' Each AddParameter call below adds one column value to this builder, and InsertCommand
        ' turns the collected set into the INSERT at the end. A column that gets no parameter
        ' takes no part in that INSERT.
        Dim icbBase As New LexCommandBuilder

        'Adressdatensatz kontrollieren
        If Not CheckAdress(row.Item("KundenNr"), row, Kennung) Then
            ' A failed address check stops the method before a number is drawn or any row is
            ' written, so the caller sees 0.
            DuplicateAuftrag = 0
            Exit Function
        End If

        ' The result starts at 0 and only becomes non-zero when the AuftragsNr case draws a
        ' number, so a row without that column yields 0 even after a successful insert.
        DuplicateAuftrag = 0

        If Not row Is Nothing Then

            ' ItemArray and Table.Columns share the same index order, so i addresses both the
            ' value and its column.
            For i As Integer = 0 To row.ItemArray.Count - 1

                ' The named cases are checked before Case Else. This order is why lStatusNotiz
                ' gets an explicit 0 instead of falling under the rule for names that start with
                ' l.
                Select Case row.Table.Columns(i).ColumnName
                    Case "SheetNr"
                        ' SheetNr is never copied; the new SheetNr is computed after the loop from
                        ' the table maximum, and the source SheetNr is still needed for
                        ' Verweis_weiter_aus_nr and for the final UPDATE.
                        Continue For

                    Case "Anschrift_Anrede"
                        ' GetAdressString receives the field name without its prefix
                        ' (Anschrift_Plz becomes Plz) together with the customer number, the row,
                        ' the copied value, Kennung and VorgangNr. Its result replaces the source
                        ' value.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Ansprech"
                        ' Every other Anschrift_ case repeats the same call; only the stripped
                        ' field name passed to GetAdressString differs.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Email"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Fax"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Firma"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_HausNr"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Land"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Name"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Ort"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Plz"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Strasse"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Tel1"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Tel2"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Vorname"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "Anschrift_Zusatz"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetAdressString(row.Item("KundenNr"), row, Replace(row.Table.Columns(i).ColumnName, "Anschrift_", ""), row.Item(i), Kennung, row.Item("VorgangNr")), SADbType.VarChar)

                    Case "AuftragsNr"
                        ' The number region is keyed by Kennung.ToString(), the enum member name.
                        ' The drawn value is both the new AuftragsNr and the function's return
                        ' value.
                        DuplicateAuftrag = lc.NumberRegionNextValue(Kennung.ToString(), True)
                        ' -1 means no number could be drawn; the method logs the error and returns
                        ' 0 without inserting anything.
                        If DuplicateAuftrag = -1 Then
                            RaiseEvent Message("Fehler im Nummernkreis", "", frmMain.LogIcons.Error)
                            DuplicateAuftrag = 0
                            Exit Function
                        End If
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, DuplicateAuftrag, SADbType.VarChar)

                    Case "AuftragsKennung"
                        ' CInt stores the numeric value of the Kennung enum member in
                        ' AuftragsKennung.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, CInt(Kennung), SADbType.Integer)

                    Case "Bearbeiter"
                        ' A non-empty Bearbeiter from the Order overrides the source; otherwise
                        ' the source value is copied.
                        If String.IsNullOrEmpty(Order.Bearbeiter) = False Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, Order.Bearbeiter, SADbType.VarChar)
                        Else
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                        End If

                    Case "bStatus_festgeschrieben"
                        ' Only a target of kind RG with the profile's write-lock option set is
                        ' stored as locked. Every other combination gets 0.
                        If selectedProfile.v_chkVersandRGfestschreiben = True And Kennung = Type.RG Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, 1, SADbType.Bit)
                        Else
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)
                        End If


                    Case "bStatus_frankiert"
                        ' Franking and printing flags start cleared on the copy, whatever the
                        ' source held.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)

                    Case "bStatus_gedruckt"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)

                    Case "bStatus_geliefert"
                        ' Both branches store 0, so the delivered flag is cleared for every
                        ' Kennung.
                        If Kennung = Type.RG Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)
                        Else
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)
                        End If


                    Case "lStatusNotiz"
                        ' Setting 0 explicitly keeps this column in the INSERT. The l-prefix rule
                        ' in Case Else would leave a zero value out.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)

                    Case "bStatus_lagergebucht"
                        ' Only RG copies start with the stock-booked flag cleared; every other
                        ' Kennung stores 1.
                        If Kennung = Type.RG Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)
                        Else
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, 1, SADbType.Bit)
                        End If

                    Case "Datum_erfassung"
                        ' The capture date is today with the time part forced to midnight.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, Now.ToString("yyyy-MM-dd 00:00:00.000"), SADbType.DateTime)

                    Case "Verweis_weiter_aus_nr"
                        ' The copy keeps the source SheetNr as its back reference; the forward
                        ' reference on the source is set by the UPDATE after the insert.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item("SheetNr"), SADbType.VarChar)

                    Case "Verweis_weiter_in_nr"
                        ' The copy itself is not yet continued, so its forward reference and
                        ' continued flag start at 0.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)

                    Case "bStatus_weitergefuehrt"
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, 0, SADbType.Bit)

                    Case "Konditionen_Lieferart"
                        ' A non-empty Lieferart from the Order is mapped through GetLieferart;
                        ' otherwise the source value is copied.
                        If String.IsNullOrEmpty(Order.Lieferart) = False Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, GetLieferart(Order.Lieferart), SADbType.VarChar)
                        Else
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                        End If

                    Case "Konditionen_Skonto_Text"
                        ' For RG this column gets no parameter; RG copies receive their discount
                        ' text in Konditionen_Skonto_Text_Rechng instead.
                        If Kennung = Type.RG Then
                            Continue For
                        End If
                        Dim Skontotext As String = String.Empty
                        ' Single quotes in the payment-term name are doubled so the name stays
                        ' inside the SQL literal. If no row matches, Skontotext stays empty and
                        ' the source text is copied at the end of this case.
                        Dim rowBed As DataRow = lc.GetRow("SELECT * FROM FK_Zahlungsbed WHERE Name = '" & Replace(row("Konditionen_Zahlungsbedingung").ToString, "'", "''") & "'")
                        If Not rowBed Is Nothing Then
                            Skontotext = rowBed("Skonto_Text_Sonstige")
                        End If

                        'Skonto anpassung
                        For Each rowBed In lc.GetTable("SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '" & Replace(row("Konditionen_Zahlungsbedingung").ToString, "'", "''") & "|%'").Rows
                            ' If any payment-term row is named like the current term followed by a
                            ' pipe, rowBed becomes that row and Exit Select leaves the whole
                            ' column Select. The column then gets no parameter at all.
                            Exit Select
                        Next

                        ' The target day of month is kept as a string because it is concatenated
                        ' into date format patterns such as 15.MM.yyyy.
                        Dim Zahlungsziel As String

                        If Not String.IsNullOrEmpty(Skontotext) Then
                            ' When bFixFaellig is 0, all dates are today plus a day count from the
                            ' payment term. A bFixFaellig value other than 0 or 1 adds no
                            ' parameter for this column.
                            If Not String.IsNullOrEmpty(Skontotext) And row("bFixFaellig") = 0 Then
                                ' Dates count from today, not from any date of the source record,
                                ' and are written as dd.MM.yyyy.
                                Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("ZahlungszielTage")).ToString("dd.MM.yyyy"))
                                Skontotext = Replace(Skontotext, "#Datum/Skonto1", Now.Date.AddDays(rowBed("Skonto_Tage")).ToString("dd.MM.yyyy"))
                                ' With Summen_gesamt 1000 and Skonto_Proz 2, #Skontobetrag1
                                ' becomes 20 EUR and #Schlussbetrag1 becomes 980 EUR. The second
                                ' discount level repeats this with lSkontoTage2 and
                                ' dftSkontoProz2.
                                Skontotext = Replace(Skontotext, "#Skontobetrag1", Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2) & " EUR")
                                Skontotext = Replace(Skontotext, "#Schlussbetrag1", (row("Summen_gesamt") - (Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2))) & " EUR")
                                Skontotext = Replace(Skontotext, "#Datum/Skonto2", Now.Date.AddDays(rowBed("lSkontoTage2")).ToString("dd.MM.yyyy"))
                                Skontotext = Replace(Skontotext, "#Skontobetrag2", Math.Round(row("Summen_gesamt") * (rowBed("dftSkontoProz2") / 100), 2) & " EUR")
                                Skontotext = Replace(Skontotext, "#Schlussbetrag2", (row("Summen_gesamt") - (Math.Round(row("Summen_gesamt") * (rowBed("dftSkontoProz2") / 100), 2))) & " EUR")
                                ' #Schlussbetrag must be replaced last, because it is a prefix of
                                ' #Schlussbetrag1 and #Schlussbetrag2; replacing it earlier would
                                ' turn those into the total followed by a stray digit.
                                Skontotext = Replace(Skontotext, "#Schlussbetrag", (row("Summen_gesamt")) & " EUR")

                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, Skontotext, SADbType.VarChar)
                            ElseIf String.IsNullOrEmpty(Skontotext) = False And row("bFixFaellig") = 1 Then
                                ' With a fixed due day, Zahlungsziel holds the day of month to
                                ' compare against and starts at 30 as the final fallback.
                                Zahlungsziel = 30


                                ' The shifted date is today plus lTageVorlauf. IsDate tests
                                ' whether lTagVonMonat exists in that month, and the code falls
                                ' back to 29, then 28. For example, lTagVonMonat 31 with a shifted
                                ' date of 10.02.2023 fails on 31 and 29 and settles on 28.
                                If IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString(rowBed("lTagVonMonat") & ".MM.yyyy")) Then
                                    Zahlungsziel = rowBed("lTagVonMonat")
                                Else
                                    If IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString("29.MM.yyyy")) Then
                                        Zahlungsziel = 29
                                    ElseIf IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString("28.MM.yyyy")) Then
                                        Zahlungsziel = 28
                                    End If
                                End If

                                ' A shifted date already past the target day moves the due date
                                ' into the next month. For example, a shifted date of 20.03 with
                                ' lTagVonMonat 15 gives 15.04 of the same year.
                                If Now.Date.AddDays(rowBed("lTageVorlauf")) > CDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString(Zahlungsziel & ".MM.yyyy")) Then

                                    ' The next-month date uses the same fallback, lTagVonMonat
                                    ' first, then 29, then 28, checked against the following
                                    ' month.
                                    If IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString(rowBed("lTagVonMonat") & ".MM.yyyy")) Then
                                        Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString(rowBed("lTagVonMonat") & ".MM.yyyy"))

                                    Else
                                        If IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString("29.MM.yyyy")) Then
                                            Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString("29.MM.yyyy"))

                                        ElseIf IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString("28.MM.yyyy")) Then
                                            Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString("28.MM.yyyy"))

                                        End If
                                    End If
                                Else
                                    ' Otherwise the due date falls in the shifted date's own
                                    ' month, with the same 29 and 28 fallbacks.
                                    If IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString(rowBed("lTagVonMonat") & ".MM.yyyy")) Then
                                        Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).ToString(rowBed("lTagVonMonat") & ".MM.yyyy"))

                                    Else
                                        If IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString("29.MM.yyyy")) Then
                                            Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).ToString("29.MM.yyyy"))

                                        ElseIf IsDate(Now.Date.AddDays(rowBed("lTageVorlauf")).ToString("28.MM.yyyy")) Then
                                            Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).ToString("28.MM.yyyy"))

                                        End If
                                    End If
                                End If

                                ' The fixed-due branch fills only the first discount amount and
                                ' both final amounts; #Datum/Skonto1 and the second-level
                                ' placeholders are left in the text.
                                Skontotext = Replace(Skontotext, "#Skontobetrag1", Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2) & " EUR")
                                Skontotext = Replace(Skontotext, "#Schlussbetrag1", (row("Summen_gesamt") - (Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2))) & " EUR")
                                Skontotext = Replace(Skontotext, "#Schlussbetrag", (row("Summen_gesamt")) & " EUR")
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, Skontotext, SADbType.VarChar)

                            End If

                        Else
                            ' With no template text available, the copy keeps the source discount
                            ' text.
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)

                        End If

                    Case "Konditionen_Skonto_Text_Rechng"

                        ' This column is filled only for RG targets; for every other Kennung it
                        ' gets no parameter.
                        If Kennung = Type.RG Then
                            Dim Skontotext As String = String.Empty
                            Dim rowBed As DataRow = lc.GetRow("SELECT * FROM FK_Zahlungsbed WHERE Name = '" & Replace(row("Konditionen_Zahlungsbedingung").ToString, "'", "''") & "'")
                            If Not rowBed Is Nothing Then
                                ' RG copies use the invoice variant of the template,
                                ' Skonto_Text_Rechnung, from the same payment-term row.
                                Skontotext = rowBed("Skonto_Text_Rechnung")
                            End If

                            'Skonto anpassung
                            For Each rowBed In lc.GetTable("SELECT * FROM FK_Zahlungsbed WHERE Name LIKE '" & Replace(row("Konditionen_Zahlungsbedingung").ToString, "'", "''") & "|%'").Rows
                                ' As in the non-RG case, a matching pipe variant ends the Select
                                ' before a parameter is added.
                                Exit Select
                            Next

                            If Not String.IsNullOrEmpty(Skontotext) Then
                                If Not String.IsNullOrEmpty(Skontotext) And row("bFixFaellig") = 0 Then
                                    ' The placeholders are replaced in the same order as above, so
                                    ' that #Schlussbetrag still comes last.
                                    Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("ZahlungszielTage")).ToString("dd.MM.yyyy"))
                                    Skontotext = Replace(Skontotext, "#Datum/Skonto1", Now.Date.AddDays(rowBed("Skonto_Tage")).ToString("dd.MM.yyyy"))
                                    Skontotext = Replace(Skontotext, "#Skontobetrag1", Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2) & " EUR")
                                    Skontotext = Replace(Skontotext, "#Schlussbetrag1", (row("Summen_gesamt") - (Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2))) & " EUR")
                                    Skontotext = Replace(Skontotext, "#Datum/Skonto2", Now.Date.AddDays(rowBed("lSkontoTage2")).ToString("dd.MM.yyyy"))
                                    Skontotext = Replace(Skontotext, "#Skontobetrag2", Math.Round(row("Summen_gesamt") * (rowBed("dftSkontoProz2") / 100), 2) & " EUR")
                                    Skontotext = Replace(Skontotext, "#Schlussbetrag2", (row("Summen_gesamt") - (Math.Round(row("Summen_gesamt") * (rowBed("dftSkontoProz2") / 100), 2))) & " EUR")
                                    Skontotext = Replace(Skontotext, "#Schlussbetrag", (row("Summen_gesamt")) & " EUR")

                                    icbBase.AddParameter(row.Table.Columns(i).ColumnName, Skontotext, SADbType.VarChar)
                                ElseIf String.IsNullOrEmpty(Skontotext) = False And row("bFixFaellig") = 1 Then

                                    ' There is no 29/28 fallback here.
                                    If Now.Date.AddDays(rowBed("lTageVorlauf")).Day > rowBed("lTagVonMonat") Then
                                        ' Here the comparison uses the shifted date's day number
                                        ' directly. A shifted date of the 20th with lTagVonMonat
                                        ' 15 gives the 15th of the following month.
                                        Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).AddMonths(1).ToString(rowBed("lTagVonMonat") & ".MM.yyyy"))

                                    Else
                                        Skontotext = Replace(Skontotext, "#Datum/Zahlungsziel", Now.Date.AddDays(rowBed("lTageVorlauf")).ToString(rowBed("lTagVonMonat") & ".MM.yyyy"))

                                    End If

                                    ' As in the other fixed-due branch, only the first discount
                                    ' amount and the final amounts are filled.
                                    Skontotext = Replace(Skontotext, "#Skontobetrag1", Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2) & " EUR")
                                    Skontotext = Replace(Skontotext, "#Schlussbetrag1", (row("Summen_gesamt") - (Math.Round(row("Summen_gesamt") * (rowBed("Skonto_Proz") / 100), 2))) & " EUR")
                                    Skontotext = Replace(Skontotext, "#Schlussbetrag", (row("Summen_gesamt")) & " EUR")
                                    icbBase.AddParameter(row.Table.Columns(i).ColumnName, Skontotext, SADbType.VarChar)

                                End If

                            Else
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)

                            End If
                        End If

                    Case "Texte_Fusstext"
                        Dim Info As String
                        If Kennung = Type.LS Then
                            ' Either the general keep-old-remarks option or its LS footer option
                            ' keeps the source footer unchanged.
                            If selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten = True = True Or selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten_FTLS = True = True Then
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            Else

                                Info = String.Empty

                                ' Concatenating Kennung with & yields its numeric value, which is
                                ' matched against lKennung. The footer is the text block
                                ' referenced by lWerbung in the order defaults for this Kennung.
                                Info &= lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lWerbung FROM FK_AuftragsVorgaben WHERE lKennung = '" & Kennung & "')")

                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, Info, SADbType.VarChar)
                            End If
                        ElseIf Kennung = Type.RG Then
                            If selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten = True = True Or selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten_FTRG = True Then
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            Else
                                Dim Text As String = String.Empty
                                ' For RG the profile chooses the footer source: 0 and unknown
                                ' values combine the payment-term text with the defaults' text
                                ' block, while 1 to 6 pick a text block by name.
                                Select Case selectedProfile.Fusstexterstellung_TxtBst_Bez_in
                                    Case 0
                                        ' GetZahlungsbed builds the payment-term part first; the
                                        ' defaults' text block is appended after it.
                                        Text = GetZahlungsbed(Kennung, row, i)
                                        Text &= lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lWerbung FROM FK_AuftragsVorgaben WHERE lKennung = '" & Kennung & "')")
                                    Case 1
                                        ' Cases 1 to 6 read the text-block name from the matching
                                        ' szUserdefined column of the source row, with quotes
                                        ' doubled for the SQL literal.
                                        Text = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE Text_Name = '" & Replace(row.Item("szUserdefined1").ToString, "'", "''") & "'")
                                    Case 2
                                        Text = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE Text_Name = '" & Replace(row.Item("szUserdefined2").ToString, "'", "''") & "'")
                                    Case 3
                                        Text = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE Text_Name = '" & Replace(row.Item("szUserdefined3").ToString, "'", "''") & "'")
                                    Case 4
                                        Text = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE Text_Name = '" & Replace(row.Item("szUserdefined4").ToString, "'", "''") & "'")
                                    Case 5
                                        Text = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE Text_Name = '" & Replace(row.Item("szUserdefined5").ToString, "'", "''") & "'")
                                    Case 6
                                        Text = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE Text_Name = '" & Replace(row.Item("szUserdefined6").ToString, "'", "''") & "'")
                                    Case Else
                                        'Behandlung wie oben bei Zahlungsbedingungen
                                        Text = GetZahlungsbed(Kennung, row, i)
                                        ' Any profile value outside 0 to 6 is handled exactly like
                                        ' 0.
                                        Text &= lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lWerbung FROM FK_AuftragsVorgaben WHERE lKennung = '" & Kennung & "')")
                                End Select

                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, Text, SADbType.VarChar)
                            End If
                        Else
                            ' Footers of targets other than LS and RG are copied unchanged.
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                        End If

                    Case "Texte_Kopftext"
                        Dim Info As String

                        If Kennung = Type.LS Then
                            ' The header follows the footer rules, using the KTLS and KTRG keep
                            ' options and the lKopf text block of the order defaults.
                            If selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten = True = True Or selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten_KTLS = True = True Then
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            Else
                                Info = String.Empty
                                Info = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lKopf FROM FK_AuftragsVorgaben WHERE lKennung = '" & Kennung & "')")

                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, Info, SADbType.VarChar)
                            End If
                        ElseIf Kennung = Type.RG Then
                            If selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten = True = True = True Or selectedProfile.Weiterführen_alte_Bemerkungen_beibehalten_KTRG = True Then
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            Else
                                Info = String.Empty

                                Info = lc.GetValue("SELECT Text FROM FK_Textbaustein WHERE LfNr = ( SELECT lKopf FROM FK_AuftragsVorgaben WHERE lKennung = '" & Kennung & "')")

                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, Info, SADbType.VarChar)
                            End If
                        Else
                            ' Headers of targets other than LS and RG are copied unchanged.
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                        End If

                    Case "VorgangNr"
                        ' A VorgangNr of 0 or less gets no parameter, so only positive values are
                        ' carried over.
                        If row.Item(i) > 0 Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                        End If


                    Case "ProjektNr", "LieferantenNr", "KundenNr"
                        ' Empty values, including DBNull, get no parameter; only non-empty numbers
                        ' are carried over.
                        If String.IsNullOrEmpty(row.Item(i).ToString) Then

                        Else
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)

                        End If

                    Case "System_created_user", "System_updated_user"
                        ' Both the creating and updating user are the profile's user, because the
                        ' copy is new.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, selectedProfile.user, SADbType.VarChar)

                    Case "System_created", "System_updated"
                        ' Creation and update timestamps are both set to the current time.
                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, Now, SADbType.TimeStamp)

                    Case "tsLieferTermin"
                        ' The Order's delivery date is used only if it parses, lies after 2020 and
                        ' the profile takes LS dates from the AB.
                        If IsDate(Order.Lieferdatum) = True AndAlso CDate(Order.Lieferdatum).Year > 2020 And selectedProfile.LSDatum_aus_AB = True Then
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, CDate(Order.Lieferdatum).ToString("yyyy-MM-dd 00:00:00.000"), SADbType.TimeStamp)
                        ElseIf Kennung = Type.LS And selectedProfile.LSDatum_aus_AB = False Then
                            ' For an LS target without that profile option, the delivery date is
                            ' today at midnight.
                            icbBase.AddParameter(row.Table.Columns(i).ColumnName, Now.ToString("yyyy-MM-dd 00:00:00.000"), SADbType.TimeStamp)
                        Else
                            If IsDate(row.Item(i)) Then
                                ' Otherwise the source delivery date is kept only when it parses
                                ' and lies after 2020; in every other case the column gets no
                                ' parameter.
                                If CDate(row.Item(i)).Year > 2020 Then
                                    icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.TimeStamp)
                                End If
                            End If
                        End If

                    Case Else

                        ' Columns whose names start with a lowercase l are compared numerically
                        ' and added only when positive, so a 0 reference is left out.
                        If row.Table.Columns(i).ColumnName.StartsWith("l") Then

                            If row.Item(i) > 0 Then
                                icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            End If


                        Else

                            Select Case row.Table.Columns(i).DataType.ToString.Replace("System.", "")

                                Case "DateTime"
                                    ' DateTime values in the year 1970 are left out of the INSERT;
                                    ' all other dates are copied as timestamps.
                                    If CDate(row.Item(i)).Year <> 1970 Then
                                        icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.TimeStamp)
                                    End If


                                Case "UInt16", "Int16", "UInt32", "Int32", "UInt64",
                                    "Int64", "Byte"
                                    ' Integer column types are passed as BigInt.
                                    icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.BigInt)

                                Case "Single", "Double", "Decimal"
                                    ' Floating and decimal columns are passed as Double.
                                    icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.Double)

                                Case Else

                                    ' Every remaining type, strings included, is passed as
                                    ' VarChar.
                                    icbBase.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)

                            End Select



                        End If

                End Select

            Next

            'Sheetnummer
            Dim SheetNrLatest As Integer = lc.GetMax("FK_Auftrag", "SheetNr") + 1
            ' The new SheetNr is the current table maximum plus one, read right before the insert.
            icbBase.AddParameter("SheetNr", SheetNrLatest, SADbType.VarChar)

            ' The builder now holds every column collected in the loop plus SheetNr.
            Dim Erg As SACommand = icbBase.InsertCommand("FK_Auftrag")
            Try
                lc.ExecuteNonQuery(Erg)
                ' Runs only after the INSERT succeeded. It marks the source as continued and
                ' stores the new SheetNr as its forward reference.
                lc.ExecuteNonQuery("UPDATE FK_Auftrag SET bStatus_weitergefuehrt = 1, Verweis_weiter_in_nr = " & SheetNrLatest & " WHERE SheetNr = " & row.Item("SheetNr"))
            Catch LexEx As Exception
                ' An exception from either statement returns 0, even when the INSERT itself
                ' already completed.
                RaiseEvent Message(LexEx.Message, "", frmMain.LogIcons.Error)
                DuplicateAuftrag = 0
                Exit Function
            End Try

        End If

        ' The result is the AuftragsNr drawn in the loop, or 0 when the address check, the number
        ' region or the database writes failed, or when row is Nothing.
        DuplicateAuftrag = DuplicateAuftrag
    End Function


End Class
