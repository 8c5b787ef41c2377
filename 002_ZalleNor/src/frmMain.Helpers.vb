' Helper members of the main form for article lookup, stock, order-to-company switching and module
' display. A scanned or typed key is resolved through SQL run by main.lc, and the selected
' profile's Artikelkennung picks the column both for GetArtikelNr and for the #key1# placeholder
' that querykey fills. Stock is read, set, raised or lowered in FK_Artikel.Menge_bestand when
' main.lexV is below 2018, and otherwise in FK_LagerBestand for one store id. Every embedded text
' value passes through SqlValue first. Other members build a sender line, empty and recreate a
' timestamped file in the application-data folder, check profile folders after login, swap module
' forms into Panel1 and replace DBNull values so fields can be read as plain values.
Imports System.IO
Imports Newtonsoft.Json
Imports System.Data
Imports LexCom
Imports RestSharp

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Doubles each apostrophe so the value can sit inside a single-quoted SQL literal, so O'Neil
    ''' becomes O''Neil. Every key and value embedded in a query in this file goes through it, but
    ''' column names passed as Prüfspalte do not.
    ''' </summary>
    Private Shared Function SqlValue(value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Resolves a key to an article number using the column chosen by Artikelkennung. Cases 0 and
    ''' unknown values match ArtikelNr itself, 1 maps the key through FK_Barcode.szBarcode to
    ''' SheetNr, 2 to 7 match szUserdefined1 to szUserdefined6, and 8 accepts either a barcode or an
    ''' ArtikelNr. querykey uses the same numbering, so both resolve a key through the same column.
    ''' </summary>
    Public Function GetArtikelNr(key As String) As String
        Dim ArtikelNr As String

        Select Case main.selectedProfile.Artikelkennung
            Case 0 'ArtikelNr
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlValue(key) & "'")
            Case 1 'SheetNr
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & SqlValue(key) & "')")
            Case 2
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined1 = '" & SqlValue(key) & "'")
            Case 3
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined2 = '" & SqlValue(key) & "'")
            Case 4
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined3 = '" & SqlValue(key) & "'")
            Case 5
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined4 = '" & SqlValue(key) & "'")
            Case 6
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined5 = '" & SqlValue(key) & "'")
            Case 7
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE szUserdefined6 = '" & SqlValue(key) & "'")
            Case 8
                ' The OR can match two different articles, one through the barcode and one through
                ' the article number.
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & SqlValue(key) & "') OR ArtikelNr = '" & SqlValue(key) & "'")
            Case Else
                ArtikelNr = main.lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE ArtikelNr = '" & SqlValue(key) & "'")
        End Select

        ' When the lookup yields Nothing or an empty string, the key itself comes back. An unknown
        ' key therefore passes through unchanged, and callers cannot tell a hit from a miss by the
        ' result alone.
        If String.IsNullOrEmpty(ArtikelNr) Then ArtikelNr = key
        Return ArtikelNr
    End Function

    ''' <summary>
    ''' Replaces every #key1# in a query template with a condition on the key, with the column
    ''' chosen as in GetArtikelNr. For example, with Artikelkennung 0 and key A'1, "SELECT
    ''' Menge_bestand FROM FK_Artikel WHERE #key1#" becomes "... WHERE ArtikelNr = 'A''1'". A
    ''' template without the placeholder comes back unchanged.
    ''' </summary>
    Private Function querykey(query As String, itemKey As String) As String
        Select Case main.selectedProfile.Artikelkennung
            Case 0 'ArtikelNr
                query = Replace(query, "#key1#", "ArtikelNr = '" & SqlValue(itemKey) & "'")
            Case 1 'SheetNr
                query = Replace(query, "#key1#", "SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & SqlValue(itemKey) & "')")
            Case 2
                query = Replace(query, "#key1#", "ISNULL(szUserdefined1,'',szUserdefined1) = '" & SqlValue(itemKey) & "'")
            Case 3
                query = Replace(query, "#key1#", "ISNULL(szUserdefined2,'',szUserdefined2) = '" & SqlValue(itemKey) & "'")
            Case 4
                query = Replace(query, "#key1#", "ISNULL(szUserdefined3,'',szUserdefined3) = '" & SqlValue(itemKey) & "'")
            Case 5
                query = Replace(query, "#key1#", "ISNULL(szUserdefined4,'',szUserdefined4) = '" & SqlValue(itemKey) & "'")
            Case 6
                query = Replace(query, "#key1#", "ISNULL(szUserdefined5,'',szUserdefined5) = '" & SqlValue(itemKey) & "'")
            Case 7
                query = Replace(query, "#key1#", "ISNULL(szUserdefined6,'',szUserdefined6) = '" & SqlValue(itemKey) & "'")
            Case 8 'Hauptbarcode (SheetNr) ODER ArtikelNr
                ' The inserted text contains a bare OR. A template that combines #key1# with other
                ' conditions needs its own parentheses around the placeholder to keep the OR
                ' inside the key test.
                query = Replace(query, "#key1#", "SheetNr = (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & SqlValue(itemKey) & "') OR ArtikelNr = '" & SqlValue(itemKey) & "'")
            Case Else
                query = Replace(query, "#key1#", "ArtikelNr = '" & SqlValue(itemKey) & "'")
        End Select

        Return query
    End Function

    ''' <summary>
    ''' Builds a one-line sender address: name and name2 joined by a space, then street and house
    ''' number, postcode and town, and the country name, each group separated by ", ". Each part is
    ''' added only when it is not empty. A company "Muster" at "Hauptstr" 5, 12345 "Ort" in "Land"
    ''' gives "Muster, Hauptstr 5, 12345 Ort, Land".
    ''' </summary>
    Private Function GetAbsender() As String
        Dim x As DataRow, Absender As String = ""
        x = FixRow(main.lc.GetRow("SELECT szName, szName2 FROM LX_FIRMA"))
        If x IsNot Nothing Then
            Absender = x.Item("szName")
            If Not String.IsNullOrEmpty(x.Item("szName2")) Then
                Absender = Absender & (" " & x.Item("szName2"))
            End If
        End If

        ' The country comes from a join on lID_Land. When GetRow yields Nothing, the whole address
        ' part is left out and only the name remains.
        x = main.lc.GetRow("SELECT a.szStrasse, a.szHausnummer, a.szPlz, a.szOrt, l.szName FROM LX_FIRMA_ADRESSE a, LX_LAND l WHERE a.lID_Land = l.lID_Land")
        If x IsNot Nothing Then
            ' FixRow turns DBNull columns into "", so the IsNullOrEmpty tests below skip missing
            ' address parts instead of failing on DBNull.
            x = FixRow(x)
            If Not String.IsNullOrEmpty(x.Item("szStrasse")) Then
                Absender = Absender & (", " & x.Item("szStrasse"))
            End If
            If Not String.IsNullOrEmpty(x.Item("szHausnummer")) Then
                Absender = Absender & (" " & x.Item("szHausnummer"))
            End If
            If Not String.IsNullOrEmpty(x.Item("szPlz")) Then
                Absender = Absender & (", " & x.Item("szPlz"))
            End If
            If Not String.IsNullOrEmpty(x.Item("szOrt")) Then
                Absender = Absender & (" " & x.Item("szOrt"))
            End If
            If Not String.IsNullOrEmpty(x.Item("szName")) Then
                Absender = Absender & (", " & x.Item("szName"))
            End If
        End If
        Return Absender
    End Function

    ''' <summary>
    ''' Creates an empty UTF-8 text file whose name is the current local time as year, month, day,
    ''' then hour, minute, second. The hour uses the 12-hour "hh" format, so a morning and an
    ''' afternoon time can give the same name. The folder is not created here, so it must already
    ''' exist. The returned path is always non-empty when the function returns.
    ''' </summary>
    Private Function ImportDirekt() As String
        Dim filename As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\" & Now.ToString("yyyy MM dd - hh mm ss") & ".txt"
        ' The writer is closed at once, so the file exists with nothing written by this code. Its
        ' path is handed to OpenFileDialog.FileName by the callers.
        Dim f2 As New StreamWriter(filename, False, System.Text.Encoding.UTF8)
        f2.Close()
        Return filename
    End Function

    ''' <summary>
    ''' Stops itself first, so the tick runs once until the timer is started again. It deletes every
    ''' top-level file in the folder, then creates the fresh file. SearchTopLevelOnly keeps files in
    ''' subfolders, such as the fallback Log folder set in CheckProfilverzeichnisse. A file that
    ''' cannot be deleted, for example because it is locked, is skipped and the loop goes on.
    ''' </summary>
    Private Sub timerScannerimport10s_Tick(sender As Object, e As EventArgs) Handles timerScannerimport10s.Tick
        timerScannerimport10s.Stop()
        For Each FoundFile As String In My.Computer.FileSystem.GetFiles(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\" _
                    , Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            Try
                System.IO.File.Delete(FoundFile)
            Catch ex As Exception
            End Try
        Next
        Dim filename As String = ImportDirekt()
        If filename <> "" Then OpenFileDialog.FileName = filename
    End Sub

    ''' <summary>
    ''' Runs the same stop, delete and recreate sequence as the timer tick and points OpenFileDialog
    ''' at the new empty file.
    ''' </summary>
    Private Sub btnEinlesen_Click(sender As Object, e As EventArgs)
        timerScannerimport10s.Stop()
        For Each FoundFile As String In My.Computer.FileSystem.GetFiles(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\" _
                    , Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            Try
                System.IO.File.Delete(FoundFile)
            Catch ex As Exception
            End Try
        Next
        Dim filename As String = ImportDirekt()
        If filename <> "" Then OpenFileDialog.FileName = filename
    End Sub

    ''' <summary>
    ''' Same sequence again. The timer is stopped before the folder is emptied, so a pending tick
    ''' cannot repeat the work.
    ''' </summary>
    Private Sub Einlesen(cleartextfield As Boolean)
        timerScannerimport10s.Stop()
        For Each FoundFile As String In My.Computer.FileSystem.GetFiles(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\" _
                    , Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            Try
                System.IO.File.Delete(FoundFile)
            Catch ex As Exception
            End Try
        Next
        Dim filename As String = ImportDirekt()
        If filename <> "" Then OpenFileDialog.FileName = filename
    End Sub

    ''' <summary>
    ''' Removes all article reservations. Each count is taken and logged before its change, so the
    ''' log shows how much was affected. The UPDATE has no WHERE, so every FK_AuftragPos row gets
    ''' fReserviert = 0 and lArtikelReservierungID = 0, not only the counted ones. Then every row of
    ''' FK_Artikelreservierung is deleted.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        Dim zaehler As Integer = main.lc.GetValue("SELECT COUNT(*) FROM FK_AuftragPos WHERE fReserviert <> 0 AND lArtikelReservierungID <> 0")
        AddLog(zaehler & " Kennungen entfernen", "", LogIcons.Info)
        main.lc.ExecuteNonQuery("UPDATE FK_AuftragPos SET fReserviert = 0, lArtikelReservierungID = 0")
        zaehler = main.lc.GetValue("SELECT COUNT(*) FROM FK_Artikelreservierung")
        AddLog(zaehler & "Einträge in Reservirungstabelle überarbeiten", "", LogIcons.Info)
        main.lc.ExecuteNonQuery("DELETE FROM FK_Artikelreservierung")
    End Sub

    ''' <summary>
    ''' Switches the company by the order number's prefix. Specialcodestring holds ";"-separated
    ''' entries of the form prefix+digits,company,path. With "AB+6,3,C:\Files", the order "AB123456"
    ''' starts with AB and has length 2 + 6 = 8, so main.lc.Company becomes "F3" and Files2Orderpath
    ''' becomes C:\Files. The first entry whose prefix and length both match decides the result. The
    ''' path may not contain ";", "+" or ",", because the entry is split on them.
    ''' </summary>
    Private Function ConnectMandantFromOrderID_1004(AuftragsNr As String) As Boolean
        ' Specialcodestring must be set, since Contains is called on it. And evaluates both tests
        ' even when the first is False.
        If main.selectedProfile.Specialcodestring.Contains("+") And main.selectedProfile.Specialcodestring.Contains(",") Then
            Dim SubSpecialcodestrings() As String = Split(main.selectedProfile.Specialcodestring, ";")
            For Each subspecialcodestring As String In SubSpecialcodestrings
                'subspecialcodestring als Codestring, Mandantnummer, Length auslesen
                If subspecialcodestring.Contains("+") And subspecialcodestring.Contains(",") Then
                    Dim arrSubSpecialcodestring() As String = Split(subspecialcodestring, "+")
                    If AuftragsNr.StartsWith(arrSubSpecialcodestring(0)) Then
                        If arrSubSpecialcodestring(1).Contains(",") Then
                            Dim arrArtikelMandant() As String = Split(arrSubSpecialcodestring(1), ",")
                            If IsNumeric(arrArtikelMandant(0)) And IsNumeric(arrArtikelMandant(1)) Then
                                ' An entry whose prefix matches but whose length differs is passed
                                ' over without a log line, and the loop tries the next entry.
                                If AuftragsNr.Length = CInt(arrArtikelMandant(0)) + arrSubSpecialcodestring(0).Length Then
                                    main.lc.Company = "F" & arrArtikelMandant(1)
                                    If arrArtikelMandant.Length > 2 Then
                                        ' A path that does not exist is only logged.
                                        ' Files2Orderpath keeps its earlier value, and the company
                                        ' switch still goes ahead.
                                        If Directory.Exists(arrArtikelMandant(2)) Then
                                            main.selectedProfile.Files2Orderpath = arrArtikelMandant(2)
                                        Else
                                            AddLog("fehlerhafte Pfadangabe. Pfad " & arrArtikelMandant(2) & " existiert nicht. Zugehörige Dateien können nicht gedruckt werden", "", LogIcons.Error)
                                        End If
                                    Else
                                        AddLog("fehlerhafte Länge der Sequence im Subcodestring / Pfadangabe. Zugehörige Dateien können nicht gedruckt werden", "", LogIcons.Error)
                                    End If
                                    ' An exception while connecting ends the search with False.
                                    ' Otherwise the result is main.lc.Connect, and later entries
                                    ' are not tried either way.
                                    Try
                                        main.lc.ConnectToCompany()
                                        AddLog("Lexwaremandant zu " & main.lc.Company & " gewechselt, Auftragsnummer " & AuftragsNr, "", LogIcons.Success)
                                    Catch ex As Exception
                                        AddLog("zugewiesener Mandant wurde nicht verbunden", "", LogIcons.Error)
                                        AddLog(ex.Message, "", LogIcons.Error)
                                        Return False
                                    End Try
                                    If main.lc.Connect Then
                                        Return True
                                    Else
                                        AddLog("zugewiesener Mandant wurde nicht verbunden", "", LogIcons.Error)
                                        Return False
                                    End If
                                End If
                            Else
                                AddLog("fehlerhafte Längen und/oder Mandantangaben im Subcodestring", "", LogIcons.Error)
                            End If
                        Else
                            AddLog("fehlerhafter Teil im Subcodestring für Mandantzuweisung", "", LogIcons.Error)
                        End If
                    End If
                Else
                    AddLog("fehlerhafter Teil im Codestring für Mandantzuweisung", "", LogIcons.Error)
                End If
            Next
        Else
            AddLog("fehlender / fehlerhafter Codestring für Mandantzuweisung", "", LogIcons.Error)
        End If
        AddLog("Auftragsnummer konnte keinem Mandant zugewiesen werden", "", LogIcons.Error)
        Return False
    End Function

    ''' <summary>
    ''' Reads a quantity from text made of key=value lines. Spaces are removed first and the key is
    ''' compared in lower case, so "Menge = 3" with key "menge" gives 3. The match uses Contains, so
    ''' a line whose key only ends with the searched key also matches, and the first numeric match
    ''' wins. Lines are split on CR LF only.
    ''' </summary>
    Private Function GetMengeFromLagerort1006(src As String, key As String) As Double
        src = Replace(src, " ", "")
        Dim lines() As String = Split(src, vbCrLf)
        For Each line As String In lines
            If line.ToLower.Contains(key.ToLower & "=") Then
                Dim value As String = Split(line, "=")(1)
                If IsNumeric(value) Then
                    ' A comma is turned into a point and read with Val, so "2,5" and "2.5" are
                    ' both read as two and a half whatever the culture's decimal separator.
                    Return Val(value.Replace(",", "."))
                End If
            End If
        Next
        ' No line gave a numeric value, so 0 is returned after logging. Callers cannot tell this
        ' from a real quantity of 0.
        AddLog("Code " & key & " im Artikel enthält keine gültige Mengenangabe", "", LogIcons.Error)
        Return 0
    End Function

    ''' <summary>
    ''' Reads the stock of an article found by Prüfspalte, and optionally also by Prüfspalte2, with
    ''' column names inserted as given. From 2018 on, "szHauptbarcode" as Prüfspalte2 is resolved
    ''' through FK_Barcode, and any Prüfspalte2 also adds a Matchcode test. With Prüfspalte
    ''' "ArtikelNr", key 4711 and store 1, the WHERE reads "l.lLagerId = 1 AND a.SheetNr =
    ''' l.lArtikelId AND (a.ArtikelNr = '4711')".
    ''' </summary>
    Public Function GetLagerbestand(Artikelkennnung As String, Prüfspalte As String, Optional Prüfspalte2 As String = "", Optional lLagerId As Integer = 1) As Double
        Dim Where As String = Prüfspalte & " = '" & SqlValue(Artikelkennnung) & "'"
        If main.lexV < 2018 Then
            If Not String.IsNullOrEmpty(Prüfspalte2) Then
                Where = Where & " OR " & Prüfspalte2 & " = '" & SqlValue(Artikelkennnung) & "'"
            End If
            Return main.lc.GetValue("SELECT Menge_bestand FROM FK_Artikel WHERE " & Where)
        Else
            If Not String.IsNullOrEmpty(Prüfspalte2) Then
                If Prüfspalte2 = "szHauptbarcode" Then
                    Where = Where & " OR a.SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & SqlValue(Artikelkennnung) & "') OR a.Matchcode = '" & SqlValue(Artikelkennnung) & "'"
                Else
                    Where = Where & " OR a." & Prüfspalte2 & " = '" & SqlValue(Artikelkennnung) & "' OR a.Matchcode = '" & SqlValue(Artikelkennnung) & "'"
                End If
            End If
            ' The "a." before the opening parenthesis prefixes only the first condition; the OR
            ' parts carry their own prefix. The parentheses keep the ORs inside the article test.
            Return main.lc.GetValue("SELECT l.Bestand FROM FK_Artikel a, FK_LagerBestand l WHERE l.lLagerId = " & lLagerId & " AND a.SheetNr = l.lArtikelId AND (a." & Where & ")")
        End If
    End Function

    ''' <summary>
    ''' Sets the stock to Menge, using the same article filter as GetLagerbestand. Below 2018 it
    ''' overwrites Menge_bestand. Otherwise the SheetNr found by the filter goes to
    ''' lw.CreateLagerbestand, and only when that returns False is Bestand set by an UPDATE joining
    ''' both tables. Menge's text has its comma replaced by a point, so 2.5 written as "2,5" by the
    ''' culture reaches SQL as '2.5'.
    ''' </summary>
    Public Function SetLagerbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional Prüfspalte2 As String = "", Optional lLagerId As Integer = 1) As Double
        Dim Where As String = Prüfspalte & " = '" & SqlValue(Artikelkennnung) & "'"
        If main.lexV < 2018 Then
            If Not String.IsNullOrEmpty(Prüfspalte2) Then
                Where = Where & " OR " & Prüfspalte2 & " = '" & SqlValue(Artikelkennnung) & "'"
            End If
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Where)
        Else
            If Not String.IsNullOrEmpty(Prüfspalte2) Then
                If Prüfspalte2 = "szHauptbarcode" Then
                    Where = Where & " OR a.SheetNr IN (SELECT lArtikelID FROM FK_Barcode WHERE szBarcode = '" & SqlValue(Artikelkennnung) & "') OR a.Matchcode = '" & SqlValue(Artikelkennnung) & "'"
                Else
                    Where = Where & " OR a." & Prüfspalte2 & " = '" & SqlValue(Artikelkennnung) & "' OR a.Matchcode = '" & SqlValue(Artikelkennnung) & "'"
                End If
            End If
            If Not lw.CreateLagerbestand(main.lc.GetValue("SELECT SheetNr FROM FK_Artikel a WHERE a." & Where), Menge, lLagerId) Then
                main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = " & lLagerId & " AND a.SheetNr = l.lArtikelId AND (a." & Where & ")")
            End If
        End If
    End Function

    ''' <summary>
    ''' Lowers the stock by Menge inside SQL, relative to the stored value, so no read is needed
    ''' first. Stored 10 and Menge 2.5 give 7.5. Only Prüfspalte is tested, without the barcode or
    ''' Matchcode alternatives of GetLagerbestand.
    ''' </summary>
    Public Function DecreaseLagerbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand - '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Prüfspalte & " = '" & SqlValue(Artikelkennnung) & "'")
        Else
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = l.Bestand - '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = " & lLagerId & " AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlValue(Artikelkennnung) & "'")
        End If
    End Function

    ''' <summary>
    ''' Raises the stock by Menge in the same way: stored 10 plus 2.5 gives 12.5. The same
    ''' single-column filter applies.
    ''' </summary>
    Public Function IncreaseLagerbestand(Artikelkennnung As String, Menge As Double, Prüfspalte As String, Optional lLagerId As Integer = 1) As Double
        If main.lexV < 2018 Then
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel SET Menge_bestand = Menge_bestand + '" & Menge.ToString.Replace(",", ".") & "' WHERE " & Prüfspalte & " = '" & SqlValue(Artikelkennnung) & "'")
        Else
            main.lc.ExecuteNonQuery("UPDATE FK_Artikel a, FK_LagerBestand l SET l.Bestand = l.Bestand + '" & Menge.ToString.Replace(",", ".") & "' WHERE l.lLagerId = " & lLagerId & " AND a.SheetNr = l.lArtikelId AND a." & Prüfspalte & " = '" & SqlValue(Artikelkennnung) & "'")
        End If
    End Function

    ''' <summary>
    ''' Uses two calls. The call with length 0 yields intLen, then a buffer of intLen - 1 spaces is
    ''' passed with intLen so the second call can write the short path into ShortPath. Any exception
    ''' is swallowed, and the function then ends without a Return, giving Nothing.
    ''' </summary>
    Public Function GetShortPathname(ByVal LongPathName As String) As String
        Dim ShortPath As String = ""
        Try
            Dim intLen As Integer
            intLen = PInvokeGetShortPathName(LongPathName, ShortPath, 0)
            ShortPath = Space(intLen - 1)
            PInvokeGetShortPathName(LongPathName, ShortPath, intLen)
            Return ShortPath
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Must run after frmLogin has set LoginSuccess. The user-switch menu is shown only when
    ''' switching makes sense. After a failed login the application exits. After a successful one,
    ''' each missing folder in the profile is replaced by an application-data folder, which is not
    ''' created here.
    ''' </summary>
    Public Sub CheckProfilverzeichnisse()
        If main.selectedProfile.Account IsNot Nothing Then
            ' Switching user is offered when there is more than one account, or a single account
            ' that is not the built-in ZalleNor user and has a password.
            If main.selectedProfile.Account.Count > 1 Or
               (main.selectedProfile.Account.Count = 1 And main.selectedProfile.Account(0).user <> "ZalleNor" And main.selectedProfile.Account(0).pass <> "") Then
                BenutzerWechselnToolStripMenuItem.Visible = True
            Else
                BenutzerWechselnToolStripMenuItem.Visible = False
            End If
        Else
            BenutzerWechselnToolStripMenuItem.Visible = False
        End If
        If frmLogin.LoginSuccess Then
            If Not Directory.Exists(main.selectedProfile.Logverzeichnis) Then
                main.selectedProfile.Logverzeichnis = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Log"
            End If
            If Not Directory.Exists(main.selectedProfile.AuftragsExPDFDir) Then
                main.selectedProfile.AuftragsExPDFDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor"
            End If
            If Not Directory.Exists(main.selectedProfile.AuftragsExPDFDirRG) Then
                main.selectedProfile.AuftragsExPDFDirRG = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor"
            End If
            ' Runs net use with the profile's computer name, password and user in a hidden window.
            ' Wait True blocks until the command ends, so the share is available before any later
            ' path check.
            If main.selectedProfile.ComputerNetzlaufwerk Then Shell("net use \\" & main.selectedProfile.ComputerName & " " & main.selectedProfile.ComputerPass & " /user:" & main.selectedProfile.ComputerUser & "", AppWinStyle.Hide, True)
        Else
            Application.Exit()
        End If
    End Sub

    ''' <summary>
    ''' Cuts a string to at most maxlenght characters, so "abcdef" with 3 gives "abc". Shorter
    ''' strings come back whole. A negative length makes Substring throw.
    ''' </summary>
    Public Shared Function Trimstring(ByVal str As String, ByVal maxlenght As Integer) As String
        Return str.Substring(0, Math.Min(str.Length, maxlenght))
    End Function

    ''' <summary>
    ''' FixRow changes each row in place, so the loop only needs the call. The assignment to the
    ''' loop variable has no effect, and the same table instance is returned. Nothing comes back as
    ''' Nothing.
    ''' </summary>
    Public Shared Function FixTable(dt As DataTable) As DataTable
        If dt IsNot Nothing Then
            For Each row As DataRow In dt.Rows
                row = FixRow(row)
            Next
        End If
        Return dt
    End Function

    ''' <summary>
    ''' DBNull is replaced in place: 1970-01-01 for dates, 0 for numeric types, False for
    ''' Boolean, Guid.Empty for Guid, and "" for everything else. This is why the IsNullOrEmpty
    ''' checks can read the fields directly.
    ''' </summary>
    Public Shared Function FixRow(row As DataRow) As DataRow
        For i = 0 To row.ItemArray.Count - 1
            If IsDBNull(row.Item(i)) Then
                ' Type names are compared after removing "System.", so System.Int32 is matched as
                ' "Int32".
                Select Case row.Table.Columns(i).DataType.ToString.Replace("System.", "")
                    Case "DateTime" : row.Item(i) = (New DateTime(1970, 1, 1, 0, 0, 0))
                    Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte" : row.Item(i) = 0
                    Case "Boolean" : row.Item(i) = False
                    Case "Guid" : row.Item(i) = Guid.Empty
                    Case Else : row.Item(i) = ""
                End Select
            End If
        Next
        Return row
    End Function

    ''' <summary>
    ''' Shows the shipping module in Panel1 and stores "Versand" as the module for the next start.
    ''' Unlike ShowModul, it leaves main.Modus unchanged. The order-number box gets focus only when
    ''' the profile shows the order selection, the order-number search is checked and the label
    ''' button does not already have focus.
    ''' </summary>
    Private Sub VersandToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles VersandToolStripMenuItem.Click
        SplitContainer1.Panel1.Controls.Clear()
        SplitContainer1.Panel1.Controls.Add(main.send)
        main.send.Dock = DockStyle.Fill
        main.send.Show()
        If main.selectedProfile.v_SelectionAuftragsVisible AndAlso (main.send.chkVersandSucheNachAuftragsNr.Checked And Not main.send.btnEtikettenErstellen.Focused) Then main.send.Txt_VersandAuftragsNr.Focus()
        main.rw.Save("modul", "Versand", "")
    End Sub

    ''' <summary>
    ''' After the pack module is shown, focus moves to txtInput so input can start at once.
    ''' </summary>
    Private Sub PackmodulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PackmodulToolStripMenuItem.Click
        ShowModul(main.pack, "Pack", main.modustype.Zallenor)
        main.pack.txtInput.Focus()
    End Sub

    Private Sub LagermodulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LagermodulToolStripMenuItem.Click
        ShowModul(main.lager, "Lager", main.modustype.LexLager)
    End Sub

    Private Sub EtikettmodulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EtikettmodulToolStripMenuItem.Click
        ShowModul(main.label, "label", main.modustype.LexLabel)
    End Sub

    Private Sub WandelmodulToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WandelmodulToolStripMenuItem.Click
        ShowModul(main.wandeln, "Wandeln", main.modustype.LexConvert)
    End Sub

    ''' <summary>
    ''' Shows the module alone in Panel1, as for the shipping module, and saves it under "modul", the value
    ''' frmMain_Shown reads at the next start.
    ''' </summary>
    Private Sub ShowModul(modul As Form, name As String, m As main.modustype)
        ' Controls.Clear removes the previous module without disposing it, so the form instances
        ' held in main can be added again later.
        SplitContainer1.Panel1.Controls.Clear()
        SplitContainer1.Panel1.Controls.Add(modul)
        modul.Dock = DockStyle.Fill
        modul.Show()
        ' main.Modus is set before the module name is saved, so the mode and the saved module stay
        ' in step.
        main.Modus = m
        main.rw.Save("modul", name, "")
    End Sub

End Class
