' Produces the subject or body text of shipping notification emails for one document row, and
' separately decides whether the invoice-recipient check blocks a mailing. Emailtextformatierung
' picks a carrier- and document-specific template from selectedProfile, can swap in a template
' file read from disk, and then fills #…# placeholders. The values come from the passed row, from
' all FK_Auftrag rows sharing its VorgangNr, and from tracking notes attached to the order.
' RGEmpfCheck only reads the profile and the database and shares no state with
' Emailtextformatierung.
Partial Public Class frmVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns False only when the profile's Specialcode contains "1043" and the order matches one
    ''' of two queries; every other case returns True. Contains is a substring test, so a
    ''' Specialcode such as "11043" also enables the check. The first query to find a row ends the
    ''' method, so the second query runs only if the first finds nothing.
    ''' </summary>
    Private Function RGEmpfCheck(ByVal AuftragsNr As String, ByVal AuftragsKennung As Integer) As Boolean

        If selectedProfile.Specialcode.Contains("1043") Then
            ' Single quotes in AuftragsNr are doubled so the value stays inside its SQL literal.
            ' AuftragsKennung is an Integer and is inserted as its digits. This query matches
            ' orders whose Kostentraeger belongs to one of the two named cost bearers.
            If lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' AND AuftragsKennung = '" & AuftragsKennung & "' AND Kostentraeger IN (SELECT lID_Kostentraeger FROM LX_KOSTENTRAEGER WHERE szBezeichnung IN ('Druck','Special Operations'))") Then
                Return False
            ElseIf lc.CheckExistance("SELECT * FROM FK_Auftrag WHERE AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "' AND AuftragsKennung = '" & AuftragsKennung & "' AND KundenNr IN ('40981')") Then
                Return False
            End If
        End If

        Return True

    End Function

    ''' <summary>
    ''' Emailtext is the caller's default text; profile texts and template files may replace it
    ''' before the placeholders are filled. IsBody True selects body texts and False selects subject
    ''' texts. If Versandtyp matches none of the prefixes, Mailhtm stays empty and the incoming text
    ''' is kept.
    ''' </summary>
    Private Function Emailtextformatierung(ByVal Emailtext As String, rowRG As DataRow, VersandAuftragsNr As String, IsBody As Boolean, Versandtyp As String) As String

        ' Without a TrackingURL template file, each tracking entry expands to just its bare URL,
        ' because this default is itself the #TrackingURL# token.
        Dim TrackingURLTest As String = "#TrackingURL#"
        Dim Mailhtm As String = String.Empty

        ' Prefixes are tested in order and the first match wins.
        If Versandtyp.StartsWith("DHLAPI") Then
            ' AuftragsKennung 2 selects the L-variant texts and the LS html path; any other value
            ' selects the R/RG variant. Mailhtm is taken even when it is empty, whereas an empty
            ' profile text leaves Emailtext unchanged.
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_DHLAPIMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DHLAPIMailLText) Then
                    Emailtext = selectedProfile.v_DHLAPIMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DHLAPIMailLBetreff) Then
                    Emailtext = selectedProfile.v_DHLAPIMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_DHLAPIMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DHLAPIMailRText) Then
                    Emailtext = selectedProfile.v_DHLAPIMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DHLAPIMailRBetreff) Then
                    Emailtext = selectedProfile.v_DHLAPIMailRBetreff
                End If
            End If
        ElseIf Versandtyp.StartsWith("DPDDelisprint") Then
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_DPDDelisprintMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDDelisprintMailLText) Then
                    Emailtext = selectedProfile.v_DPDDelisprintMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDDelisprintMailLBetreff) Then
                    Emailtext = selectedProfile.v_DPDDelisprintMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_DPDDelisprintMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDDelisprintMailRText) Then
                    Emailtext = selectedProfile.v_DPDDelisprintMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDDelisprintMailRBetreff) Then
                    Emailtext = selectedProfile.v_DPDDelisprintMailRBetreff
                End If
            End If
        ElseIf Versandtyp.StartsWith("GLS") Then
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_GLSMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_GLSMailLText) Then
                    Emailtext = selectedProfile.v_GLSMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_GLSMailLBetreff) Then
                    Emailtext = selectedProfile.v_GLSMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_GLSMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_GLSMailRText) Then
                    Emailtext = selectedProfile.v_GLSMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_GLSMailRBetreff) Then
                    Emailtext = selectedProfile.v_GLSMailRBetreff
                End If
            End If
        ElseIf Versandtyp.StartsWith("DPD") Then
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_DPDMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDMailLText) Then
                    Emailtext = selectedProfile.v_DPDMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDMailLBetreff) Then
                    Emailtext = selectedProfile.v_DPDMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_DPDMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDMailRText) Then
                    Emailtext = selectedProfile.v_DPDMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_DPDMailRBetreff) Then
                    Emailtext = selectedProfile.v_DPDMailRBetreff
                End If
            End If
        ElseIf Versandtyp.StartsWith("UPS") Then
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_UPSMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_UPSMailLText) Then
                    Emailtext = selectedProfile.v_UPSMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_UPSMailLBetreff) Then
                    Emailtext = selectedProfile.v_UPSMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_UPSMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_UPSMailRText) Then
                    Emailtext = selectedProfile.v_UPSMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_UPSMailRBetreff) Then
                    Emailtext = selectedProfile.v_UPSMailRBetreff
                End If
            End If
        ElseIf Versandtyp.StartsWith("EXP") Then
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_EXPMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_EXPMailLText) Then
                    Emailtext = selectedProfile.v_EXPMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_EXPMailLBetreff) Then
                    Emailtext = selectedProfile.v_EXPMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_EXPMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_EXPMailRText) Then
                    Emailtext = selectedProfile.v_EXPMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_EXPMailRBetreff) Then
                    Emailtext = selectedProfile.v_EXPMailRBetreff
                End If
            End If
        ElseIf Versandtyp.StartsWith("Ohne") Then
            If rowRG("AuftragsKennung") = 2 Then
                Mailhtm = selectedProfile.v_OhneMailLShtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_OhneMailLText) Then
                    Emailtext = selectedProfile.v_OhneMailLText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_OhneMailLBetreff) Then
                    Emailtext = selectedProfile.v_OhneMailLBetreff
                End If
            Else
                Mailhtm = selectedProfile.v_OhneMailRGhtm
                If IsBody And Not String.IsNullOrEmpty(selectedProfile.v_OhneMailRText) Then
                    Emailtext = selectedProfile.v_OhneMailRText
                ElseIf Not IsBody And Not String.IsNullOrEmpty(selectedProfile.v_OhneMailRBetreff) Then
                    Emailtext = selectedProfile.v_OhneMailRBetreff
                End If
            End If
        End If

        ' A carrier without its own html path falls back to the profile's general mail template
        ' path.
        If String.IsNullOrEmpty(Mailhtm) Then Mailhtm = selectedProfile.mail_Mailhtm

        ' Only for bodies with the html option on: an existing file replaces Emailtext completely,
        ' overriding any profile text. A missing file is logged, and the previous text is kept.
        If IsBody AndAlso selectedProfile.mail_MailhtmCheck Then
            If IO.File.Exists(Mailhtm) Then
                Emailtext = IO.File.ReadAllText(Mailhtm, System.Text.Encoding.GetEncoding("windows-1252"))
            Else
                AddVersandLog(Mailhtm & ", diese Datei existiert nicht", frmMain.LogIcons.Error)
            End If

            ' The tracking snippet file must sit beside the mail template, named TrackingURL, with
            ' the template's extension; for example, C:\t\mail.htm leads to C:\t\TrackingURL.htm.
            If Not String.IsNullOrEmpty(Mailhtm) Then
                If IO.File.Exists(IO.Path.GetDirectoryName(Mailhtm) & "\TrackingURL" & IO.Path.GetExtension(Mailhtm)) Then
                    TrackingURLTest = IO.File.ReadAllText(IO.Path.GetDirectoryName(Mailhtm) & "\TrackingURL" & IO.Path.GetExtension(Mailhtm), System.Text.Encoding.GetEncoding("windows-1252"))
                End If
            End If
        End If

        ' Collects every document of the same Vorgang so that delivery-note (Kennung 2) and
        ' confirmation (Kennung 1) data can be filled in below.
        Dim tblRGAll As DataTable = FixTable(lc.GetTable("SELECT * FROM FK_Auftrag WHERE VorgangNr = '" & Replace(rowRG("VorgangNr").ToString(), "'", "''") & "'"))
        ' Tracking notes are contacts with lKennung 2 whose remark starts with "Versand-ID ". The
        ' order is located by VersandAuftragsNr and the Auftragsart combo's SelectedIndex, not by
        ' rowRG's own AuftragsKennung.
        Dim tblAllTrackID As DataTable = FixTable(lc.GetTable("SELECT k.szBemerkung FROM FK_AuftragNotizKontakt nk, FK_Auftrag a, FK_Kontakt k WHERE a.AuftragsKennung = '" & cmbAuftragsart.SelectedIndex & "' AND a.AuftragsNr = '" & Replace(VersandAuftragsNr, "'", "''") & "' AND a.SheetNr = nk.lAuftragID AND nk.lKontaktID = k.lID AND k.lKennung = 2 AND k.szBemerkung LIKE 'Versand-ID %'"))
        Dim Trackingid As String = String.Empty
        Dim TrackingURL As String = String.Empty
        Dim tmp As String = String.Empty

        ' Builds Trackingid as a comma-separated list and TrackingURL as newline-separated blocks.
        ' For example, the notes "Versand-ID DHL 123" and "Versand-ID UPS 456" give Trackingid
        ' "DHL 123, UPS 456", because only "Versand-ID " is stripped.
        For i As Integer = 0 To tblAllTrackID.Rows.Count - 1
            Dim row As DataRow = tblAllTrackID.Rows(i)
            If Not String.IsNullOrEmpty(Trackingid) Then Trackingid = Trackingid & ", "
            If Not String.IsNullOrEmpty(TrackingURL) Then TrackingURL = TrackingURL & vbNewLine

            Trackingid = Trackingid & Replace(row("szBemerkung"), "Versand-ID ", "")
            ' tmp is reset for each note, so a carrier not listed below contributes an empty URL
            ' and does not inherit the previous note's link.
            tmp = String.Empty

            ' Each URL is formed by replacing the carrier prefix with the tracking address, so the
            ' remaining parcel number ends up as the query value.
            If row("szBemerkung").ToString.Contains("Versand-ID DHL ") Then tmp = Replace(row("szBemerkung"), "Versand-ID DHL ", "https://nolp.dhl.de/nextt-online-public/set_identcodes.do?lang=de&idc=")
            If row("szBemerkung").ToString.Contains("Versand-ID DPD ") Then tmp = Replace(row("szBemerkung"), "Versand-ID DPD ", "https://my.dpd.de/myparcels/dataprotection.aspx?parcelno=")
            If row("szBemerkung").ToString.Contains("Versand-ID GLS ") Then tmp = Replace(row("szBemerkung"), "Versand-ID GLS ", "http://www.gls-group.eu/276-I-PORTAL-WEB/content/GLS/DE03/DE/5004.htm?txtRefNo=")
            If row("szBemerkung").ToString.Contains("Versand-ID UPS ") Then tmp = Replace(row("szBemerkung"), "Versand-ID UPS ", "http://wwwapps.ups.com/WebTracking/processInputRequest?sort_by=status&tracknums_displayed=1&TypeOfInquiryNumber=T&loc=de_DE&InquiryNumber1=")

            ' A single entry drops #TrackingURLNo#. Several entries are numbered from 1; for
            ' example, "Paket #TrackingURLNo#: #TrackingURL#" becomes "Paket 1: …" and "Paket 2:
            ' …" on separate lines.
            If tblAllTrackID.Rows.Count = 1 Then
                TrackingURL = TrackingURL & Replace(Replace(TrackingURLTest, "#TrackingURLNo#", ""), "#TrackingURL#", tmp)
            Else
                TrackingURL = TrackingURL & Replace(Replace(TrackingURLTest, "#TrackingURLNo#", i + 1), "#TrackingURL#", tmp)
            End If
        Next i

        ' When there are no tracking notes, this placeholder and #TrackingURL# are replaced with
        ' empty text.
        Emailtext = Replace(Emailtext, "#Sendungsnummer#", Trackingid)

        Emailtext = Replace(Emailtext, "#Projektnummer#", rowRG("ProjektNr"))
        ' With an empty ProjektNr, #Projektname# is not replaced and remains literally in the
        ' text.
        If Not String.IsNullOrEmpty(rowRG("ProjektNr")) Then
            Emailtext = Replace(Emailtext, "#Projektname#", lc.GetValue("SELECT Bezeichnung FROM FK_Projekt WHERE ProjektNr = '" & Replace(rowRG("ProjektNr").ToString(), "'", "''") & "'"))
        End If

        Emailtext = Replace(Emailtext, "#Bestellnummer#", rowRG("BestellNr"))
        Emailtext = Replace(Emailtext, "#Name#", rowRG("Anschrift_Name"))
        Emailtext = Replace(Emailtext, "#Vorname#", rowRG("Anschrift_Vorname"))
        Emailtext = Replace(Emailtext, "#Firma#", rowRG("Anschrift_Firma"))

        ' #Rechnungsnummer# and #Auftragsnummer# both receive this row's AuftragsNr.
        Emailtext = Replace(Emailtext, "#Rechnungsnummer#", rowRG("AuftragsNr"))
        Emailtext = Replace(Emailtext, "#Auftragsnummer#", rowRG("AuftragsNr"))
        ' This substitution runs after the other row fields, so it also fills tokens from the
        ' template file or the profile text.
        Emailtext = Replace(Emailtext, "#TrackingURL#", TrackingURL)

        ' When tblRGAll is Nothing, all delivery and confirmation placeholders are left untouched
        ' in the text.
        If tblRGAll IsNot Nothing Then
            ' Delivery fields are filled only when the Vorgang has exactly one Kennung 2 document;
            ' with none or several, they are blanked.
            If tblRGAll.Select("AuftragsKennung = 2").Count = 1 Then
                Emailtext = Replace(Emailtext, "#Liefername#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_Name"))
                Emailtext = Replace(Emailtext, "#Liefervorname#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_Vorname"))
                Emailtext = Replace(Emailtext, "#Lieferstraße#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_Strasse"))
                Emailtext = Replace(Emailtext, "#Lieferhausnummer#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_HausNr"))
                Emailtext = Replace(Emailtext, "#LieferPLZ#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_Plz"))
                Emailtext = Replace(Emailtext, "#Lieferort#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_Ort"))
                Emailtext = Replace(Emailtext, "#Lieferfirma#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("Anschrift_Firma"))
                Emailtext = Replace(Emailtext, "#Lieferscheinnummer#", tblRGAll.Select("AuftragsKennung = 2").FirstOrDefault()("AuftragsNr"))
            Else
                Emailtext = Replace(Emailtext, "#Liefername#", "")
                Emailtext = Replace(Emailtext, "#Liefervorname#", "")
                Emailtext = Replace(Emailtext, "#Lieferstraße#", "")
                Emailtext = Replace(Emailtext, "#Lieferhausnummer#", "")
                Emailtext = Replace(Emailtext, "#LieferPLZ#", "")
                Emailtext = Replace(Emailtext, "#Lieferort#", "")
                Emailtext = Replace(Emailtext, "#Lieferfirma#", "")
                Emailtext = Replace(Emailtext, "#Lieferscheinnummer#", "")
            End If

            ' The same exactly-one rule applies to the Kennung 1 document. Its capture date is
            ' formatted as dd.MM.yyyy, and both the short and the long token names receive the
            ' same date and number.
            If tblRGAll.Select("AuftragsKennung = 1").Count = 1 Then
                Emailtext = Replace(Emailtext, "#ABdatum#", CDate(tblRGAll.Select("AuftragsKennung = 1").FirstOrDefault()("Datum_erfassung")).ToString("dd.MM.yyyy"))
                Emailtext = Replace(Emailtext, "#ABnummer#", tblRGAll.Select("AuftragsKennung = 1").FirstOrDefault()("AuftragsNr"))
                Emailtext = Replace(Emailtext, "#Auftragsbestätigungsdatum#", CDate(tblRGAll.Select("AuftragsKennung = 1").FirstOrDefault()("Datum_erfassung")).ToString("dd.MM.yyyy"))
                Emailtext = Replace(Emailtext, "#Auftragsbestätigungsnummer#", tblRGAll.Select("AuftragsKennung = 1").FirstOrDefault()("AuftragsNr"))
            Else
                Emailtext = Replace(Emailtext, "#ABdatum#", "")
                Emailtext = Replace(Emailtext, "#ABnummer#", "")
                Emailtext = Replace(Emailtext, "#Auftragsbestätigungsdatum#", "")
                Emailtext = Replace(Emailtext, "#Auftragsbestätigungsnummer#", "")
            End If
        End If

        ' The result may still contain tokens this method does not know, since only the listed
        ' placeholders are replaced.
        Return Emailtext

    End Function

End Class
