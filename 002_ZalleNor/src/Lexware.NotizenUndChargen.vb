' Looks up, creates and fills batch (Charge) records and attaches notes to orders in the Lexware
' tables prefixed FK_. GetCharge finds a batch by store, article and name in FK_SerienNr and falls
' back to CreateCharge. Convert2Charge moves each store's existing stock of an article into a
' batch and then flags the article as batch-managed. Order notes are built from the inside out: a
' file row in FK_Dokument, linked through FK_KontaktDokument to a contact row in FK_Kontakt, which
' FK_AuftragNotizKontakt then links to the order. The insert helpers take one more than the GetMax
' result as the new lID and return 0 instead of throwing when the insert fails.
Imports System.Data.SqlClient
Imports System.IO
Imports Renci.SshNet
Imports RestSharp.Serialization.Json
Imports RestSharp.Serializers
Imports Sap.Data.SQLAnywhere

Partial Public Class Lexware


    ''' <summary>
    ''' Returns the lID of the batch named Charge for this article in store lLagerId, creating it
    ''' with quantity Menge when none exists; the result is 0 only if creation fails.
    ''' </summary>
    Private Function GetCharge(ArtikelID As Integer, Charge As String, Menge As Double, lLagerId As Integer) As Integer
        Dim ChargenID As Integer
        ' Apostrophes in the batch name are doubled so the name stays inside the SQL literal, e.g.
        ' A'1 becomes A''1.
        If lc.CheckExistance("SELECT lID FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & Replace(Charge, "'", "''") & "'") Then
            ' If several rows share store, article and name, sorting by dftMengeFrei descending
            ' puts the one with the most free quantity first.
            ChargenID = lc.GetValue("SELECT lID FROM FK_SerienNr WHERE lLagerId = '" & lLagerId & "' AND lArtikelID = '" & ArtikelID & "' AND szSerienNr = '" & Replace(Charge, "'", "''") & "' ORDER BY dftMengeFrei DESC")
        Else
            'Charge anlegen
            ChargenID = CreateCharge(ArtikelID, Charge, Menge, lLagerId)

        End If
        Return ChargenID

    End Function

    ''' <summary>
    ''' Works through every FK_LagerBestand row of the article, one per store, and handles each
    ''' according to its Bestand before setting the article flag.
    ''' </summary>
    Public Function Convert2Charge(ArtikelNr As String, Chargenname As String) As Boolean
        ' The article number is resolved to its SheetNr inside the subquery, so an unknown
        ' ArtikelNr yields no rows and only the final UPDATE runs.
        For Each row As DataRow In lc.GetTable("SELECT * FROM FK_LagerBestand WHERE lArtikelId = (SELECT SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "')").Rows


            ' With no batch name, each store's stock is zeroed and the journal records the old
            ' Bestand; the rest of the loop body is skipped for that store.
            If String.IsNullOrEmpty(Chargenname) Then
                'Lagerbestand löschen
                SetLagerbestand(ArtikelNr, 0, "ArtikelNr", row("lLagerId"))
                LagerJournalEintrag(ArtikelNr, 0, selectedProfile.ArtikelzuChargeChargenbezeichnung, "konvertiert zu Chargenartikel, Altbestand " & row("Bestand") & " auf 0 gesetzt", row("lLagerId"))
                Continue For

            End If

            ' Positive stock is booked into a batch named by the profile's
            ' ArtikelzuChargeChargenbezeichnung and journaled with the same quantity, e.g. Bestand
            ' 12 becomes a 12-unit batch entry.
            If row("Bestand") > 0 Then
                Chargenzubuchungmanuell(row("lArtikelId"), selectedProfile.ArtikelzuChargeChargenbezeichnung, "", row("Bestand"), "", False, row("lLagerId"))
                LagerJournalEintrag(ArtikelNr, row("Bestand"), selectedProfile.ArtikelzuChargeChargenbezeichnung, "konvertiert zu Chargenartikel", row("lLagerId"))
            End If
            ' Negative stock cannot be carried into a batch, so it is set to 0 instead; stock of
            ' exactly 0 is left untouched by both branches.
            If row("Bestand") < 0 Then
                SetLagerbestand(ArtikelNr, 0, "ArtikelNr", row("lLagerId"))
                LagerJournalEintrag(ArtikelNr, 0, selectedProfile.ArtikelzuChargeChargenbezeichnung, "konvertiert zu Chargenartikel, Negativwert auf 0 gesetzt", row("lLagerId"))
            End If

        Next
        ' The article is marked batch-managed after all stores are handled, in every case,
        ' including an empty Chargenname.
        lc.ExecuteNonQuery("UPDATE FK_Artikel SET fSerienChargenNr = 1 WHERE ArtikelNr = '" & Replace(ArtikelNr, "'", "''") & "'")
    End Function

    ''' <summary>
    ''' Adds a note to the order found by type and number and returns the new FK_AuftragNotizKontakt
    ''' lID, or 0 when notes are disabled or the link insert fails.
    ''' </summary>
    Public Function AuftragNotizKontakt(typ As Type, AuftragsNr As String, File As String) As Integer


        ' Exit Function here returns the Integer default 0, so callers cannot tell "disabled"
        ' apart from "failed".
        If selectedProfile.v_NoNotiz Then Exit Function

        Dim SC As New LexCommandBuilder

        Dim ID As Integer = lc.GetMax("FK_AuftragNotizKontakt", "lID") + 1
        SC.AddParameter("lID", ID, SADbType.Integer)
        ' The order is matched by both AuftragsKennung and AuftragsNr, because order numbers alone
        ' are only unique within one order type.
        SC.AddParameter("lAuftragID", lc.GetValue("SELECT SheetNr FROM FK_Auftrag WHERE AuftragsKennung = " & typ & " AND AuftragsNr = '" & Replace(AuftragsNr, "'", "''") & "'"), SADbType.Integer)
        ' AddNotizFile runs while the parameters are being built, so the FK_Kontakt row (and any
        ' document) is written before the link row; the note text is the type followed by the
        ' order number.
        SC.AddParameter("lKontaktID", AddNotizFile(File, typ.ToString & " " & AuftragsNr), SADbType.Integer)
        Dim Command As SACommand = SC.InsertCommand("FK_AuftragNotizKontakt")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            ' A failed link insert leaves the contact and document rows already written by
            ' AddNotizFile in place.
            ID = 0
        End Try

        Return ID

    End Function
    ''' <summary>
    ''' Same as the overload above, but the caller supplies the order's SheetNr directly and the
    ''' note text is taken from Text.
    ''' </summary>
    Public Function AuftragNotizKontakt(Auftrag_SheetNr As Integer, File As String, Paketscheinnummer As String, Text As String) As Integer

        If selectedProfile.v_NoNotiz Then Exit Function

        Dim SC As New LexCommandBuilder

        Dim ID As Integer = lc.GetMax("FK_AuftragNotizKontakt", "lID") + 1
        SC.AddParameter("lID", ID, SADbType.Integer)
        SC.AddParameter("lAuftragID", Auftrag_SheetNr, SADbType.Integer)
        SC.AddParameter("lKontaktID", AddNotizFile(File, Paketscheinnummer, Text), SADbType.Integer)
        Dim Command As SACommand = SC.InsertCommand("FK_AuftragNotizKontakt")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            ID = 0
        End Try

        Return ID

    End Function
    ''' <summary>
    ''' Stores the file as an FK_Dokument row through AddFile, then links that document to contact
    ''' kontaktid; returns the link lID or 0.
    ''' </summary>
    Private Function KontaktDokument(file As String, kontaktid As Integer) As Integer

        Dim SC As New LexCommandBuilder

        Dim ID As Integer = lc.GetMax("FK_KontaktDokument", "lID") + 1
        SC.AddParameter("lID", ID, SADbType.Integer)
        ' AddFile is evaluated first, so the document row exists before the link referencing it is
        ' inserted.
        SC.AddParameter("lDokumentID", AddFile(file), SADbType.Integer)
        SC.AddParameter("lKontaktID", kontaktid, SADbType.Integer)

        Dim Command As SACommand = SC.InsertCommand("FK_KontaktDokument")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            ID = 0
        End Try

        Return ID
    End Function

    ''' <summary>
    ''' Behaves exactly like the two-argument overload; Paketscheinnummer does not reach the
    ''' database here.
    ''' </summary>
    Private Function KontaktDokument(file As String, Paketscheinnummer As String, kontaktid As Integer) As Integer


        Dim SC As New LexCommandBuilder

        Dim ID As Integer = lc.GetMax("FK_KontaktDokument", "lID") + 1
        SC.AddParameter("lID", ID, SADbType.Integer)
        SC.AddParameter("lDokumentID", AddFile(file), SADbType.Integer)
        SC.AddParameter("lKontaktID", kontaktid, SADbType.Integer)

        Dim Command As SACommand = SC.InsertCommand("FK_KontaktDokument")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            ID = 0
        End Try

        Return ID
    End Function
    ''' <summary>
    ''' Inserts the file path as a new FK_Dokument row with creation and update stamps for the
    ''' profile user, returning its lID or 0 on failure.
    ''' </summary>
    Private Function AddFile(file As String) As Integer


        Dim Sc As New LexCommandBuilder
        Dim iD As Integer = lc.GetMax("FK_Dokument", "lID") + 1
        Sc.AddParameter("lID", iD, SADbType.Integer)
        Sc.AddParameter("szDokumentDateiPfad", file, SADbType.VarChar)
        ' All three timestamps are passed as text with millisecond precision in year-month-day
        ' order, which the DateTime parameter accepts.
        Sc.AddParameter("tsLastUpdate", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_created", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_created_user", selectedProfile.user, SADbType.VarChar)
        Sc.AddParameter("System_updated", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_updated_user", selectedProfile.user, SADbType.VarChar)

        Dim Command As SACommand = Sc.InsertCommand("FK_Dokument")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            iD = 0
        End Try

        Return iD
    End Function

    ''' <summary>
    ''' Creates the FK_Kontakt note row with the given text and, when File exists on disk, attaches
    ''' it as a document; returns the contact lID or 0.
    ''' </summary>
    Private Function AddNotizFile(File As String, Text As String) As Integer

        Dim ID As Integer
        Dim Sc As New LexCommandBuilder
        ID = lc.GetMax("FK_Kontakt", "lID") + 1

        Sc.AddParameter("lID", ID, SADbType.Integer)
        Sc.AddParameter("tsKontakt", Now, SADbType.TimeStamp)
        Sc.AddParameter("lKennung", 2, SADbType.Integer)
        Sc.AddParameter("lArt", 0, SADbType.Integer)
        Sc.AddParameter("szBemerkung", Text, SADbType.VarChar)
        Sc.AddParameter("System_created", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_created_user", selectedProfile.user, SADbType.VarChar)
        Sc.AddParameter("System_updated", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_updated_user", selectedProfile.user, SADbType.VarChar)
        Dim Command As SACommand = Sc.InsertCommand("FK_Kontakt")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            ID = 0
            ' Leaving here skips the document step, so no FK_Dokument row is written for a note
            ' that could not be stored.
            Exit Function
        End Try

        ' A path that does not exist, or an empty one, leaves the note without a document, and
        ' KontaktDokument's result is not checked.
        If IO.File.Exists(File) Then
            KontaktDokument(File, ID)
        End If


        Return ID

    End Function
    ''' <summary>
    ''' Same as the two-argument overload, passing Paketscheinnummer on to KontaktDokument.
    ''' </summary>
    Private Function AddNotizFile(File As String, Paketscheinnummer As String, Text As String) As Integer

        Dim ID As Integer
        Dim Sc As New LexCommandBuilder
        ID = lc.GetMax("FK_Kontakt", "lID") + 1

        Sc.AddParameter("lID", ID, SADbType.Integer)
        Sc.AddParameter("tsKontakt", Now, SADbType.TimeStamp)
        Sc.AddParameter("lKennung", 2, SADbType.Integer)
        Sc.AddParameter("lArt", 0, SADbType.Integer)
        Sc.AddParameter("szBemerkung", Text, SADbType.VarChar)
        Sc.AddParameter("System_created", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_created_user", selectedProfile.user, SADbType.VarChar)
        Sc.AddParameter("System_updated", Now.ToString("yyyy-MM-dd HH:mm:ss.fff"), SADbType.DateTime)
        Sc.AddParameter("System_updated_user", selectedProfile.user, SADbType.VarChar)
        Dim Command As SACommand = Sc.InsertCommand("FK_Kontakt")
        Try
            lc.ExecuteNonQuery(Command)

        Catch ex As Exception
            ID = 0
            Exit Function
        End Try

        If IO.File.Exists(File) Then
            KontaktDokument(File, Paketscheinnummer, ID)
        End If


        Return ID

    End Function
    ''' <summary>
    ''' Inserts a new FK_SerienNr batch row for the article with total quantity Menge and reports
    ''' the outcome through the Message event; returns the new lID or 0.
    ''' </summary>
    Private Function CreateCharge(ArtikelID As Integer, Charge As String, Menge As Double, Optional lLagerId As Integer = 1) As Integer
        Dim iD As Integer
        Dim SC As New LexCommandBuilder
        Dim Command As SACommand

        Dim fCharge As Integer = 1
        ' An article that already has batch rows reuses their fChargenNr value, so all of its rows
        ' stay of the same kind without asking.
        If lc.CheckExistance("SELECT fChargenNr FROM FK_SerienNr WHERE lArtikelID = '" & ArtikelID & "'") Then

            fCharge = lc.GetValue("SELECT fChargenNr FROM FK_SerienNr WHERE lArtikelID = '" & ArtikelID & "'")
        Else
            ' Only a first entry with quantity exactly 1 is ambiguous: the user's Yes stores 0, No
            ' stores 1; any other quantity, e.g. 5, keeps the default 1 silently.
            If Menge = 1 Then
                If MessageBox.Show("ist Artikel " & lc.GetValue("SELECT ArtikelNr FROM FK_Artikel WHERE SheetNr = '" & ArtikelID & "'") & " ein Seriennummerartikel?", "Entscheidung nötig", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    fCharge = 0
                Else
                    fCharge = 1
                End If
            End If
        End If
        iD = lc.GetMax("FK_SerienNr", "lID") + 1
        SC.AddParameter("lID", iD, SADbType.Integer)
        SC.AddParameter("lArtikelID", ArtikelID, SADbType.Integer)
        SC.AddParameter("szSerienNr", Charge, SADbType.VarChar)
        SC.AddParameter("fChargenNr", fCharge, SADbType.Integer)
        ' The store column is written only when lexV is at least 2018; otherwise lLagerId is
        ' ignored.
        If lexV >= 2018 Then
            SC.AddParameter("lLagerId", lLagerId, SADbType.Integer)
        End If
        SC.AddParameter("dftMengeGesamt", Menge, SADbType.Double)
        ' Free quantity starts at 0, and GetCharge's sort by dftMengeFrei depends on this column.
        SC.AddParameter("dftMengeFrei", 0, SADbType.Double)

        Command = SC.InsertCommand("FK_SerienNr")
        Try
            lc.ExecuteNonQuery(Command)
            RaiseEvent Message("Charge '" & Charge & "' wurde erstellt", "", frmMain.LogIcons.Success)
        Catch ex As Exception
            RaiseEvent Message("Chargenerstellung Fehler " & ex.Message, "", frmMain.LogIcons.Error)
            iD = 0
        End Try

        Return iD
    End Function
    ''' <summary>
    ''' Copies a FK_PosSum row under a new order number and type, replacing the audit columns with
    ''' the current time and profile user; returns True only if the insert succeeds.
    ''' </summary>
    Private Function DuplicatePosSum(row As DataRow, AuftragsNr As String, Kennung As Type) As Boolean
        Dim SC As New LexCommandBuilder
        DuplicatePosSum = False
        ' A Nothing row skips everything and returns False.
        If row Is Nothing = False Then
            For i = 0 To row.ItemArray.Count - 1


                Select Case row.Table.Columns(i).ColumnName

                    Case "AuftragsNr"
                        SC.AddParameter(row.Table.Columns(i).ColumnName, AuftragsNr, SADbType.VarChar)
                    Case "AuftragsKennung"
                        SC.AddParameter(row.Table.Columns(i).ColumnName, Kennung, SADbType.Integer)
                    Case "System_created", "System_updated"
                        SC.AddParameter(row.Table.Columns(i).ColumnName, Now, SADbType.TimeStamp)
                    Case "System_created_user", "System_updated_user"
                        SC.AddParameter(row.Table.Columns(i).ColumnName, selectedProfile.user, SADbType.VarChar)
                    Case "lKalkAuftragPosID"
                        If String.IsNullOrEmpty(row.Table.Columns(i).ColumnName) Then Continue For
                        SC.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)

                    Case Else
                        ' Columns starting with "l" are copied only when their value is greater
                        ' than 0, so zero keys are left out of the insert.
                        If row.Table.Columns(i).ColumnName.StartsWith("l") Then
                            If row.Item(i) > 0 Then
                                SC.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            End If
                        Else
                            ' Other columns are typed by their .NET data type name without the
                            ' namespace, e.g. System.Int32 becomes Int32 and is sent as Double.
                            Select Case row.Table.Columns(i).DataType.ToString.Replace("System.", "")
                                Case "DateTime"
                                    SC.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.TimeStamp)
                                Case "UInt16", "Int16", "UInt32", "Int32", "UInt64", "Int64", "Single", "Double", "Decimal", "Byte" ' Sbyte nicht, da bit
                                    SC.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.Double)
                                Case Else
                                    SC.AddParameter(row.Table.Columns(i).ColumnName, row.Item(i), SADbType.VarChar)
                            End Select
                        End If
                End Select
            Next
            Dim Command As SACommand = SC.InsertCommand("FK_PosSum")

            Try

                lc.ExecuteNonQuery(Command)
                Return True
            Catch ex As Exception
                ' Insert errors are not thrown; they are reported through the Message event and
                ' turn into a False result.
                RaiseEvent Message(ex.Message, "", frmMain.LogIcons.Error)
                Return False
            End Try
        End If
        Return DuplicatePosSum
    End Function

End Class
