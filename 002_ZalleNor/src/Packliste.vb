' Builds a packing list for one order or several orders of one order type and writes it as an XML
' file into a given directory. The constructors store the order numbers as a quoted,
' comma-separated SQL list. Chargenliste uses that list, the profile flags and the sort properties
' to build a query once, then caches the result. GetPacklisteXMLFile walks that cached table one
' position at a time, filling each entry with prices, weights, quantities, stock from GetBestand
' and GetMengeVerfügbar, and batch text from GetChargeneintrag, then serializes the result. The
' sort properties and ChargentrennString only take effect if they are set before Chargenliste is
' first read.
Imports System.IO

Public Class Packliste
    ''' <summary>
    ''' Holds the order numbers already quoted and joined by commas, as the constructors build them,
    ''' so it can be pasted straight into "IN (...)".
    ''' </summary>
    Private _AuftragsNr As String = String.Empty
    ''' <summary>
    ''' Kept as Integer, but exposed through the String property AuftragsKennung, so every read and
    ''' write goes through an implicit conversion.
    ''' </summary>
    Private _AuftragsKennung As Integer = 1
    ''' <summary>
    ''' Separator between the parts of a batch number; it is only used to build the Teil2 and Teil3
    ''' sort expressions in Chargenliste.
    ''' </summary>
    Private _ChargentrennString As String = " | "
    ''' <summary>
    ''' Chooses which part of s.szSerienNr orders the batch rows, unless both Lagerort profile flags
    ''' force sorting by Lagerort.
    ''' </summary>
    Public Property PacklistensortierungÜberTeilstring As SortierungVonChargenteil = SortierungVonChargenteil.Teil1
    Public Property Packlistensortierrichtung As Sortierrichtung = Sortierrichtung.aufwärts
    Public Property PacklistensortierungAnzahl As Integer = 4

    ''' <summary>
    ''' Teil1 sorts by the whole batch number, Teil2 by the text after the first separator, and
    ''' Teil3 by the text after the second separator.
    ''' </summary>
    Public Enum SortierungVonChargenteil
        Teil1 = 0
        Teil2 = 1
        Teil3 = 2
    End Enum
    Public Enum Sortierrichtung
        aufwärts = 0
        abwärts = 1
    End Enum
    ''' <summary>
    ''' Read only while Chargenliste builds its query for the first time, so later changes do not
    ''' affect the cached table.
    ''' </summary>
    Public Property ChargentrennString As String
        Set(value As String)
            _ChargentrennString = value
        End Set
        Get
            Return _ChargentrennString
        End Get
    End Property
    ''' <summary>
    ''' Returns the quoted list, not the raw number. For example, New({"100","101"}, 1) makes this
    ''' "'100','101'", and that text then appears in the Bezug text and in the multi-order file
    ''' name. The setter stores its value unchanged, so callers must supply the quoted form.
    ''' </summary>
    Public Property AuftragsNr As String
        Get
            Return _AuftragsNr
        End Get
        Set(ByVal value As String)
            _AuftragsNr = value
        End Set
    End Property
    ''' <summary>
    ''' A String view of the Integer field. Get converts the number to text, and Set converts the
    ''' text back to Integer, so a value that is not numeric fails at conversion.
    ''' </summary>
    Public Property AuftragsKennung As String
        Get
            Return _AuftragsKennung
        End Get
        Set(ByVal value As String)
            _AuftragsKennung = value
        End Set
    End Property

    ''' <summary>
    ''' Collects the distinct short names of the goods groups used by the positions of all listed
    ''' orders. It returns an empty list when no row matches. Here the order type is compared as a
    ''' quoted literal.
    ''' </summary>
    Public ReadOnly Property GetWarengruppenkurzbezeichnungen As List(Of String)
        Get
            Dim ReturnValue As List(Of String)
            Dim tbl As DataTable
            tbl = lc.GetTable("SELECT DISTINCT(w.Bezeichnung_kurz) FROM FK_AuftragPos p, FK_Warengruppe w WHERE p.WarengrpNr = w.WarengrpNr AND p.AuftragsNr IN (" & AuftragsNr & ") AND AuftragsKennung = '" & AuftragsKennung & "'")
            ReturnValue = New List(Of String)
            For Each row As DataRow In tbl.Rows
                ReturnValue.Add(row.Item("Bezeichnung_kurz"))
            Next
            Return ReturnValue
        End Get
    End Property

    Private _Lager As String = "1"
    Private Property LagerListe As String
        Get
            Return _Lager
        End Get
        Set(value As String)
            _Lager = value
        End Set
    End Property
    ''' <summary>
    ''' Cache for Chargenliste. It stays Nothing until the first read. GetPacklisteXMLFile removes
    ''' rows from this same table.
    ''' </summary>
    Private _Chargenliste As DataTable = Nothing
    ''' <summary>
    ''' Yields one row per order position of type 0, joined with its order header. Each batch that
    ''' still has a free quantity greater than 0 adds a row, so a position with three such batches
    ''' gives three rows. A position with no batch still appears once, thanks to the LEFT JOIN, with
    ''' empty s columns. Restmenge is ordered minus delivered, for example 10 - 4 = 6. The Packliste
    ''' column reads "batch = free quantity" or is empty.
    ''' </summary>
    Private ReadOnly Property Chargenliste As DataTable
        Get
            If _Chargenliste Is Nothing Then
                'Packliste enthält nur Teile, die nicht reserviert sind.
                Dim Chargensortierung As String
                Dim Abfragestring As String
                ' With this flag, only batches in the position's own warehouse are joined, and a
                ' position without a warehouse counts as warehouse 1.
                If selectedProfile.PacklisteLagerberücksichtigen Then
                    Abfragestring = "SELECT p.*, " &
                           "(p.Artikel_Menge - p.Saldo_Menge_geliefert) AS Restmenge, " &
                           "s.szSerienNr, " &
                           "s.dftMengeFrei, " &
                           "ifnull(s.szSerienNr,'',string(s.szSerienNr,' = ',s.dftMengeFrei)) AS Packliste, " &
                           "(SELECT Name FROM FK_Lager WHERE lId = isnull(s.lLagerId,p.lLagerId)) AS Lager, " &
                           "(SELECT o.Lagerort FROM FK_ArtikelBestandOptionen o WHERE o.lLagerId = IF p.lLagerId IS NULL THEN 1 ELSE p.lLagerId END IF AND o.lArtikelId = p.lArtikelID) AS Lagerort, " &
                           "s.lLagerId, " &
                           "a.* " &
                           "FROM FK_Auftrag a, FK_AuftragPos p LEFT JOIN FK_SerienNr s ON p.lArtikelID = s.lArtikelID AND s.dftMengeFrei > 0 AND s.lLagerId = IF p.lLagerId IS NULL THEN 1 ELSE p.lLagerId END IF " &
                           "WHERE p.PosTyp = 0 AND a.AuftragsKennung = p.AuftragsKennung AND a.AuftragsNr = p.AuftragsNr AND p.AuftragsKennung = " & AuftragsKennung & " AND p.AuftragsNr IN (" & AuftragsNr & ")"
                Else
                    ' Same columns as above, but batches from every warehouse are joined, so one
                    ' article can list batches from several warehouses.
                    Abfragestring = "SELECT p.*, " &
                            "(p.Artikel_Menge - p.Saldo_Menge_geliefert) AS Restmenge, " &
                            "s.szSerienNr, " &
                           "s.dftMengeFrei, " &
                           "ifnull(s.szSerienNr,'',string(s.szSerienNr,' = ',s.dftMengeFrei)) AS Packliste, " &
                           "(SELECT Name FROM FK_Lager WHERE lId = isnull(s.lLagerId,p.lLagerId)) AS Lager, " &
                           "(SELECT o.Lagerort FROM FK_ArtikelBestandOptionen o WHERE o.lLagerId = IF p.lLagerId IS NULL THEN 1 ELSE p.lLagerId END IF AND o.lArtikelId = p.lArtikelID) AS Lagerort, " &
                           "s.lLagerId, " &
                           "a.* " &
                           "FROM FK_Auftrag a, FK_AuftragPos p LEFT JOIN FK_SerienNr s ON p.lArtikelID = s.lArtikelID AND s.dftMengeFrei > 0 " &
                           "WHERE p.PosTyp = 0 AND a.AuftragsKennung = p.AuftragsKennung AND a.AuftragsNr = p.AuftragsNr AND p.AuftragsKennung = " & AuftragsKennung & " AND p.AuftragsNr IN (" & AuftragsNr & ")"
                End If

                ' When the profile asks for it, positions are ordered by LfdNr first. The trailing
                ' comma lets the batch sort key follow.
                If selectedProfile.PacklistenachLfDnr Then
                    Chargensortierung = " ORDER BY p.LfdNr, "
                Else
                    Chargensortierung = " ORDER BY "
                End If

                ' When both Lagerort flags are set, rows are ordered by the computed Lagerort
                ' column and the batch-part choice is ignored.
                If selectedProfile.mitCharge_im_Lagerort AndAlso selectedProfile.mitCharge_in_Lagerort Then
                    Abfragestring = Abfragestring & Chargensortierung & "Lagerort"
                Else
                    Select Case PacklistensortierungÜberTeilstring
                        Case SortierungVonChargenteil.Teil1
                            Abfragestring = Abfragestring & Chargensortierung & "s.szSerienNr"
                        Case SortierungVonChargenteil.Teil2
                            ' Sorts by the text after the first separator, using 1-based SQL
                            ' positions. For "A | B | C" with " | ", CHARINDEX gives 2, plus a
                            ' length of 3 gives 5, so the key is "B | C". Batch numbers without a
                            ' separator get '' and sort together.
                            Abfragestring = Abfragestring & Chargensortierung & "IF CHARINDEX('" & ChargentrennString &
                                "',s.szSerienNr) > 0 THEN SUBSTRING(s.szSerienNr,CHARINDEX('" & ChargentrennString &
                                "',s.szSerienNr) + LENGTH('" & ChargentrennString & "')) ELSE '' ENDIF"
                        Case SortierungVonChargenteil.Teil3
                            ' Applies the Teil2 cut a second time to the remainder, so "A | B | C"
                            ' yields "C". If there is no second separator, the key is ''.
                            Abfragestring = Abfragestring & Chargensortierung & "IF CHARINDEX('" & ChargentrennString &
                                "',SUBSTRING(s.szSerienNr,CHARINDEX('" & ChargentrennString & "',s.szSerienNr) + LENGTH('" & ChargentrennString & "'))) > 0 " &
                                "THEN SUBSTRING(SUBSTRING(s.szSerienNr,CHARINDEX('" & ChargentrennString &
                                "',s.szSerienNr) + LENGTH('" & ChargentrennString & "')),CHARINDEX('" & ChargentrennString &
                                "',SUBSTRING(s.szSerienNr,CHARINDEX('" & ChargentrennString &
                                "',s.szSerienNr) + LENGTH('" & ChargentrennString & "'))) + LENGTH('" & ChargentrennString & "')) ELSE '' ENDIF"
                        ' Only reached for enum values outside 0 to 2. It then sorts by position
                        ' order alone.
                        Case Else
                            Abfragestring = Abfragestring & " ORDER BY p.LfdNr"
                    End Select
                End If

                ' ASC or DESC attaches only to the last sort expression, so a leading p.LfdNr key
                ' keeps the database's default order.
                Select Case Packlistensortierrichtung
                    Case Sortierrichtung.aufwärts
                        Abfragestring = Abfragestring & " ASC"
                    Case Sortierrichtung.abwärts
                        Abfragestring = Abfragestring & " DESC"
                End Select
                ' The result is passed through FixTable and cached. Every later read returns this
                ' same table object, including any rows removed by GetPacklisteXMLFile.
                _Chargenliste = FixTable(lc.GetTable(Abfragestring))
            End If
            Return _Chargenliste
        End Get
    End Property

    ''' <summary>
    ''' Doubles any single quote and wraps the number in quotes. For example, O'1 becomes 'O''1'.
    ''' </summary>
    Public Sub New(ByVal AuftragsNr As String, ByVal AuftragsKennung As Integer)
        _AuftragsNr = "'" & Replace(AuftragsNr, "'", "''") & "'"
        _AuftragsKennung = AuftragsKennung
    End Sub

    ''' <summary>
    ''' Quotes each element in place, which changes the caller's array, then joins them. For
    ''' example, {"1","2"} becomes "'1','2'".
    ''' </summary>
    Public Sub New(ByVal AuftragsNr() As String, ByVal AuftragsKennung As Integer)
        For i As Integer = 0 To AuftragsNr.Count - 1
            AuftragsNr(i) = "'" & Replace(AuftragsNr(i), "'", "''") & "'"
        Next
        _AuftragsNr = String.Join(",", AuftragsNr)
        _AuftragsKennung = AuftragsKennung
    End Sub

    ''' <summary>
    ''' Returns extra text only when the profile's Specialcode contains "1037"; otherwise it returns
    ''' "". Each line of src is split on "|", and lines with fewer than 5 fields are skipped. A line
    ''' "x|y|Sn|0.5|B" with multiplikator 3 gives "B - Sn:  1.5 g". Entries are sorted by field 4,
    ''' and each one starts with a line break, so the result can be appended directly to the item
    ''' name.
    ''' </summary>
    Private Function SortEbay(src As String, multiplikator As Double) As String
        Dim Rückgabewert As String = String.Empty
        If selectedProfile.Specialcode.Contains("1037") Then 'Lötzinn, nach Zinnsorte sortieren
            Dim Liste As List(Of Tuple(Of String, String)) = New List(Of Tuple(Of String, String))
            If Not String.IsNullOrEmpty(src) Then
                Dim Positionen As String()
                Dim Arr As String()
                Positionen = Split(src, vbNewLine)
                For Each OnePosition In Positionen
                    Arr = Split(OnePosition, "|")
                    ' Val reads field 3 with a period as the decimal separator and returns 0 for
                    ' text that is not numeric. The product is rounded to 8 decimals.
                    If Arr.Count > 4 Then Liste.Add(Tuple.Create(Arr(4) & " - " & Arr(2) & ":  " & Math.Round(Val(Arr(3)) * multiplikator, 8) & " g", Arr(4)))
                Next
                Liste = Liste.OrderBy(Function(x) x.Item2).ToList
                For Each Eintrag In Liste
                    Rückgabewert = Rückgabewert & vbNewLine & Eintrag.Item1
                Next
            End If
        End If
        Return Rückgabewert
    End Function

    ''' <summary>
    ''' Builds the batch text for one position. It filters the cached Chargenliste by article and
    ''' LNr, keeps the first rows up to the profile's PacklistensortierungAnzahl, and joins one line
    ''' per row. Each line shows either the Packliste column ("batch = quantity") or only
    ''' szSerienNr, with warehouse and/or Lagerort added in parentheses. For example, the result
    ''' might read "S1 = 5 (L1, R3)". Any exception shows a message box and yields "".
    ''' </summary>
    Private Function GetChargeneintrag(ByVal ArtikelNr As String, lagerId As Integer, PosNr As Integer) As String
        Dim Rückgabewert As String
        Try
            If Chargenliste IsNot Nothing AndAlso Chargenliste.Select("ArtikelNr  = '" & Maskiert(ArtikelNr) & "'").Count > 0 Then
                ' If the article appears only under another LNr, the selection is empty and
                ' CopyToDataTable throws. The Catch then turns this into a message box and an
                ' empty result.
                Dim zusammengestellteChargenpositionen = Chargenliste.Select("ArtikelNr  = '" & Maskiert(ArtikelNr) & "' AND LNr = '" & PosNr & "'").AsEnumerable.Take(selectedProfile.PacklistensortierungAnzahl)
                Dim ChargenTable = zusammengestellteChargenpositionen.CopyToDataTable
                If selectedProfile.PacklistensortierungmitMenge Then
                    ' Whether the warehouse name and Lagerort are printed depends only on the
                    ' first selected row and on lagerId being positive. The same suffix layout
                    ' then applies to every row.
                    If selectedProfile.PacklisteLagerDruck AndAlso lagerId > 0 AndAlso Not String.IsNullOrEmpty(ChargenTable.Rows(0).Item("Lager")) Then
                        'Chargen-Lagerort, selectedProfile.PacklisteLagerortDruck = 1
                        If selectedProfile.PacklisteLagerortDruck AndAlso lagerId > 0 AndAlso Not String.IsNullOrEmpty(ChargenTable.Rows(0).Item("Lagerort")) Then
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("Packliste") & " (" & r.Item("Lager") & ", " & r.Item("Lagerort") & ")").ToList).Trim
                        Else
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("Packliste") & " (" & r.Item("Lager") & ")").ToList).Trim
                        End If
                    Else
                        'Chargen-Lagerort
                        If selectedProfile.PacklisteLagerortDruck AndAlso lagerId > 0 AndAlso Not String.IsNullOrEmpty(ChargenTable.Rows(0).Item("Lagerort")) Then
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("Packliste") & " (" & r.Item("Lagerort") & ")").ToList).Trim
                        Else
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("Packliste")).ToList).Trim
                        End If
                    End If
                Else
                    If selectedProfile.PacklisteLagerDruck AndAlso lagerId > 0 AndAlso Not String.IsNullOrEmpty(ChargenTable.Rows(0).Item("Lager")) Then
                        'Chargen-Lagerort, selectedProfile.PacklisteLagerortDruck = 1
                        If selectedProfile.PacklisteLagerortDruck AndAlso lagerId > 0 AndAlso Not String.IsNullOrEmpty(ChargenTable.Rows(0).Item("Lagerort")) Then
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("szSerienNr") & " (" & r.Item("Lager") & ", " & r.Item("Lagerort") & ")").ToList).Trim
                        Else
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("szSerienNr") & " (" & r.Item("Lager") & ")").ToList).Trim
                        End If
                    Else
                        'Chargen-Lagerort
                        If selectedProfile.PacklisteLagerortDruck AndAlso lagerId > 0 AndAlso Not String.IsNullOrEmpty(ChargenTable.Rows(0).Item("Lagerort")) Then
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("szSerienNr") & " (" & r.Item("Lagerort") & ")").ToList).Trim
                        Else
                            Rückgabewert = String.Join(vbNewLine, ChargenTable.AsEnumerable.Select(Function(r) r.Item("szSerienNr")).ToList).Trim
                        End If
                    End If
                End If
                ' When both Lagerort flags are set, the text built above is replaced by the
                ' Lagerort of the first matching row alone.
                If selectedProfile.mitCharge_im_Lagerort AndAlso selectedProfile.mitCharge_in_Lagerort Then
                    Rückgabewert = Chargenliste.Select("ArtikelNr  = '" & Maskiert(ArtikelNr) & "' AND LNr = '" & PosNr & "'").FirstOrDefault.Item("Lagerort")
                End If
            Else
                ' The article has no row in the cached table, so the position gets no batch text.
                Rückgabewert = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Rückgabewert = ""
        End Try
        Return Rückgabewert
    End Function
    ''' <summary>
    ''' Doubles single quotes so the value can sit inside a quoted SQL literal or a DataTable.Select
    ''' filter. Nothing becomes "" through Convert.ToString.
    ''' </summary>
    Private Shared Function Maskiert(ByVal value As Object) As String
        Return Replace(Convert.ToString(value), "'", "''")
    End Function
    ''' <summary>
    ''' Reads the stock of an article in one warehouse. The result is 0 when the article is not
    ''' found, is not stock-kept, or has no stock row for that warehouse.
    ''' </summary>
    Private Function GetBestand(ByVal ArtikelNr As String, ByVal LagerID As Integer) As Double
        Dim dblBestand As Double

        Dim r As DataRow = lc.GetRow("SELECT bStatus_lager, SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Maskiert(ArtikelNr) & "'")
        If r IsNot Nothing Then
            If r.Item("bStatus_lager") = 1 Then 'lagerhaltiger Artikel
                Dim n As DataRow = lc.GetRow("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & LagerID & "' AND lArtikelId = '" & r.Item("SheetNr") & "'")
                If n IsNot Nothing Then
                    dblBestand = n.Item("Bestand")
                Else
                    dblBestand = 0
                End If
            Else 'kein lagerhaltiger Artikel
                dblBestand = 0
            End If
        End If

        Return dblBestand
    End Function
    ''' <summary>
    ''' Works like GetBestand, but for articles with fReservieren = 1 it subtracts the open reserved
    ''' quantity minus the quantity already delivered. For example, stock 20, reserved 8 and
    ''' delivered 3 gives 20 - (8 - 3) = 15.
    ''' </summary>
    Private Function GetMengeVerfügbar(ByVal ArtikelNr As String, ByVal LagerID As Integer) As Double
        Dim dblReservierungen As Double
        Dim dblBestand As Double

        Dim r As DataRow = lc.GetRow("SELECT fReservieren, bStatus_lager, SheetNr FROM FK_Artikel WHERE ArtikelNr = '" & Maskiert(ArtikelNr) & "'")
        If r IsNot Nothing Then
            If r.Item("bStatus_lager") = 1 Then 'lagerhaltiger Artikel
                Dim n As DataRow = lc.GetRow("SELECT Bestand FROM FK_LagerBestand WHERE lLagerId = '" & LagerID & "' AND lArtikelId = '" & r.Item("SheetNr") & "'")
                If n IsNot Nothing Then
                    dblBestand = n.Item("Bestand")
                    If r.Item("fReservieren") = 1 Then 'Bestand wird über Reservierungen ermittelt
                        dblReservierungen = lc.GetValue("SELECT SUM(dftResMenge) - SUM(dftGeliefertMenge) FROM FK_Artikelreservierung WHERE fAbgeschlossen = 0 AND lLagerId = '" & LagerID & "' AND lArtikelID = '" & r.Item("SheetNr") & "'")
                        dblBestand = dblBestand - dblReservierungen
                    End If
                Else
                    dblBestand = 0
                End If
            Else 'kein lagerhaltiger Artikel
                dblBestand = 0
            End If
        End If

        Return dblBestand
    End Function

    ''' <summary>
    ''' Reads the order headers, then takes one of two branches: several headers give a plain
    ''' multi-order list, and one header gives a list with address and info block. Both branches
    ''' consume the cached Chargenliste one position at a time and serialize the Data object to
    ''' "Packliste-&lt;number&gt;.xml" inside Verzeichnis. The method returns that path, returns
    ''' Nothing if serialization fails, and throws if no header table could be read.
    ''' </summary>
    Public Function GetPacklisteXMLFile(ByVal Verzeichnis As String) As String
        Dim path As String
        Dim rNew As DataRow
        Dim dblÜbertrag As Double
        Dim r As DataRow, rArtikel As DataRow
        Dim tblBestandsoptionenDetail As DataTable
        Dim d As New Data
        ' Starts with one empty position entry. The loops always fill the last entry and grow the
        ' array only when more rows remain.
        ReDim d.Auftrag.Auftragspos(0)
        Dim tAuftrag As DataTable
        tAuftrag = lc.GetTable("SELECT * FROM FK_Auftrag WHERE AuftragsNr IN (" & AuftragsNr & ") AND AuftragsKennung = '" & AuftragsKennung & "'")
        ' This is the cached table itself, not a copy, so the removals in the loops shrink
        ' Chargenliste as well.
        Dim schleifenFilter As DataTable = Chargenliste
        ' Lists the distinct order numbers in the order they first appear in the sorted table.
        ' This gives each position a 1-based order index; for rows A2, A1, A2 the indexes are A2 =
        ' 1 and A1 = 2.
        Dim tblReDurchlauf = schleifenFilter.DefaultView.ToTable(True, "AuftragsNr").AsEnumerable().Select(Function(s) New With {.id = s.Field(Of String)("AuftragsNr")}).Distinct.ToList
        ' Header text for the multi-order case. The single-order branch overwrites it with a text
        ' that includes a date.
        If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE Then
            d.Auftrag.Bezug = "Einlagerungsliste zu Auftragsbestätigung Nr.: " & AuftragsNr
        ElseIf selectedProfile.ErweiterteAuftragssuche Then
            d.Auftrag.Bezug = "Packliste zum Internetauftrag: " & AuftragsNr
        Else
            d.Auftrag.Bezug = "Packliste zur Auftragsbestätigung: " & AuftragsNr
        End If

        ' More than one header row means several orders. In that case no address, info block or
        ' payment text is filled.
        If tAuftrag IsNot Nothing AndAlso tAuftrag.Rows.Count > 1 Then 'mehrere Aufträge
            ' Each pass copies the first remaining row, fills the current entry from it, and then
            ' removes every row with the same LNr. Further batch rows of that position are
            ' therefore not turned into extra entries.
            While True
                rNew = schleifenFilter.NewRow
                ' Works on a detached copy, so setting the default warehouse below does not change
                ' the cached row.
                rNew.ItemArray = FixRow(schleifenFilter.Rows(0)).ItemArray.Clone
                ' A warehouse of 0 is treated as warehouse 1 for the batch, stock and availability
                ' lookups that follow.
                If rNew.Item("lLagerId") = 0 Then rNew.Item("lLagerId") = 1
                rArtikel = Nothing
                tblBestandsoptionenDetail = Nothing
                If Not String.IsNullOrEmpty(rNew.Item("ArtikelNr")) Then
                    ' Reads the article master together with its linked text; szText is handed to
                    ' SortEbay further down.
                    rArtikel = FixRow(lc.GetRow("SELECT * FROM FK_Artikel a LEFT JOIN FK_Text t ON a.lTextID_ebay = t.lID WHERE a.ArtikelNr = '" & Maskiert(rNew.Item("ArtikelNr")) & "'"))
                    If rArtikel IsNot Nothing Then
                        tblBestandsoptionenDetail = FixTable(lc.GetTable("SELECT * FROM FK_ArtikelBestandOptionen WHERE lArtikelId = " & rArtikel.Item("SheetNr")))
                    End If
                End If
                ' Running net total. Uebertrag and Zwischensumme show the total including the
                ' current position, so amounts of 10.00 and 5.50 give 10.00 and then 15.50.
                dblÜbertrag = dblÜbertrag + rNew.Item("Summen_netto") 'GSP

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_EZP = Val(rNew.Item("Summen_preis")).ToString("0.0000") 'Einzelpreis netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_GSP = Val(rNew.Item("Summen_netto")).ToString("0.00") 'Gesamtsumme netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_NR = rNew.Item("ArtikelNr")

                If rArtikel IsNot Nothing Then
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Matchcode = rArtikel.Item("Matchcode") 'Artikelmatchcode aus Artikelstamm
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_isStueLi = rArtikel.Item("bStatus_stueckliste")
                    ' For a bill-of-materials article, each component line shows Restmenge times
                    ' the component quantity, for example 3 x 2 = 6, giving "6 x U1 (name); ". The
                    ' trailing separator is trimmed away after the loop.
                    If d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_isStueLi Then
                        'll Stückliste
                        For Each rStueckliste As DataRow In lc.GetTable("SELECT * FROM FK_Stueckliste WHERE ArtikelNr = '" & Maskiert(rArtikel.Item("ArtikelNr")) & "'").Rows
                            d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi = d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi &
                                (rNew.Item("Restmenge") * rStueckliste.Item("Menge")) & " x " & rStueckliste.Item("UnterartikelNr") & " (" & lc.GetValue("SELECT Bezeichnung FROM FK_Artikel WHERE ArtikelNr = '" & Maskiert(rStueckliste.Item("UnterartikelNr")) & "'") & ")" & "; "
                        Next
                        d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi = d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi.Trim
                        'ul Stückliste
                    End If
                End If

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Rabatt = Val(rNew.Item("Summen_rabatt_proz")).ToString("0.00") 'Rabatt
                ' Without an article designation the entry shows only PosText, and no batch text
                ' or Lagerort is looked up.
                If String.IsNullOrEmpty(rNew.Item("Artikel_Bezeichnung")) Then
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text = rNew.Item("PosText")
                Else
                    'Artikelbezeichnung ergibt sich aus Artikelbezeichnung und ggf. zugehörigem Ebaytext
                    If rArtikel IsNot Nothing Then d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text = rNew.Item("Artikel_Bezeichnung") & SortEbay(rArtikel.Item("szText"), Val(rNew.Item("Restmenge"))) Else d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text = rNew.Item("Artikel_Bezeichnung")
                    'Sonstige Artikelbezeichnung
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text2 = rNew.Item("PosText")
                    ' Must run before the removal loop below, because GetChargeneintrag reads the
                    ' same table and would no longer find this position's rows.
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Charge = GetChargeneintrag(rNew.Item("ArtikelNr"), rNew.Item("lLagerId"), rNew.Item("LNr"))
                    ' The storage location is always taken from the options of warehouse 1,
                    ' whatever the position's own warehouse is.
                    If tblBestandsoptionenDetail IsNot Nothing AndAlso tblBestandsoptionenDetail.Select("lLagerId = 1").Count > 0 Then
                        d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Lagerort = tblBestandsoptionenDetail.Select("lLagerId = 1").FirstOrDefault.Item("Lagerort")
                    End If
                End If
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Einheit = rNew.Item("Artikel_Einheit") 'Einheit
                ' Position weight equals unit weight times Restmenge, rounded to 4 decimals; for
                ' example 0.125 kg x 3 = 0.375. The same rounded value is added to the total.
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Gesamt_Gewicht = Math.Round(rNew.Item("Artikel_kg_Einheit") * rNew.Item("Restmenge"), 4) 'Ges. Gew. brutto in kg
                d.Auftrag.Gesamtgewicht = d.Auftrag.Gesamtgewicht + System.Math.Round(rNew.Item("Artikel_kg_Einheit") * rNew.Item("Restmenge"), 4) 'Gesamtgewicht aufaddieren

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Menge = Val(rNew.Item("Restmenge")).ToString("0.0000") 'Menge
                ' Both stock figures use the position's warehouse after the 0-to-1 default above.
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).MengeBestand = Val(GetBestand(rNew.Item("ArtikelNr"), rNew.Item("lLagerId"))).ToString("0.0000") 'Bestand
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).MengeVerfuegbar = Val(GetMengeVerfügbar(rNew.Item("ArtikelNr"), rNew.Item("lLagerId"))).ToString("0.0000") 'Verfügbare Menge
                d.Auftrag.Gesamtmenge = d.Auftrag.Gesamtmenge + rNew.Item("Restmenge")

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Gesamt_UST = Val(rNew.Item("Summen_ust_gesamt")).ToString("0.00") 'Gesamtsumme brutto
                ' In the multi-order list this field holds the order number; the single-order
                ' branch numbers positions instead.
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).PositionNr = rNew.Item("AuftragsNr")

                ' Gives the 1-based index of the position's order in tblReDurchlauf. If FindIndex
                ' returns -1, the id becomes 0.
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).id = tblReDurchlauf.FindIndex(Function(x) x.id = rNew.Item("AuftragsNr")) + 1

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Uebertrag = Val(dblÜbertrag).ToString("0.00") 'Übertrag netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Ust_Proz = Val(rNew.Item("Summen_ust_proz")).ToString("0.00") 'Mehrwertsteuersatz
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Zwischensumme = dblÜbertrag 'Zwischensumme netto
                ' The receipt field always gets today's date, not a date from the order.
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Eingang = Now.ToString("dd.MM.yyyy")

                ' When rArtikel is Nothing or has no barcode column, the exception is swallowed
                ' and the article number stays in place.
                Try
                    If selectedProfile.PacklisteEAN Then
                        If Not String.IsNullOrEmpty(rArtikel.Item("szHauptbarcode")) Then
                            d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_NR = rArtikel.Item("szHauptbarcode") 'Eintrag EAN-Code statt Artikelnummer
                        End If
                    End If
                Catch ex As Exception
                    'kein EAN in Tabelle FK_Artikel (Sage-Tabelle)
                End Try

                ' Removes the processed position's rows, so the loop ends once every position has
                ' been handled.
                For Each r In schleifenFilter.Select("LNr = '" & rNew.Item("LNr") & "'")
                    schleifenFilter.Rows.Remove(r)
                Next
                If schleifenFilter.Rows.Count = 0 Then Exit While
                ' Grows the array by one only after the exit check, so the file never ends with an
                ' empty entry.
                ReDim Preserve d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count)
            End While
            If Not Directory.Exists(Verzeichnis) Then
                Directory.CreateDirectory(Verzeichnis)
            End If
            Try
                ' The file name uses the quoted AuftragsNr list. If serialization fails, the user
                ' sees the message and the method returns Nothing instead of a path.
                Serializer.SerializeProfile(d, Verzeichnis & "\Packliste-" & AuftragsNr & ".xml", GetType(Data), "", "Ust_Proz", "Ust-Proz")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            path = Verzeichnis & "\Packliste-" & AuftragsNr & ".xml"
        ElseIf tAuftrag IsNot Nothing Then 'ein Auftrag
            ' Exactly one header: its address, dates and texts fill the document before the
            ' position loop runs.
            Dim rAuftrag As DataRow = FixRow(tAuftrag.Rows(0))
            ' A salutation is set only when a first or last name exists and the salutation is not
            ' "Firma"; otherwise it is left empty.
            If Not String.IsNullOrEmpty(rAuftrag.Item("Anschrift_Vorname").ToString.Trim & rAuftrag.Item("Anschrift_Name").ToString.Trim) AndAlso rAuftrag.Item("Anschrift_Anrede") <> "Firma" AndAlso rAuftrag.Item("Anschrift_Anrede") <> "Firma" Then d.Auftrag.Adresse.KundeAnrede = rAuftrag.Item("Anschrift_Anrede") Else d.Auftrag.Adresse.KundeAnrede = String.Empty
            d.Auftrag.Adresse.KundeAnsprech = rAuftrag.Item("Anschrift_Ansprech")
            d.Auftrag.Adresse.KundeFirma = rAuftrag.Item("Anschrift_Firma")
            d.Auftrag.Adresse.KundeLand = rAuftrag.Item("Anschrift_Land")
            d.Auftrag.Adresse.KundeLandISO2 = Versandart.GetIsoCode(rAuftrag.Item("Anschrift_Land"), Versandart.isocode.ISO_3166_ALPHA_2)
            d.Auftrag.Adresse.KundeNameVorname = rAuftrag.Item("Anschrift_Vorname") & " " & rAuftrag.Item("Anschrift_Name")
            d.Auftrag.Adresse.KundePLZ_ORT = rAuftrag.Item("Anschrift_Plz") & " " & rAuftrag.Item("Anschrift_Ort")
            d.Auftrag.Adresse.KundeStrasse = rAuftrag.Item("Anschrift_Strasse") & " " & rAuftrag.Item("Anschrift_HausNr")
            d.Auftrag.Adresse.KundeZusatz = rAuftrag.Item("Anschrift_Zusatz")
            d.Auftrag.Adresse.KundeTelefon1 = rAuftrag.Item("Anschrift_Tel1")
            d.Auftrag.AFF1 = rAuftrag.Item("szUserdefined1")
            d.Auftrag.AFF2 = rAuftrag.Item("szUserdefined2")
            d.Auftrag.AFF3 = rAuftrag.Item("szUserdefined3")
            d.Auftrag.AFF4 = rAuftrag.Item("szUserdefined4")
            d.Auftrag.AFF5 = rAuftrag.Item("szUserdefined5")
            d.Auftrag.AFF6 = rAuftrag.Item("szUserdefined6")

            ' A date that is missing or cannot be parsed leaves the field unset instead of
            ' stopping the export.
            Try
                d.Auftrag.Infoblock.Belegdatum = CDate(rAuftrag.Item("Datum_erfassung")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try
            Try
                ' Only delivery dates with a year after 2020 are written; earlier or unparsable
                ' dates leave the field unset.
                If CDate(rAuftrag.Item("tsLieferTermin")).Year > 2020 Then d.Auftrag.Infoblock.Lieferdatum = CDate(rAuftrag.Item("tsLieferTermin")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try
            Try
                d.Auftrag.Infoblock.Leistungsdatum = CDate(rAuftrag.Item("Datum_Leistung")).ToString("dd.MM.yyyy")
            Catch ex As Exception
            End Try
            d.Auftrag.Infoblock.Fax = rAuftrag.Item("Anschrift_Fax")
            d.Auftrag.Infoblock.Kundennr = rAuftrag.Item("KundenNr")
            d.Auftrag.Infoblock.Bearbeiter = rAuftrag.Item("Bearbeiter")
            ' A missing sales representative becomes an empty string, so the field is never
            ' Nothing.
            d.Auftrag.Infoblock.Vertreter = lc.GetValue("SELECT szBezeichnung FROM FK_Vertreter WHERE lID = " & rAuftrag.Item("lVertreterID"), True)
            If String.IsNullOrEmpty(d.Auftrag.Infoblock.Vertreter) Then d.Auftrag.Infoblock.Vertreter = String.Empty
            d.Auftrag.Infoblock.KdUSTIDNR = rAuftrag.Item("Kontierung_EG_ID_Nr") 'Kd.USt-Nr.
            ' When the order has no VAT ID and is marked tax-free, the customer master's VAT ID is
            ' used instead.
            If String.IsNullOrEmpty(rAuftrag.Item("Kontierung_EG_ID_Nr")) AndAlso rAuftrag.Item("bKonditionen_keine_ust") = 1 Then
                d.Auftrag.Infoblock.KdUSTIDNR = lc.GetValue("SELECT Kontierung_EG_ID_Nr FROM FK_Kunde WHERE KundenNr = '" & Maskiert(rAuftrag.Item("KundenNr")) & "'")
            End If
            d.Auftrag.Betreff_NR = rAuftrag.Item("AuftragsNr")
            ' The reference date comes from this order itself for the WE type. In the other two
            ' cases it comes from the record of type 8 or type 1 that shares this order's
            ' VorgangNr.
            If selectedProfile.Auftragskennung_pruef_weiterf = Lexware.Type.WE Then
                d.Auftrag.Bezug = "Einlagerungsliste zu Bestellung Nr.: " & AuftragsNr & " vom " & CDate(lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = '" & Maskiert(rAuftrag.Item("AuftragsKennung")) & "' AND AuftragsNr = '" & Maskiert(rAuftrag.Item("AuftragsNr")) & "'")).ToString("dd.MM.yyyy")

            ElseIf selectedProfile.ErweiterteAuftragssuche Then
                d.Auftrag.Bezug = "Packliste zu Internetauftrag: Nr.: " & rAuftrag.Item("AuftragsNr") & " vom " & CDate(lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = 8 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & Maskiert(rAuftrag.Item("AuftragsKennung")) & "' AND AuftragsNr = '" & Maskiert(rAuftrag.Item("AuftragsNr")) & "')")).ToString("dd.MM.yyyy")
            Else
                d.Auftrag.Bezug = "Packliste zu Auftragsbestätigung Nr.: " & rAuftrag.Item("AuftragsNr") & " vom " & CDate(lc.GetValue("SELECT Datum_erfassung FROM FK_Auftrag WHERE AuftragsKennung = 1 AND VorgangNr = (SELECT VorgangNr FROM FK_Auftrag WHERE AuftragsKennung = '" & Maskiert(rAuftrag.Item("AuftragsKennung")) & "' AND AuftragsNr = '" & Maskiert(rAuftrag.Item("AuftragsNr")) & "')")).ToString("dd.MM.yyyy")
            End If
            d.Auftrag.Auftragsbeschreibung = rAuftrag.Item("Texte_Kopftext") 'Kopftext
            d.Auftrag.Nachbemerkungen = rAuftrag.Item("Texte_Fusstext") 'Fußtext
            ' For order type 3, the invoice payment text is used when present. Otherwise the
            ' general payment text is used.
            If AuftragsKennung = 3 And Not String.IsNullOrEmpty(rAuftrag.Item("Konditionen_Skonto_Text_Rechng")) Then
                ' CR LF line breaks are replaced by the text &#x85;.
                d.Auftrag.Zahlungsbedingung = Replace(rAuftrag.Item("Konditionen_Skonto_Text_Rechng"), vbNewLine, "&#x85;") 'Zahlungsbedingung
            Else
                d.Auftrag.Zahlungsbedingung = Replace(rAuftrag.Item("Konditionen_Skonto_Text"), vbNewLine, "&#x85;") 'Zahlungsbedingung
            End If
            d.Auftrag.Lieferart = rAuftrag.Item("Konditionen_Lieferart") 'Lieferart
            d.Auftrag.BestellNr = rAuftrag.Item("BestellNr") 'Bestellnummer
            d.Auftrag.AuftragsNr = rAuftrag.Item("AuftragsNr")
            ' Same consuming loop as in the multi-order branch, with three differences:
            ' bill-of-materials lines carry no component name, PositionNr is a running number, and
            ' no order index id is set.
            While True
                rNew = schleifenFilter.NewRow
                rNew.ItemArray = FixRow(schleifenFilter.Rows(0)).ItemArray.Clone
                If rNew.Item("lLagerId") = 0 Then rNew.Item("lLagerId") = 1
                rArtikel = Nothing
                tblBestandsoptionenDetail = Nothing
                If Not String.IsNullOrEmpty(rNew.Item("ArtikelNr")) Then
                    rArtikel = FixRow(lc.GetRow("SELECT * FROM FK_Artikel a LEFT JOIN FK_Text t ON a.lTextID_ebay = t.lID WHERE a.ArtikelNr = '" & Maskiert(rNew.Item("ArtikelNr")) & "'"))
                    If rArtikel IsNot Nothing Then
                        tblBestandsoptionenDetail = FixTable(lc.GetTable("SELECT * FROM FK_ArtikelBestandOptionen WHERE lArtikelId = " & rArtikel.Item("SheetNr")))
                    End If
                End If
                dblÜbertrag = dblÜbertrag + rNew.Item("Summen_netto") 'GSP

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_EZP = Val(rNew.Item("Summen_preis")).ToString("0.0000") 'Einzelpreis netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_GSP = Val(rNew.Item("Summen_netto")).ToString("0.00") 'Gesamtsumme netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_NR = rNew.Item("ArtikelNr")
                If rArtikel IsNot Nothing Then
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Matchcode = rArtikel.Item("Matchcode") 'Artikelmatchcode aus Artikelstamm
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_isStueLi = rArtikel.Item("bStatus_stueckliste")
                    If d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_isStueLi Then
                        'll Stückliste
                        For Each rStueckliste As DataRow In lc.GetTable("SELECT * FROM FK_Stueckliste WHERE ArtikelNr = '" & Maskiert(rArtikel.Item("ArtikelNr")) & "'").Rows
                            ' Each component gets its own line without a name, for example "6 x
                            ' U1", and the final line break is trimmed after the loop.
                            d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi = d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi &
                                (rNew.Item("Restmenge") * rStueckliste.Item("Menge")) & " x " & rStueckliste.Item("UnterartikelNr") & vbNewLine
                        Next
                        d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi = d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_StueLi.Trim
                        'ul Stückliste
                    End If
                End If

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Rabatt = Val(rNew.Item("Summen_rabatt_proz")).ToString("0.00") 'Rabatt
                If String.IsNullOrEmpty(rNew.Item("Artikel_Bezeichnung")) Then
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text = rNew.Item("PosText")
                Else
                    'Artikelbezeichnung ergibt sich aus Artikelbezeichnung und ggf. zugehörigem Ebaytext
                    If rArtikel IsNot Nothing Then d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text = rNew.Item("Artikel_Bezeichnung") & SortEbay(rArtikel.Item("szText"), Val(rNew.Item("Restmenge"))) Else d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text = rNew.Item("Artikel_Bezeichnung")
                    'Sonstige Artikelbezeichnung
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_Text2 = rNew.Item("PosText")
                    d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Charge = GetChargeneintrag(rNew.Item("ArtikelNr"), rNew.Item("lLagerId"), rNew.Item("LNr"))
                    If tblBestandsoptionenDetail IsNot Nothing AndAlso tblBestandsoptionenDetail.Select("lLagerId = 1").Count > 0 Then
                        d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Lagerort = tblBestandsoptionenDetail.Select("lLagerId = 1").FirstOrDefault.Item("Lagerort")
                    End If
                End If
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Einheit = rNew.Item("Artikel_Einheit") 'Einheit
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Gesamt_Gewicht = Math.Round(rNew.Item("Artikel_kg_Einheit") * rNew.Item("Restmenge"), 4) 'Ges. Gew. brutto in kg
                d.Auftrag.Gesamtgewicht = d.Auftrag.Gesamtgewicht + System.Math.Round(rNew.Item("Artikel_kg_Einheit") * rNew.Item("Restmenge"), 4) 'Gesamtgewicht aufaddieren

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Menge = Val(rNew.Item("Restmenge")).ToString("0.0000") 'Menge
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).MengeBestand = Val(GetBestand(rNew.Item("ArtikelNr"), rNew.Item("lLagerId"))).ToString("0.0000") 'Bestand
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).MengeVerfuegbar = Val(GetMengeVerfügbar(rNew.Item("ArtikelNr"), rNew.Item("lLagerId"))).ToString("0.0000") 'Verfügbare Menge
                d.Auftrag.Gesamtmenge = d.Auftrag.Gesamtmenge + rNew.Item("Restmenge")

                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Gesamt_UST = Val(rNew.Item("Summen_ust_gesamt")).ToString("0.00") 'Gesamtsumme brutto
                ' After each growth step, Count equals the 1-based index of the entry being
                ' filled, so the third position gets 3.
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).PositionNr = d.Auftrag.Auftragspos.Count 'Fortlaufende Positionsnummer
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Uebertrag = Val(dblÜbertrag).ToString("0.00") 'Übertrag netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Ust_Proz = Val(rNew.Item("Summen_ust_proz")).ToString("0.00") 'Mehrwertsteuersatz
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Zwischensumme = dblÜbertrag 'Zwischensumme netto
                d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Pos_Eingang = Now.ToString("dd.MM.yyyy")

                Try
                    If selectedProfile.PacklisteEAN Then
                        If Not String.IsNullOrEmpty(rArtikel.Item("szHauptbarcode")) Then
                            d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count - 1).Artikel_NR = rArtikel.Item("szHauptbarcode") 'Eintrag EAN-Code statt Artikelnummer
                        End If
                    End If
                Catch ex As Exception
                    'kein EAN in Tabelle FK_Artikel (Sage-Tabelle)
                End Try

                For Each r In schleifenFilter.Select("LNr = '" & rNew.Item("LNr") & "'")
                    schleifenFilter.Rows.Remove(r)
                Next
                If schleifenFilter.Rows.Count = 0 Then Exit While
                ReDim Preserve d.Auftrag.Auftragspos(d.Auftrag.Auftragspos.Count)
            End While

            If Not Directory.Exists(Verzeichnis) Then
                Directory.CreateDirectory(Verzeichnis)
            End If
            Try
                ' Unlike the multi-order case, the file name uses the unquoted order number from
                ' the header row.
                Serializer.SerializeProfile(d, Verzeichnis & "\Packliste-" & rAuftrag.Item("AuftragsNr") & ".xml", GetType(Data), "", "Ust_Proz", "Ust-Proz")
            Catch ex As Exception
                MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            End Try
            path = Verzeichnis & "\Packliste-" & rAuftrag.Item("AuftragsNr") & ".xml"
        Else
            ' Reached only when the header table is Nothing; no file is written in that case.
            Throw New Exception("Es konnte kein Auftrag " & AuftragsNr & " gelesen werden")
        End If
        Return path
    End Function
End Class
