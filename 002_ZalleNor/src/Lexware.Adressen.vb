' Resolves single address fields for delivery notes (Type.LS) and invoices (Type.RG) by querying
' the database through main.lc, with main.selectedProfile settings choosing the source.
' GetAdressString returns one column per call, named by colkey, and falls back to the passed src
' value when no other address applies. CheckAdress mirrors the email-based delivery branch of
' GetAdressString and reports through the Message event when that lookup would find no address or
' several. Both depend on Lieferadressenkennung and Kennung_in_Kundenadressen, so a change to the
' branching in one needs the same change in the other.
Imports System.Data.SqlClient
Imports s2industries.ZUGFeRD
Imports LexCom
Imports RestSharp
Imports System.Web
Partial Public Class Lexware

    ''' <summary>
    ''' colkey is appended to a column prefix (Liefer_ or Anschrift_), so it must name a field that
    ''' exists under both prefixes: "Ort" reads Liefer_Ort or Anschrift_Ort. src is the value
    ''' already on the document, and VorgangNr keys the process-address links for modes 7 and 8.
    ''' </summary>
    Private Function GetAdressString(KundenNr As String, row As DataRow, colkey As String, src As String, kennung As Type, VorgangNr As Integer) As String
        ' Without a customer number nothing can be looked up, so the document's own value stays.
        If String.IsNullOrEmpty(KundenNr) Then Return src
        ' Quotes are doubled once here because KundenNr is spliced into every query below as a
        ' string literal.
        KundenNr = KundenNr.Replace("'", "''")
        Select Case kennung
            Case Type.LS
                If (main.rw.Read("Specialcode", "", "").Contains("1000") Or main.selectedProfile.Specialcode.Contains("1000")) And row("Texte_Fusstext").ToString.Contains("Lieferadresse") Then
                    ' Assigning the implicit return value means an unlisted colkey and the error
                    ' path below both end the function with an empty string.
                    GetAdressString = ""
                    Dim arr() As String = Split(row("Texte_Fusstext"), vbNewLine)
                    Dim start As Integer = 0
                    For r = 0 To arr.Count - 1
                        ' The loop does not stop early, so start ends up just after the last line
                        ' containing the marker. Example: footer lines "Danke", "Lieferadresse:",
                        ' "Firma A", "Abteilung B", "Hauptstr. 1", "12345 Neustadt" give start =
                        ' 2, and 6 - 2 = 4 passes the check below.
                        If arr(r).Contains("Lieferadresse") Then start = r + 1
                    Next
                    ' The check counts only the footer lines after the marker.
                    If arr.Count - start >= 3 Then
                        ' The lines after the marker are positional: company, contact, street,
                        ' "postcode place", country, phone, email.
                        Select Case colkey
                            Case "Firma"
                                Return arr(start)
                            Case "Ansprech"
                                Return arr(start + 1)
                            Case "Strasse"
                                Return arr(start + 2)
                            Case "Plz"
                                ' Postcode and place share one line; in the example above Plz
                                ' gives "12345". If that line is missing or contains no space,
                                ' both fields are empty.
                                If arr.Count <= start + 3 OrElse Not arr(start + 3).Contains(" ") Then Return ""
                                Return Split(arr(start + 3), " ")(0)
                            Case "Ort"
                                If arr.Count <= start + 3 OrElse Not arr(start + 3).Contains(" ") Then Return ""
                                ' The limit of 2 keeps a place name with spaces whole, so "12345
                                ' Bad Neustadt" gives "Bad Neustadt".
                                Return Split(arr(start + 3), " ", 2)(1)
                            Case "Land"
                                ' The last three lines are optional; when the footer is too short
                                ' the index fails and the catch turns that into an empty value.
                                Try
                                    Return arr(start + 4)
                                Catch ex As Exception
                                    Return ""
                                End Try
                            Case "Tel1"
                                Try
                                    Return arr(start + 5)
                                Catch ex As Exception
                                    Return ""
                                End Try
                            Case "Email"
                                Try
                                    Return arr(start + 6)
                                Catch ex As Exception
                                    Return ""
                                End Try
                        End Select
                    Else
                        ' Fewer than three lines after the marker counts as a malformed address;
                        ' the function then returns the empty string set above.
                        RaiseEvent Message("Adresse in Nachbemerkungen fehlerhaft", "", frmMain.LogIcons.Error)
                    End If
                Else
                    ' Mode 0 uses the customer's stored delivery fields, 1 to 6 read an email from
                    ' the matching szuserdefined column, and 7 and 8 use addresses linked to the
                    ' process. Higher values match no case, so the function returns Nothing.
                    Select Case main.selectedProfile.Lieferadressenkennung
                        Case 0
                            ' If the concatenated delivery fields come back empty, the customer
                            ' has no delivery address and src is kept.
                            If String.IsNullOrEmpty(main.lc.GetValue("SELECT ISNULL(Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz,'',Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz) FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")) Then
                                Return src
                            Else
                                Return main.lc.GetValue("SELECT Liefer_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                            End If
                        Case < 7
                            ' An empty user field means no specific delivery address was chosen,
                            ' so the same rule as mode 0 applies.
                            If String.IsNullOrEmpty(row("szuserdefined" & IIf(main.selectedProfile.Lieferadressenkennung = 0, 1, main.selectedProfile.Lieferadressenkennung)).ToString) Then
                                If String.IsNullOrEmpty(main.lc.GetValue("SELECT ISNULL(Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz,'',Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz) FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")) Then
                                    Return src
                                Else
                                    Return main.lc.GetValue("SELECT Liefer_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                                End If
                            Else
                                ' Setting 0 matches the email against the first email columns and
                                ' setting 1 against the second. The customer's own delivery
                                ' address wins; otherwise the customer's FK_Anschrift rows are
                                ' searched, joined by lKundeID = SheetNr.
                                Select Case main.selectedProfile.Kennung_in_Kundenadressen
                                    Case 0
                                        If main.lc.CheckExistance("SELECT * FROM FK_Kunde WHERE Liefer_Email = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND KundenNr = '" & KundenNr & "'") Then
                                            Return main.lc.GetValue("SELECT Liefer_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                                        Else
                                            Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Anschrift WHERE Anschrift_Email = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND lKundeID = (SELECT SheetNr FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "')")
                                        End If
                                    Case 1
                                        If main.lc.CheckExistance("SELECT * FROM FK_Kunde WHERE Liefer_Email2 = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND KundenNr = '" & KundenNr & "'") Then
                                            Return main.lc.GetValue("SELECT Liefer_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                                        Else
                                            Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Anschrift WHERE Anschrift_Email2 = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND lKundeID = (SELECT SheetNr FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "')")
                                        End If
                                End Select
                            End If
                        Case 7
                            ' Mode 7 takes the process address whose document-type assignment has
                            ' lBelegart = 2, and keeps src when there is none.
                            If main.lc.CheckExistance("SELECT a.lAnschriftId FROM FK_Vorgang2Anschrift a, FK_VorgangAnschrift2Belegart b WHERE a.lId = b.lVorgang2AnschriftId AND b.lBelegart = 2 AND a.lVorgangId = '" & VorgangNr & "'") Then
                                Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Anschrift WHERE lId = (SELECT a.lAnschriftId FROM FK_Vorgang2Anschrift a, FK_VorgangAnschrift2Belegart b WHERE a.lId = b.lVorgang2AnschriftId AND b.lBelegart = 2 AND a.lVorgangId = '" & VorgangNr & "')")
                            Else
                                Return src
                            End If
                        Case 8
                            ' Mode 8 does the same lookup as mode 7, but without a link it tries
                            ' the customer's stored delivery address before it falls back to src.
                            If main.lc.CheckExistance("SELECT a.lAnschriftId FROM FK_Vorgang2Anschrift a, FK_VorgangAnschrift2Belegart b WHERE a.lId = b.lVorgang2AnschriftId AND b.lBelegart = 2 AND a.lVorgangId = '" & VorgangNr & "'") Then
                                Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Anschrift WHERE lId = (SELECT a.lAnschriftId FROM FK_Vorgang2Anschrift a, FK_VorgangAnschrift2Belegart b WHERE a.lId = b.lVorgang2AnschriftId AND b.lBelegart = 2 AND a.lVorgangId = '" & VorgangNr & "')")
                            Else
                                If Not String.IsNullOrEmpty(main.lc.GetValue("SELECT ISNULL(Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz,'',Liefer_Firma + Liefer_Ort + Liefer_Name + Liefer_Vorname + Liefer_Plz) FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")) Then
                                    Return main.lc.GetValue("SELECT Liefer_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                                Else
                                    Return src
                                End If
                            End If
                    End Select
                End If
            Case Type.RG
                Select Case main.selectedProfile.Lieferadressenkennung
                    Case 7, 8
                        ' For invoices, modes 7 and 8 look for a process address that has no entry
                        ' in FK_VorgangAnschrift2Belegart at all.
                        If main.lc.CheckExistance("SELECT a.lAnschriftId FROM FK_Vorgang2Anschrift a WHERE a.lVorgangId = '" & VorgangNr & "' AND a.lId NOT IN (SELECT lVorgang2AnschriftId FROM FK_VorgangAnschrift2Belegart)") Then
                            Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Anschrift WHERE lId = (SELECT a.lAnschriftId FROM FK_Vorgang2Anschrift a WHERE a.lVorgangId = '" & VorgangNr & "' AND a.lId NOT IN (SELECT lVorgang2AnschriftId FROM FK_VorgangAnschrift2Belegart))")
                        Else
                            ' With AuftragsKennung 2 the invoice takes the customer's Anschrift_
                            ' columns from FK_Kunde; any other value keeps src.
                            If row("AuftragsKennung") = 2 Then
                                Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                            Else
                                Return src
                            End If
                        End If
                    Case Else
                        If row("AuftragsKennung") = 2 Then
                            Return main.lc.GetValue("SELECT Anschrift_" & colkey & " FROM FK_Kunde WHERE KundenNr = '" & KundenNr & "'")
                        Else
                            Return src
                        End If
                End Select
            ' Other document types keep the document's own address.
            Case Else
                Return src
        End Select
    End Function

    ''' <summary>
    ''' Überprüft, ob bei der entsprechenden Lieferkennung eine Lieferadresse vorhanden ist
    ''' </summary>
    Private Function CheckAdress(KundenNr As String, row As DataRow, kennung As Type) As Boolean
        ' This returns True wherever GetAdressString needs no unique match: no customer number, a
        ' document other than a delivery note, modes 7 and 8, mode 0, or an empty user field.
        If String.IsNullOrEmpty(KundenNr) Then Return True
        Select Case kennung
            Case Type.LS
                If main.selectedProfile.Lieferadressenkennung = 7 Or main.selectedProfile.Lieferadressenkennung = 8 Then
                    Return True
                Else
                    If main.selectedProfile.Lieferadressenkennung = 0 OrElse (main.selectedProfile.Lieferadressenkennung > 0 AndAlso String.IsNullOrEmpty(row("szuserdefined" & IIf(main.selectedProfile.Lieferadressenkennung = 0, 1, main.selectedProfile.Lieferadressenkennung)).ToString)) Then
                        Return True
                    Else
                        Select Case main.selectedProfile.Kennung_in_Kundenadressen
                            Case 0
                                ' The matches in the customer's delivery address and in its
                                ' FK_Anschrift rows are combined into one count. KundenNr is
                                ' escaped inline here because this function does not escape it on
                                ' entry, so the messages show it unescaped.
                                Select Case main.lc.GetValue("SELECT COUNT(*) FROM FK_Kunde WHERE Liefer_Email = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND KundenNr = '" & KundenNr.Replace("'", "''") & "'") + main.lc.GetValue("SELECT COUNT(*) FROM FK_Anschrift WHERE Anschrift_Email = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND lKundeID = (SELECT SheetNr FROM FK_Kunde WHERE KundenNr = '" & KundenNr.Replace("'", "''") & "')")
                                    ' Only exactly one match passes. If the email equals the
                                    ' customer's delivery email and also one FK_Anschrift row, the
                                    ' total of 2 is reported as not unique, although
                                    ' GetAdressString would take the delivery address.
                                    Case 0
                                        RaiseEvent Message("Kunde " & KundenNr & " Lieferadresse unbekannt", "", frmMain.LogIcons.Error)
                                        Return False
                                    Case 1
                                        Return True
                                    Case Else
                                        RaiseEvent Message("Kunde " & KundenNr & " Lieferadresse nicht eindeutig", "", frmMain.LogIcons.Error)
                                        Return False
                                End Select
                            Case 1
                                ' This repeats the count for the second email columns. A
                                ' Kennung_in_Kundenadressen other than 0 or 1 matches no case, so
                                ' the function returns False without a message.
                                Select Case main.lc.GetValue("SELECT COUNT(*) FROM FK_Kunde WHERE Liefer_Email2 = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND KundenNr = '" & KundenNr.Replace("'", "''") & "'") + main.lc.GetValue("SELECT COUNT(*) FROM FK_Anschrift WHERE Anschrift_Email2 = '" & row("szuserdefined" & main.selectedProfile.Lieferadressenkennung).ToString.Replace("'", "''") & "' AND lKundeID = (SELECT SheetNr FROM FK_Kunde WHERE KundenNr = '" & KundenNr.Replace("'", "''") & "')")
                                    Case 0
                                        RaiseEvent Message("Kunde " & KundenNr & " Lieferadresse unbekannt", "", frmMain.LogIcons.Error)
                                        Return False
                                    Case 1
                                        Return True
                                    Case Else
                                        RaiseEvent Message("Kunde " & KundenNr & " Lieferadresse nicht eindeutig", "", frmMain.LogIcons.Error)
                                        Return False
                                End Select
                        End Select
                    End If
                End If
            Case Else
                Return True
        End Select
    End Function
End Class
