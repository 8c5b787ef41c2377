''' <summary>
''' Drives Microsoft Excel through automation (late bound, CreateObject("Excel.Application")): the
''' installed version and filling the VDA goods label (VDA 4902) in a copy of the template
''' VDAVorlageEtikett.xlsx. Excel is started on first use and stays open until CloseApp.
''' </summary>
Public Class Excel

    Public Event Message(ByVal text As String, ByVal zeile As String, ByVal icon As frmMain.LogIcons)

    Public Enum ExcelVersion
        Excel2016
        Excel2013
        Excel2010
        Excel2007
        Excel2003
        Lower2003
        keinExcel
    End Enum

    Private _app As Object
    Private _mappe As Object

    Private Function App() As Object
        If _app Is Nothing Then _app = CreateObject("Excel.Application")
        Return _app
    End Function

    ''' <summary>
    ''' From Excel's version number: 16 and above is Excel2016, 15 Excel2013, 14 Excel2010, 12
    ''' Excel2007, 11 Excel2003, below that Lower2003; keinExcel when Excel can't be started.
    ''' </summary>
    Public ReadOnly Property Version As ExcelVersion
        Get
            Dim nummer As Double
            Try
                nummer = Val(App.Version)
            Catch ex As Exception
                Return ExcelVersion.keinExcel
            End Try
            Select Case nummer
                Case Is >= 16 : Return ExcelVersion.Excel2016
                Case Is >= 15 : Return ExcelVersion.Excel2013
                Case Is >= 14 : Return ExcelVersion.Excel2010
                Case Is >= 12 : Return ExcelVersion.Excel2007
                Case Is >= 11 : Return ExcelVersion.Excel2003
                Case Else : Return ExcelVersion.Lower2003
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Opens the workbook that the following calls fill; False (and a message) when it can't.
    ''' </summary>
    Public Function Open(datei As String, schreibgeschuetzt As Boolean, passwort As String) As Boolean
        Try
            _mappe = App.Workbooks.Open(Filename:=datei, ReadOnly:=schreibgeschuetzt, Password:=passwort)
            Return True
        Catch ex As Exception
            RaiseEvent Message("Excel-Datei " & datei & " kann nicht geöffnet werden, " & ex.Message, "", frmMain.LogIcons.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills the first sheet of the open workbook with the delivery note (FK_Auftrag), its first
    ''' position (FK_AuftragPos) and the customer (FK_Kunde). Label field → cell: (1) goods
    ''' recipient B2:B4, (3) delivery note number F2, (4) our supplier number at the customer F4,
    ''' (8) article number B6, (9) quantity F6, (10) description B8, (5) weight F8, (13) date B10,
    ''' order number F10. A missing row leaves its cells empty.
    ''' </summary>
    Public Sub ExportVDE(auftrag As DataRow, position As DataRow, kunde As DataRow)
        Dim blatt As Object = _mappe.Worksheets(1)
        Dim empfaenger As String = Feld(auftrag, "Anschrift_Firma")
        If empfaenger = "" Then empfaenger = (Feld(auftrag, "Anschrift_Vorname") & " " & Feld(auftrag, "Anschrift_Name")).Trim
        Dim menge As Double = Val(Feld(position, "Artikel_Menge").Replace(",", "."))
        Dim datum As String = Feld(auftrag, "Datum_erfassung")
        If IsDate(datum) Then datum = CDate(datum).ToString("dd.MM.yyyy")

        blatt.Cells(2, 2).Value = empfaenger
        blatt.Cells(3, 2).Value = (Feld(auftrag, "Anschrift_Strasse") & " " & Feld(auftrag, "Anschrift_HausNr")).Trim
        blatt.Cells(4, 2).Value = (Feld(auftrag, "Anschrift_Plz") & " " & Feld(auftrag, "Anschrift_Ort")).Trim
        blatt.Cells(2, 6).Value = Feld(auftrag, "AuftragsNr")
        blatt.Cells(4, 6).Value = Feld(kunde, "LieferantenNr")
        blatt.Cells(6, 2).Value = Feld(position, "ArtikelNr")
        blatt.Cells(6, 6).Value = (Feld(position, "Artikel_Menge") & " " & Feld(position, "Artikel_Einheit")).Trim
        blatt.Cells(8, 2).Value = Feld(position, "Artikel_Bezeichnung")
        blatt.Cells(8, 6).Value = Math.Round(menge * Val(Feld(position, "Artikel_kg_Einheit").Replace(",", ".")), 3)
        blatt.Cells(10, 2).Value = datum
        blatt.Cells(10, 6).Value = Feld(auftrag, "BestellNr")
    End Sub

    Private Shared Function Feld(row As DataRow, spalte As String) As String
        If row Is Nothing OrElse Not row.Table.Columns.Contains(spalte) OrElse IsDBNull(row(spalte)) Then Return ""
        Return CStr(row(spalte))
    End Function

    Public Sub Save()
        _mappe.Save()
    End Sub

    ''' <summary>
    ''' Closes the workbook without saving again; Excel stays open.
    ''' </summary>
    Public Sub Close()
        If _mappe IsNot Nothing Then _mappe.Close(False)
        _mappe = Nothing
    End Sub

    Public Sub CloseApp()
        Close()
        If _app IsNot Nothing Then _app.Quit()
        _app = Nothing
    End Sub

End Class
