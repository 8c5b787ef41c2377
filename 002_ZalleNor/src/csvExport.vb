' Writes semicolon-separated export files into the selected profile's label directory and, when an
' FTP access string is set, uploads them: "fulfil" lines for one order's rows, or "send" lines for
' orders ticked in a grid. Both export methods run the same sequence: create the directory, open
' the file through Openfile (which sets the shared stream field), write the common header and one
' line per exported row. They then close the file, delete it if no line was written, and upload
' it. Each exported order gets "fulfil" or "send" plus today's date prepended to its
' szUserdefined4 column, unless that word is already there. Results and errors are reported
' through the Message event rather than thrown.
Imports System.IO
Imports System.Threading.Thread

Public Class csvExport
    Event Message(ByVal text As String, ByVal icon As frmMain.LogIcons)
    Event ProgressBar(ByVal max As Integer, ByVal inc As Integer)
    ''' <summary>
    ''' Assigned by Openfile and written by both export methods; each export replaces it, so
    ''' Openfile must have returned True before any WriteLine.
    ''' </summary>
    Private stream As StreamWriter

    ''' <summary>
    ''' Prepares a value for use inside a single-quoted SQL literal: Nothing and DBNull become an
    ''' empty string, and each apostrophe is doubled, so O'Neil becomes O''Neil.
    ''' </summary>
    Private Function SqlText(value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return value.ToString().Replace("'", "''")
    End Function

    ''' <summary>
    ''' Creates the file, overwriting any existing one because append is False, as UTF-8, and keeps
    ''' the writer in stream. On failure it raises an error message and returns False instead of
    ''' throwing.
    ''' </summary>
    Function Openfile(file As String) As Boolean
        Try
            stream = New StreamWriter(file, False, System.Text.Encoding.UTF8)
            RaiseEvent Message("Datei " + file + " erstellt", frmMain.LogIcons.Success)
            Return (True)
        Catch ex As Exception
            RaiseEvent Message("Fehler beim Öffnen der Datei " + file, frmMain.LogIcons.Error)
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Writes one fulfil line per row of dt and marks the order in FK_Auftrag. Returns True once at
    ''' least one line was written, even if the later FTP upload fails.
    ''' </summary>
    Function write_fulfil(AuftragsNr As String, AuftragsKennung As String, dt As DataTable) As Boolean
        Dim header As String
        Dim filename As String
        Dim verzeichnis As String
        Dim OK As Boolean = False
        header = "command;fulfilment_order_id;gtin;sku;amount;carrier;tracking_number;delivery_note_number;cancel_reason;cancel_reason_text"

        ' The name has one-second resolution, so two exports in the same second get the same path,
        ' and the second overwrites the first.
        filename = "fulfil_" + Now.ToString("yyyyMMdd_HHmmss") + ".csv"
        verzeichnis = main.selectedProfile.v_Paketmarkenverzeichnis
        ' Ensures the trailing separator, so the directory and file name can simply be
        ' concatenated below.
        If verzeichnis.EndsWith("\") = False Then verzeichnis += "\"
        Try
            IO.Directory.CreateDirectory(verzeichnis)
        Catch ex As Exception
            RaiseEvent Message("Fehler beim Erstellen des Verszeichnisses, Error 1204 " + verzeichnis, frmMain.LogIcons.Error)
            Return (False)
        End Try

        If Openfile(verzeichnis + filename) Then
            stream.WriteLine(header)

            RaiseEvent Message("Header geschrieben" + verzeichnis, frmMain.LogIcons.Success)
            If dt IsNot Nothing Then
                RaiseEvent Message("Auftrag " + AuftragsNr + " gelesen", frmMain.LogIcons.Info)

                For Each Row As DataRow In dt.Rows
                    ' A complete line has ten fields to match the header: "fulfil", then the order
                    ' id from szUserdefined5, gtin from szHauptbarcode, sku from ArtikelNr, and
                    ' six empty fields. If one of the first two columns fails, its value and
                    ' separator are both skipped, so the later values move one field left.
                    Dim ZeilenString As String = "fulfil;"
                    Try
                        ZeilenString &= Row("szUserdefined5") & ";"
                    Catch ex As Exception
                        RaiseEvent Message("Freifeld 5 Fehler", frmMain.LogIcons.Error)
                    End Try
                    Try
                        ZeilenString &= Row("szHauptbarcode") & ";"
                    Catch ex As Exception
                        RaiseEvent Message("Hauptbarcode Fehler", frmMain.LogIcons.Error)
                    End Try

                    ZeilenString &= Row("ArtikelNr") & ";"
                    ZeilenString += ";"
                    ZeilenString += ";"
                    ZeilenString += ";"
                    ZeilenString += ";"
                    ZeilenString += ";"
                    ZeilenString = If(ZeilenString, "")
                    stream.WriteLine(ZeilenString)
                    Try
                        ' The lookup runs for every row, but the prefix is added only while
                        ' szUserdefined4 lacks "fulfil", so an order is marked once; "confirm"
                        ' becomes "fulfil yyyy-MM-dd confirm". If the lookup yields Nothing,
                        ' ToString throws, only the error message is raised, and the line already
                        ' written stays in the file.
                        If main.lc.GetValue("SELECT szUserdefined4 FROM FK_Auftrag WHERE AuftragsKennung = '" + SqlText(AuftragsKennung) + "' AND AuftragsNr = '" + SqlText(AuftragsNr) + "'").ToString.Contains("fulfil") = False Then

                            main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szUserdefined4 = 'fulfil " + Now.ToString("yyyy-MM-dd") + " ' + szUserdefined4 WHERE AuftragsKennung = '" + SqlText(AuftragsKennung) + "' AND AuftragsNr = '" + SqlText(AuftragsNr) + "'")
                        End If
                    Catch ex As Exception
                        RaiseEvent Message("Markierung fulfil fehlgeschlagen", frmMain.LogIcons.Error)
                    End Try

                    ' Set only after a line is written; with no rows, or dt Nothing, it stays
                    ' False and the file is removed below.
                    OK = True
                Next
            Else
                RaiseEvent Message("Fehler beim Lesen des Auftrages " + AuftragsNr + " für Export", frmMain.LogIcons.Error)

            End If

            Try
                ' The writer is closed first so the file is no longer held open; a header-only
                ' file is then deleted and the method returns False.
                stream.Close()
                If OK = False Then
                    IO.File.Delete(verzeichnis + filename)
                    RaiseEvent Message("es wurde keine fulfil-Datei für real erstellt", frmMain.LogIcons.Error)

                    Return (False)
                End If
            Catch ex As Exception
                RaiseEvent Message(ex.Message, frmMain.LogIcons.Error)
                Return False
            End Try

            Try
                ' Uploads only when the profile has an FTP access string, under the bare file
                ' name. An upload error is logged, and the method still returns True because the
                ' local file exists.
                If String.IsNullOrEmpty(main.selectedProfile.ftpZugangExport) = False Then
                    Dim ftp As New FTP With {.connectionString = main.selectedProfile.ftpZugangExport}
                    ftp.Open()
                    ftp.Upload_Local(verzeichnis + filename, filename)
                    ftp.CloseConnection()
                    RaiseEvent Message("Datei wurde auf den Server kopiert", frmMain.LogIcons.Success)
                End If
            Catch ex As Exception
                RaiseEvent Message(ex.Message, frmMain.LogIcons.Error)
                RaiseEvent Message("Datei " + verzeichnis + "\" + filename + " konnte nicht auf den ftp geladen werden", frmMain.LogIcons.Error)

            End Try
            Return (True)
        Else
            RaiseEvent Message("Fehler beim Erstellen der Exportdatei " + filename, frmMain.LogIcons.Error)
            Return (False)
        End If

    End Function
    ''' <summary>
    ''' Builds a send file from the grid rows whose Etikett cell is True, reading each order with
    ''' AuftragsKennung 2 together with its positions, barcodes and one contact note. Returns True
    ''' when at least one line was written.
    ''' </summary>
    Function write(orders As DataGridViewRowCollection) As Boolean
        Dim header As String
        Dim filename As String
        Dim verzeichnis As String
        Dim OK As Boolean = False
        header = "command;fulfilment_order_id;gtin;sku;amount;carrier;tracking_number;delivery_note_number;cancel_reason;cancel_reason_text"

        filename = "send_" + Now.ToString("yyyyMMdd_HHmmss") + ".csv"
        verzeichnis = main.selectedProfile.v_Paketmarkenverzeichnis
        If verzeichnis.EndsWith("\") = False Then verzeichnis += "\"
        Dim dt As DataTable
        Try
            IO.Directory.CreateDirectory(verzeichnis)
        Catch ex As Exception
            RaiseEvent Message("Fehler beim Erstellen des Verszeichnisses, Error 1204 " + verzeichnis, frmMain.LogIcons.Error)
            Return (False)
        End Try

        If Openfile(verzeichnis + filename) Then
            stream.WriteLine(header)

            RaiseEvent Message("Header geschrieben" + verzeichnis, frmMain.LogIcons.Success)

            For i As Integer = 0 To orders.Count - 1
                RaiseEvent Message("Auftrag " & orders(i).Cells("AuftragsNr").Value & " wird geprüft, Wert " & orders(i).Cells("Etikett").Value, frmMain.LogIcons.Info)

                ' The cell value is compared to True after Visual Basic's late-bound conversion,
                ' so only ticked rows are queried.
                If orders(i).Cells("Etikett").Value = True Then
                    RaiseEvent Message("Auftrag " & orders(i).Cells("AuftragsNr").Value & " wird weiter geprüft", frmMain.LogIcons.Info)

                    ' One contact note per order is joined, so each position appears once: the
                    ' newest "Versand-ID" note, which carries carrier and tracking number, or else
                    ' the newest note.
                    dt = main.lc.GetTable("SELECT a.AuftragsNr, a.szUserdefined4, a.szUserdefined5, k.szBemerkung, p.ArtikelNr, p.Artikel_Menge, ar.szHauptbarcode FROM FK_Auftrag a, FK_AuftragPos p, FK_AuftragNotizKontakt n, FK_Kontakt k, FK_Artikel ar WHERE ar.ArtikelNr = p.ArtikelNr AND a.AuftragsNr = p.AuftragsNr AND a.AuftragsKennung = p.AuftragsKennung AND p.PosTyp = 0 AND n.lKontaktID = k.lID AND a.SheetNr = n.lAuftragID AND n.lKontaktID = (SELECT FIRST n2.lKontaktID FROM FK_AuftragNotizKontakt n2, FK_Kontakt k2 WHERE n2.lKontaktID = k2.lID AND n2.lAuftragID = a.SheetNr ORDER BY IF k2.szBemerkung LIKE 'Versand-ID %' THEN 0 ELSE 1 ENDIF, n2.lKontaktID DESC) AND a.AuftragsKennung = 2 AND a.AuftragsNr = '" & SqlText(orders(i).Cells("AuftragsNr").Value) & "'")

                    If dt IsNot Nothing Then
                        RaiseEvent Message("Auftrag " & orders(i).Cells("AuftragsNr").Value & " gelesen", frmMain.LogIcons.Info)

                        For Each Row2 As DataRow In dt.Rows
                            ' Only orders whose szUserdefined4 contains "confirm" are exported.
                            ' The text comes from the order row, so all positions of one order are
                            ' either written or skipped together.
                            If Row2("szUserdefined4").ToString.Contains("confirm") Then
                                ' Ten fields to match the header: "send", order id, gtin, sku, the
                                ' amount from Artikel_Menge, carrier, tracking number, AuftragsNr
                                ' as delivery note number, and two empty cancel fields.
                                Dim ZeilenString As String = "send;"
                                Try
                                    ZeilenString &= Row2("szUserdefined5") & ";"
                                Catch ex As Exception
                                    RaiseEvent Message("Freifeld 5 Fehler", frmMain.LogIcons.Error)
                                End Try
                                Try
                                    ZeilenString &= Row2("szHauptbarcode") & ";"
                                Catch ex As Exception
                                    RaiseEvent Message("Hauptbarcode Fehler", frmMain.LogIcons.Error)
                                End Try
                                ZeilenString &= Row2("ArtikelNr") & ";"
                                ZeilenString &= Row2("Artikel_Menge") & ";"
                                Try
                                    ' The note is split on single spaces, with word 1 taken as
                                    ' carrier. For "Versand-ID CARRIER 12345" the array has three
                                    ' entries, giving CARRIER here and 12345 in the next field. A
                                    ' note with two words or fewer leaves both fields empty.
                                    Dim Sub0 As String() = Split(Row2("szBemerkung").ToString(), " ")
                                    If Sub0.Count > 2 Then
                                        ZeilenString += Sub0(1) & ";"

                                    Else
                                        ZeilenString += ";"
                                    End If

                                Catch ex As Exception
                                    RaiseEvent Message("Bemerkung Kontaktnotiz Fehler", frmMain.LogIcons.Error)
                                End Try
                                Try
                                    ' The same split and the same count check, so carrier and
                                    ' tracking number are either both filled or both empty.
                                    Dim Sub0 As String() = Split(Row2("szBemerkung").ToString(), " ")
                                    If Sub0.Count > 2 Then
                                        ZeilenString += Sub0(2) & ";"

                                    Else
                                        ZeilenString += ";"
                                    End If

                                Catch ex As Exception
                                    RaiseEvent Message("Bemerkung Kontaktnotiz Fehler", frmMain.LogIcons.Error)
                                End Try
                                ZeilenString &= Row2("AuftragsNr") & ";"
                                ZeilenString += ";"
                                ZeilenString = If(ZeilenString, "")
                                stream.WriteLine(ZeilenString)
                                Try
                                    ' Same once-only marking as in write_fulfil, here with "send"
                                    ' and the fixed AuftragsKennung 2 used by the query above.
                                    If main.lc.GetValue("SELECT szUserdefined4 FROM FK_Auftrag WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlText(orders(i).Cells("AuftragsNr").Value) & "'").ToString.Contains("send") = False Then

                                        main.lc.ExecuteNonQuery("UPDATE FK_Auftrag SET szUserdefined4 = 'send " + Now.ToString("yyyy-MM-dd") + " ' + szUserdefined4 WHERE AuftragsKennung = 2 AND AuftragsNr = '" & SqlText(orders(i).Cells("AuftragsNr").Value) & "'")

                                    End If
                                Catch ex As Exception
                                    RaiseEvent Message("Markierung send fehlgeschlagen", frmMain.LogIcons.Error)
                                End Try
                                OK = True

                            Else
                                RaiseEvent Message("Auftrag " & orders(i).Cells("AuftragsNr").Value & " nicht für Export markiert", frmMain.LogIcons.Info)
                            End If

                        Next
                    Else
                        ' Only a Nothing result from the query reaches this branch; an order with
                        ' no matching rows writes nothing and raises no message.
                        RaiseEvent Message("Beleg " & orders(i).Cells("AuftragsNr").Value & " Fehler beim Ermitteln der Paketnummer", frmMain.LogIcons.Error)
                    End If
                End If
            Next

            Try
                stream.Close()
                ' As in write_fulfil, a file without any send line is closed, deleted and
                ' reported, and False is returned.
                If OK = False Then
                    IO.File.Delete(verzeichnis + filename)
                    RaiseEvent Message("es wurde keine send-Datei für real erstellt", frmMain.LogIcons.Info)

                    Return (False)
                End If
            Catch ex As Exception
                RaiseEvent Message(ex.Message, frmMain.LogIcons.Error)
                Return False
            End Try

            Try
                ' Same optional upload as in write_fulfil; failures are logged, and True is still
                ' returned.
                If String.IsNullOrEmpty(main.selectedProfile.ftpZugangExport) = False Then
                    Dim ftp As New FTP With {.connectionString = main.selectedProfile.ftpZugangExport}
                    ftp.Open()
                    ftp.Upload_Local(verzeichnis + filename, filename)
                    ftp.CloseConnection()
                    RaiseEvent Message("Datei wurde auf den Server kopiert", frmMain.LogIcons.Success)
                End If
            Catch ex As Exception
                RaiseEvent Message(ex.Message, frmMain.LogIcons.Error)
                RaiseEvent Message("Datei " + verzeichnis + "\" + filename + " konnte nicht auf den ftp geladen werden", frmMain.LogIcons.Error)

            End Try
            Return (True)
        Else
            RaiseEvent Message("Fehler beim Erstellen der Exportdatei " + filename, frmMain.LogIcons.Error)
            Return (False)
        End If
    End Function
End Class
