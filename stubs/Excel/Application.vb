' A plain stand-in for Microsoft Excel, a host program that can't be had here. ZalleNor's Excel
' class starts Excel with CreateObject("Excel.Application"); under Mono the Visual Basic runtime
' creates the class whose ProgId (or full name) fits, from the assemblies in the program's folder,
' so this library plugs in there without a change to the call. It has only what Excel.vb calls:
' Version, Workbooks.Open, Worksheets(i).Cells(row, column).Value, Save, Close and Quit. Open reads
' the workbook's cells and Save writes the cell values into its file, both with ClosedXML.
Imports System.IO
Imports ClosedXML.Excel
Imports System.Runtime.InteropServices

<ProgId("Excel.Application")>
Public Class Application
    ''' <summary>
    ''' The automation version whose calls this stand-in answers (16.0: Excel 2016 and later).
    ''' </summary>
    Public ReadOnly Property Version As String = "16.0"
    Public ReadOnly Property Workbooks As New Workbooks

    Public Sub Quit()
        For Each mappe In Workbooks.Offen.ToArray
            mappe.Close(False)
        Next
    End Sub
End Class

Public Class Workbooks
    Friend ReadOnly Offen As New List(Of Workbook)

    ''' <summary>
    ''' Opens an existing workbook file; a missing file fails as in Excel.
    ''' </summary>
    Public Function Open(Filename As String, Optional UpdateLinks As Object = Nothing, Optional [ReadOnly] As Boolean = False,
                         Optional Format As Object = Nothing, Optional Password As String = "") As Workbook
        If Not File.Exists(Filename) Then Throw New FileNotFoundException("'" & Filename & "' wurde nicht gefunden.", Filename)
        Dim mappe As New Workbook(Filename, [ReadOnly], Me)
        Offen.Add(mappe)
        Return mappe
    End Function
End Class

Public Class Workbook
    Private ReadOnly _blaetter As New Dictionary(Of Integer, Worksheet)
    Private ReadOnly _datei As XLWorkbook
    Private ReadOnly _schreibgeschuetzt As Boolean
    Private ReadOnly _workbooks As Workbooks

    Friend Sub New(datei As String, schreibgeschuetzt As Boolean, workbooks As Workbooks)
        FullName = datei
        _datei = New XLWorkbook(datei)
        _schreibgeschuetzt = schreibgeschuetzt
        _workbooks = workbooks
    End Sub

    Public ReadOnly Property FullName As String

    Public ReadOnly Property Worksheets(index As Integer) As Worksheet
        Get
            If Not _blaetter.ContainsKey(index) Then _blaetter(index) = New Worksheet(_datei.Worksheet(index))
            Return _blaetter(index)
        End Get
    End Property

    Public Sub Save()
        If _schreibgeschuetzt Then Throw New IOException("'" & FullName & "' ist schreibgeschützt geöffnet.")
        _datei.Save()
    End Sub

    Public Sub Close(Optional SaveChanges As Object = Nothing)
        If SaveChanges IsNot Nothing AndAlso CBool(SaveChanges) Then Save()
        _workbooks.Offen.Remove(Me)
        _datei.Dispose()
    End Sub
End Class

Public Class Worksheet
    Private ReadOnly _blatt As IXLWorksheet

    Friend Sub New(blatt As IXLWorksheet)
        _blatt = blatt
    End Sub

    Public ReadOnly Property Cells(row As Integer, column As Integer) As Range
        Get
            Return New Range(_blatt.Cell(row, column))
        End Get
    End Property
End Class

Public Class Range
    Private ReadOnly _zelle As IXLCell

    Friend Sub New(zelle As IXLCell)
        _zelle = zelle
    End Sub

    Public Property Value As Object
        Get
            Return _zelle.Value
        End Get
        Set(value As Object)
            _zelle.Value = value
        End Set
    End Property
End Class
