Imports System.Diagnostics.CodeAnalysis
Imports System.Runtime.CompilerServices
Imports ZalleNor.ZUGFeRD_PDF_Rechnung
Imports PdfiumViewer

Imports ZalleNor.modebay

Imports Newtonsoft.Json.Linq
Imports Renci.SshNet
Imports Sap.Data.SQLAnywhere


Partial Public Class Lexware

#Region "Lagerort"
    ' Lagerort bei eBay zurücksetzen
    Public Sub eBayLagerortReset(ByVal Artikelliste As String)

        ' Only runs when both eBay charge flags of the selected profile are set; otherwise the
        ' texts stay untouched. Artikelliste is put into the IN list as it is, so the caller must
        ' pass it already formatted as SQL values, e.g. quoted article numbers separated by
        ' commas.
        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay Then

            ' Index into the fields of a line split on "|". The leading "|" makes field 0 empty,
            ' so for "| 190ER1 | 1 | FA | 18.04.2025 | 20" field 2 is " 1 ", the same column that
            ' the other eBay methods read as LagerID.
            Dim iLagerOrt As Integer = 2

            ' Only eBay texts that contain at least one "| " entry are loaded, so texts without
            ' entries are never rewritten.
            Dim dtEbayLagerort As DataTable = main.lc.GetTable("SELECT t.szText, t.lID FROM FK_Text t, FK_Artikel a WHERE a.ArtikelNr IN (" & Artikelliste & ") AND a.lTextID_ebay = t.lID AND t.szText LIKE '%| %'")

            If dtEbayLagerort IsNot Nothing Then
                For Each row As DataRow In dtEbayLagerort.Rows

                    Dim tmpszText As String = String.Empty

                    ' Each text is rebuilt line by line in tmpszText. Lines that do not start with
                    ' "| " are always kept, and entry lines are kept or dropped by the checks
                    ' below.
                    For Each tmpSzTextRow As String In Split(row("szText"), vbNewLine)
                        If Not tmpSzTextRow.StartsWith("| ") Then
                            ' Inserts a separator only between lines, so the rebuilt text never
                            ' starts with a line break.
                            If Not String.IsNullOrEmpty(tmpszText) And Not tmpszText.EndsWith(vbNewLine) Then
                                tmpszText &= vbNewLine
                            End If
                            tmpszText &= tmpSzTextRow

                        ElseIf tmpSzTextRow.StartsWith("| ") Then

                            ' A well-formed entry has five "|" separators and so splits into six
                            ' fields.
                            Dim tmpEbLagerortArray() As String = Split(tmpSzTextRow, "|")

                            ' An entry line that does not split into six fields is always kept. A
                            ' six-field line is dropped when field 2 is not numeric. When field 2
                            ' is numeric, the line is dropped only if it equals the lId of the
                            ' store selected in frmLager.cmbLagerLxLager, so entries for other
                            ' stores survive.
                            If tmpEbLagerortArray.Count <> 6 OrElse IsNumeric(tmpEbLagerortArray(iLagerOrt)) Then
                                ' Zeile nur belassen, wenn das Lager eine Zahl ist (dann ist es ein Teilstück, )
                                ' z. B.: "| 190ER1 | 1 | FA | 18.04.2025 | 20" dann werden alle Charge gelöscht, die keine Zahl im Lagerplatz haben "| 190ER1 | ibay-Paket | 18.04.2025 | 20"
                                ' es sei denn es gibt ein Teilstück und Paket, dann beide Zeilen belassen (dies versuche ich mal so zu schreiben und zu richten, geht natürlich nur, wenn nicht beide Zeilen getauscht werden))
                                ' z. B.: "| 190ER1 | 10 | ibay-Paket | 18.04.2025 | 1 (Paket)" - funktioniert wenn beide Bestände aufrecht sind "| 190ER1 | 1 | FA | 18.04.2025 | 20" und "| 190ER1 | 10 | ibay-Paket | 18.04.2025 | 1 (Paket)" oder wenn die Charge schon ganz abgebucht wurden mit "| 190ER1 | 10 | ibay-Paket | 18.04.2025 | 0 (Paket)"
                                If tmpEbLagerortArray.Count <> 6 OrElse Not (tmpEbLagerortArray(iLagerOrt) = frmLager.cmbLagerLxLager.SelectedItem("lId")) Then
                                    ' Entry lines get a separator whenever text is already
                                    ' present, whereas plain lines also check for a trailing
                                    ' break; blank source lines can therefore leave doubled
                                    ' breaks.
                                    If Not String.IsNullOrEmpty(tmpszText) Then
                                        tmpszText &= vbNewLine
                                    End If
                                    tmpszText &= tmpSzTextRow
                                End If
                            End If
                        End If
                    Next

                    ' A single Replace pass collapses pairs of line breaks. A run of three breaks
                    ' becomes two, not one.
                    tmpszText = Replace(tmpszText, vbNewLine & vbNewLine, vbNewLine)

                    ' Writes every loaded text back by its lID, even when no line was removed.
                    main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_Text SET szText = ? WHERE lID = ?", tmpszText, row("lID")))

                Next
            End If

        End If

    End Sub

    ' Lagerort bei eBay setzen bzw. zuweisen
    Public Function eBayLagerortsetzen(ByVal ArtikelNr As String, ByVal ArtikelID As String, ByVal Charge As String, ByVal Menge As Double, ByVal LagerID As String, ByVal Lagerort As String, ByVal Datum As String) As Boolean

        ' Returns True without any database work when either eBay charge flag is off. False is
        ' returned only when creating a new text fails.
        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay Then

            ' Field positions of an entry "| Charge | LagerID | Lagerort | Datum | Menge" after
            ' splitting on "|". Field 0 is the empty string before the leading separator.
            Dim iCharge As Integer = 1
            Dim iLagerID As Integer = 2
            Dim iLagerOrt As Integer = 3
            Dim iDatum As Integer = 4
            Dim iMenge As Integer = 5

            ' The article's eBay text is used only if it is an FK_Text row with lTyp 1 and
            ' lKennung 18. Otherwise the Else branch creates a new one.
            If main.lc.CheckExistance("SELECT lID FROM FK_Text WHERE lTyp = 1 AND lKennung = 18 AND lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "')") Then
                Dim szText As String() = Split(main.lc.GetValue("SELECT szText FROM FK_Text WHERE lTyp = 1 AND lKennung = 18 AND lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "')"), vbNewLine)
                ' The text ID is read separately so the UPDATE below can address the row by lID.
                Dim LageTextID As String = main.lc.GetValue("SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "'")
                Dim gefunden As Boolean = False

                ' Split always returns at least one element. An empty text therefore gives one
                ' empty line, which is handled by the Else branch.
                If szText.Count > 0 And Not String.IsNullOrEmpty(szText(0)) Then

                    For i As Integer = 0 To szText.Count - 1
                        Dim LagerortArr() As String = Split(szText(i), "|")
                        If LagerortArr.Count = 6 Then
                            If szText(i).StartsWith("| ") Then
                                ' All four key fields are compared after trimming, so padding
                                ' around the separators does not matter. Every matching line is
                                ' updated, not just the first.
                                If LagerortArr(iCharge).Trim = Charge And LagerortArr(iLagerID).Trim = LagerID And LagerortArr(iLagerOrt).Trim = Lagerort And LagerortArr(iDatum).Trim = Datum Then
                                    ' Setting, not adding: the stored quantity is replaced by
                                    ' Menge. For example, "| A | 1 | FA | 18.04.2025 | 20" with
                                    ' Menge 5 becomes "| A | 1 | FA | 18.04.2025 | 5".
                                    LagerortArr(iMenge) = Menge
                                    LagerortArr(iMenge) = " " & LagerortArr(iMenge)

                                    szText(i) = String.Join("|", LagerortArr)

                                    gefunden = True
                                End If
                            End If
                        End If
                    Next
                    ' When no line matched, the array grows by one slot and the new entry goes
                    ' into that last slot.
                    If gefunden = False Then
                        ReDim Preserve szText(szText.Count)
                        szText(szText.Count - 1) = "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge
                    End If

                Else

                    szText(0) = "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge

                End If

                ' The lines, as returned by SorteBay, are saved over the existing text.
                main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_Text SET szText = ? WHERE lID = ?", SorteBay(szText), LageTextID))

            Else

                ' The new lID is the current maximum plus one, read right before the insert.
                Dim neueID As Integer = main.lc.GetMax("FK_Text", "lID") + 1

                Dim cmd As LexCommandBuilder = New LexCommandBuilder
                cmd.AddParameter("lID", neueID, SADbType.Integer)
                cmd.AddParameter("lTyp", 1, SADbType.Integer)
                cmd.AddParameter("lKennung", 18, SADbType.Integer)
                cmd.AddParameter("szText", "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge, SADbType.VarChar)
                Dim sqlC As SACommand = cmd.InsertCommand("FK_Text")

                Try
                    main.lc.ExecuteNonQuery(sqlC)
                    ' The new text is linked through SheetNr = ArtikelID, while the lookups above
                    ' go by ArtikelNr; callers must pass both values for the same article.
                    main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_Artikel SET lTextID_ebay = ? WHERE SheetNr = ?", neueID, ArtikelID))
                Catch ex As Exception
                    RaiseEvent Message("eBayfeld Anlage Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                    Return False
                End Try

            End If

        End If

        ' Menge is turned into text with the current culture when concatenated, so a value such as
        ' 2.5 may be stored with a comma.
        Return True
    End Function

    ' Lagerort zubuchen
    Public Function eBayLagerortzubuchung(ByVal ArtikelNr As String, ByVal ArtikelID As String, ByVal Charge As String, ByVal Menge As Double, ByVal LagerID As String, ByVal Lagerort As String, ByVal Datum As String) As Boolean

        ' Same lookup, matching and create path as eBayLagerortsetzen, except that a matching
        ' entry has Menge added to its quantity, and each change raises a Message.
        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay Then

            Dim iCharge As Integer = 1
            Dim iLagerID As Integer = 2
            Dim iLagerOrt As Integer = 3
            Dim iDatum As Integer = 4
            Dim iMenge As Integer = 5

            If main.lc.CheckExistance("SELECT lID FROM FK_Text WHERE lTyp = 1 AND lKennung = 18 AND lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "')") Then
                Dim szText As String() = Split(main.lc.GetValue("SELECT szText FROM FK_Text WHERE lTyp = 1 AND lKennung = 18 AND lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "')"), vbNewLine)
                Dim LageTextID As String = main.lc.GetValue("SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "'")
                Dim gefunden As Boolean = False

                If szText.Count > 0 And Not String.IsNullOrEmpty(szText(0)) Then

                    For i As Integer = 0 To szText.Count - 1
                        Dim LagerortArr() As String = Split(szText(i), "|")
                        If LagerortArr.Count = 6 Then
                            If szText(i).StartsWith("| ") Then
                                If LagerortArr(iCharge).Trim = Charge And LagerortArr(iLagerID).Trim = LagerID And LagerortArr(iLagerOrt).Trim = Lagerort And LagerortArr(iDatum).Trim = Datum Then
                                    ' Adding a Double to the String field makes VB convert the
                                    ' text to a number first. For example, " 20" += 5 gives "25",
                                    ' which the next line pads to " 25".
                                    LagerortArr(iMenge) += Menge
                                    LagerortArr(iMenge) = " " & LagerortArr(iMenge)

                                    szText(i) = String.Join("|", LagerortArr)

                                    gefunden = True
                                    RaiseEvent Message("eBayfeld Aktualisierung " & String.Join("|", LagerortArr), "", frmMain.LogIcons.Success)
                                End If
                            End If
                        End If
                    Next
                    ' An unmatched booking becomes a new entry holding just Menge, not a sum.
                    If gefunden = False Then
                        ReDim Preserve szText(szText.Count)
                        szText(szText.Count - 1) = "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge
                        RaiseEvent Message("eBayfeld Aktualisierung neuer Eintrag | " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge, "", frmMain.LogIcons.Success)
                    End If

                Else

                    szText(0) = "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge

                End If

                ' Saves the result of SorteBay over the existing text, the same as in
                ' eBayLagerortsetzen.
                main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_Text SET szText = ? WHERE lID = ?", SorteBay(szText), LageTextID))

            Else

                Dim neueID As Integer = main.lc.GetMax("FK_Text", "lID") + 1

                Dim cmd As LexCommandBuilder = New LexCommandBuilder
                cmd.AddParameter("lID", neueID, SADbType.Integer)
                cmd.AddParameter("lTyp", 1, SADbType.Integer)
                cmd.AddParameter("lKennung", 18, SADbType.Integer)
                cmd.AddParameter("szText", "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & Menge, SADbType.VarChar)
                Dim sqlC As SACommand = cmd.InsertCommand("FK_Text")

                Try
                    main.lc.ExecuteNonQuery(sqlC)
                    main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_Artikel SET lTextID_ebay = ? WHERE SheetNr = ?", neueID, ArtikelID))
                Catch ex As Exception
                    RaiseEvent Message("eBayfeld Anlage Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                    Return False
                End Try

            End If

        End If

        Return True

    End Function

    ' Lagerort abbuchen
    Public Function eBayLagerortabbuchung(ByVal ArtikelNr As String, ByVal ArtikelID As String, ByVal Charge As String, ByVal Menge As Double, ByVal LagerID As String, Optional ByVal Lagerort As String = "", Optional ByVal Datum As String = "") As Boolean

        ' The index variables are only assigned inside the flag check and are read only there.
        Dim iCharge As Integer
        Dim iLagerID As Integer
        Dim iLagerOrt As Integer
        Dim iDatum As Integer
        Dim iMenge As Integer

        If main.selectedProfile.mitCharge_im_Lagerort And main.selectedProfile.mitCharge_in_eBay Then

            iCharge = 1
            iLagerID = 2
            iLagerOrt = 3
            iDatum = 4
            iMenge = 5

            If main.lc.CheckExistance("SELECT lID FROM FK_Text WHERE lTyp = 1 AND lKennung = 18 AND lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "')") Then
                Dim szText As String() = Split(main.lc.GetValue("SELECT szText FROM FK_Text WHERE lTyp = 1 AND lKennung = 18 AND lID = (SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "')"), vbNewLine)
                Dim LageTextID As String = main.lc.GetValue("SELECT lTextID_ebay FROM FK_Artikel WHERE ArtikelNr = '" & SqlLiteralText(ArtikelNr) & "'")
                Dim gefunden As Boolean = False
                ' tmpszText starts as Nothing. The IsNullOrEmpty checks treat that the same as
                ' empty, and lines are appended one by one.
                Dim tmpszText As String

                If szText.Count > 0 And Not String.IsNullOrEmpty(szText(0)) Then

                    For i As Integer = 0 To szText.Count - 1
                        ' A separator is added before each line whenever text is present, even
                        ' before a line that is then dropped. The doubled breaks this leaves are
                        ' removed after the loop.
                        If Not String.IsNullOrEmpty(tmpszText) AndAlso Not tmpszText.EndsWith(vbNewLine) Then
                            tmpszText &= vbNewLine
                        End If
                        Dim LagerortArr() As String = Split(szText(i), "|")
                        If LagerortArr.Count = 6 Then
                            If szText(i).StartsWith("| ") Then
                                If LagerortArr(iCharge).Trim = Charge And LagerortArr(iLagerID).Trim = LagerID And LagerortArr(iLagerOrt).Trim = Lagerort And LagerortArr(iDatum).Trim = Datum Then
                                    ' The quantity text is converted to a number for the
                                    ' subtraction, e.g. " 7" -= 3 gives "4", which the next line
                                    ' pads to " 4".
                                    LagerortArr(iMenge) -= Menge
                                    LagerortArr(iMenge) = " " & LagerortArr(iMenge)
                                    ' The padded text is compared as a number, so an entry booked
                                    ' down to exactly 0 is left out of the rebuilt text. Negative
                                    ' results are kept.
                                    If LagerortArr(iMenge) <> 0 Then
                                        tmpszText &= String.Join("|", LagerortArr)
                                    End If

                                    gefunden = True
                                    RaiseEvent Message("eBayfeld Aktualisierung " & String.Join("|", LagerortArr), "", frmMain.LogIcons.Success)
                                Else
                                    tmpszText &= szText(i)
                                End If
                            Else
                                tmpszText &= szText(i)
                            End If
                        Else
                            tmpszText &= szText(i)
                        End If
                    Next
                    ' An unmatched withdrawal is stored as a new entry with the negated quantity,
                    ' e.g. Menge 3 is written as -3.
                    If gefunden = False Then
                        If Not String.IsNullOrEmpty(tmpszText) AndAlso Not tmpszText.EndsWith(vbNewLine) Then
                            tmpszText &= vbNewLine
                        End If

                        ' Lagerort and Datum default to empty, so calls that leave them out
                        ' produce entries with blank fields and only match entries whose fields
                        ' are also blank.
                        tmpszText &= "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & -Menge
                        RaiseEvent Message("eBayfeld Aktualisierung neuer Eintrag | " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & -Menge, "", frmMain.LogIcons.Success)
                    End If

                Else

                    ' On an empty first line, the whole text is replaced by the single negative
                    ' entry.
                    tmpszText = "| " & Charge & " | " & LagerID & " | " & Lagerort & " | " & Datum & " | " & -Menge

                End If

                ' Collapses doubled breaks, then trims, so no leading or trailing break remains
                ' from dropped lines.
                tmpszText = Replace(tmpszText, vbNewLine & vbNewLine, vbNewLine).Trim

                ' The rebuilt text is split back into lines so it can pass through SorteBay before
                ' being saved.
                main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_Text SET szText = ? WHERE lID = ?", SorteBay(Split(tmpszText, vbNewLine)), LageTextID))

            Else
                ' With no eBay text yet, the entry is created through eBayLagerortzubuchung using
                ' GetLagerbestandCharge minus Menge. For example, a charge stock of 10 and a
                ' withdrawal of 3 books 7, with an empty Lagerort.
                Dim neueMenge As Double = GetLagerbestandCharge(ArtikelID, Charge, LagerID)
                eBayLagerortzubuchung(ArtikelNr, ArtikelID, Charge, neueMenge - Menge, LagerID, "", Datum)

            End If

        End If

        Return True
    End Function


    ''' <summary>
    ''' Upserts the Lagerort text of FK_ArtikelBestandOptionen for one article and store, and always
    ''' returns True.
    ''' </summary>
    Public Function Lagerortsetzen(ByVal ArtikelNr As String, ByVal ArtikelID As Integer, ByVal Lagerplatz As String, ByVal LagerID As Integer) As Boolean

        ' This check uses mitCharge_in_Lagerort together with mitCharge_im_Lagerort, unlike the
        ' eBay methods. An empty Lagerplatz changes nothing.
        If Not String.IsNullOrEmpty(Lagerplatz) And main.selectedProfile.mitCharge_in_Lagerort And main.selectedProfile.mitCharge_im_Lagerort Then

            ' The existence test decides between updating the row and inserting one. New rows get
            ' Mindestbestand 0.
            If main.lc.CheckExistance("SELECT * FROM FK_ArtikelBestandOptionen WHERE lArtikelId = '" & ArtikelID & "' AND lLagerId = '" & LagerID & "'") Then
                main.lc.ExecuteNonQuery(ParameterCommand("UPDATE FK_ArtikelBestandOptionen SET Lagerort = ? WHERE lArtikelId = ? AND lLagerId = ?", Lagerplatz, ArtikelID, LagerID))
                RaiseEvent Message("Eintrag in Lagerort für Artikel " & ArtikelNr & ", Lager " & LagerID & " aktualisiert, neuer Wert " & Lagerplatz, "", frmMain.LogIcons.Success)
            Else
                main.lc.ExecuteNonQuery(ParameterCommand("INSERT INTO FK_ArtikelBestandOptionen(Lagerort,lArtikelId,lLagerId,Mindestbestand) VALUES (?,?,?,0)", Lagerplatz, ArtikelID, LagerID))
                RaiseEvent Message("Eintrag in Lagerort für Artikel " & ArtikelNr & ", Lager " & LagerID & " angelegt, Wert " & Lagerplatz, "", frmMain.LogIcons.Success)
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True without reading or writing any data.
    ''' </summary>
    Private Function Lagerortzubuchung(ByVal ArtikelNr As String, ByVal ArtikelID As Integer, ByVal Charge As String, ByVal Menge As Double, ByVal LagerID As Integer) As Boolean
        Return True

    End Function

    ''' <summary>
    ''' Returns True without reading or writing any data.
    ''' </summary>
    Private Function Lagerortabbuchung(ByVal ArtikelNr As String, ByVal ArtikelID As Integer, ByVal Charge As String, ByVal Menge As Double, ByVal LagerID As Integer) As Boolean
        Return True
    End Function

    ' Nur zur Sicherheit (für den ganz schlimmen fall das was nicht stimmt)
    Private Function LagerortBestandCheck(ByVal ArtikelNr As String, ByVal ArtikelID As Integer, ByVal LagerID As Integer) As Boolean

        ' Compares the quantities listed in the Lagerort text with the summed Bestand of
        ' FK_Lagerbestand for the same article and store.
        Dim bestandLager As String = main.lc.GetValue("SELECT Lagerort FROM FK_ArtikelBestandOptionen WHERE lArtikelId = '" & ArtikelID & "' AND lLagerId = '" & LagerID & "'")
        Dim bestandCharge As Double
        Dim bestandLagerort As Double = main.lc.GetValue("SELECT SUM(Bestand) FROM FK_Lagerbestand WHERE lArtikelId = '" & ArtikelID & "' AND lLagerId = '" & LagerID & "'")

        If Not String.IsNullOrEmpty(bestandLager) Then
            bestandLager = bestandLager.Trim()
            For Each bestandLagerRow As String In Split(bestandLager, vbNewLine)
                If bestandLagerRow.StartsWith("|") Then
                    ' The limit of 5 keeps the remaining separators in the last part. For "|
                    ' 190ER1 | 1 | FA | 18.04.2025 | 20" the parts are "", " 190ER1 ", " 1 ", " FA
                    ' " and " 18.04.2025 | 20", so " 1 " is summed.
                    Dim charge As String() = Split(bestandLagerRow, "|", 5)
                    If charge.Count = 5 AndAlso IsNumeric(charge(2)) Then
                        bestandCharge += charge(2)
                    End If
                End If
            Next
        End If

        ' A difference is passed on as the store-1 amount that would close the gap. For example, a
        ' summed Bestand of 12 against 10 in the text passes 2. A Message is raised either way.
        If bestandLagerort <> bestandCharge Then
            Call Lagerortzubuchung(ArtikelNr, ArtikelID, "", bestandLagerort - bestandCharge, 1)
            RaiseEvent Message("Artikel " & ArtikelNr & ", Bestand ohne Lager in Lagerort korrigiert/eingetragen", "", frmMain.LogIcons.Success)
        End If

        Return True
    End Function

#End Region
    '----------------------------------------------------------------------------


    ' Charge manuell oder ohne externe Shops/Tools (nur Lexware) abbuchen
    Public Function Chargenabbuchungmanuell(ByVal ArtikelID As Integer, ByVal Charge As String, ByVal Menge As Double, Optional Chargengesamtmenge_mit_abziehen As Boolean = False, Optional lLagerId As Integer = 1) As Boolean
        ' Books a charge down directly in FK_SerienNr. The free quantity is reduced first, and the
        ' total quantity is reduced only on request.
        Dim retVal As Boolean = True

        Dim sqlAbb02 As SACommand

        ' The charge row is identified by store, article and charge number together. lLagerId
        ' defaults to 1.
        sqlAbb02 = ParameterCommand("UPDATE FK_SerienNr SET dftMengeFrei = dftMengeFrei - ? WHERE lLagerId = ? AND lArtikelID = ? AND szSerienNr = ?", Menge, lLagerId, ArtikelID, Charge)

        'Charge abbuchen
        Try
            main.lc.ExecuteNonQuery(sqlAbb02)

            RaiseEvent Message("Charge '" & Charge & "', Menge " & Menge & " wurde abgebucht", "", frmMain.LogIcons.Success)

        Catch ex As Exception
            RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)

            retVal = False
            Return retVal
        End Try

        ' Runs only after the free quantity was reduced. If this second update fails, the result
        ' is False while the first change stays in place.
        If Chargengesamtmenge_mit_abziehen = True Then
            sqlAbb02 = ParameterCommand("UPDATE FK_SerienNr SET dftMengeGesamt = dftMengeGesamt - ? WHERE lLagerId = ? AND lArtikelID = ? AND szSerienNr = ?", Menge, lLagerId, ArtikelID, Charge)

            Try
                main.lc.ExecuteNonQuery(sqlAbb02)
            Catch ex As Exception
                RaiseEvent Message("Chargenbuchung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
                retVal = False
            End Try
        End If

        Return retVal
    End Function

    ''' <summary>
    ''' Prepares text for a single-quoted SQL literal by doubling backslashes and quotes, e.g.
    ''' O'Neil becomes O''Neil. Nothing becomes an empty literal.
    ''' </summary>
    Private Shared Function SqlLiteralText(ByVal value As String) As String
        If value Is Nothing Then Return String.Empty
        Return value.Replace("\", "\\").Replace("'", "''")
    End Function

    ''' <summary>
    ''' Values fill the "?" placeholders strictly in order, so their count and order must match the
    ''' SQL. Each parameter takes its type from the value it holds.
    ''' </summary>
    Private Shared Function ParameterCommand(ByVal sql As String, ByVal ParamArray values() As Object) As SACommand
        Dim sqlCmd As New SACommand(sql)
        For Each value As Object In values
            sqlCmd.Parameters.Add(New SAParameter With {.Value = value})
        Next
        Return sqlCmd
    End Function

End Class
