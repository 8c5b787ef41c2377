Imports System.IO
Imports System.Text

''' <summary>
''' EDIFACT helpers: orders read from EDI messages (EDIOrder, EDIItem), segment values of an EDI
''' file and NVE/SSCC numbers for pallets and parcels.
''' </summary>
Public Class EDI

    Public Event Message(ByVal text As String, ByVal zeile As String, ByVal icon As frmMain.LogIcons)

    ''' <summary>
    ''' One order of an EDI message: invoice recipient and goods recipient (their GLNs) and its
    ''' lines, a Collection of EDIItem.
    ''' </summary>
    Public Class EDIOrder
        Public Renchnungsempf As String
        Public Warenempf As String
        Public Items As New Collection
    End Class

    Public Class EDIItem
        Public EAN As String
        Public Qty As Double
    End Class

    ''' <summary>
    ''' Value of the first segment that starts with segment in the EDIFACT file datei: the first
    ''' component after it. "RFF+ON" finds "RFF+ON:4711'" and gives "4711"; "NAD+DP" finds
    ''' "NAD+DP+4012345000009::9'" and gives "4012345000009". picking receives the whole segment.
    ''' Separators come from a UNA segment, else the standard ones (: + ? '). Returns "" when the
    ''' segment is missing or the file can't be read.
    ''' </summary>
    Public Function SearchBySegment(segment As String, datei As String, ByRef picking As String) As String
        picking = ""
        Dim text As String
        Try
            text = File.ReadAllText(datei, Encoding.Default)
        Catch ex As Exception
            RaiseEvent Message("EDI-Datei " & datei & " kann nicht gelesen werden, " & ex.Message, "", frmMain.LogIcons.Error)
            Return ""
        End Try
        Dim komponente As Char = ":"c, element As Char = "+"c, freigabe As Char = "?"c, ende As Char = "'"c
        If text.StartsWith("UNA") AndAlso text.Length >= 9 Then
            komponente = text(3) : element = text(4) : freigabe = text(6) : ende = text(8)
            text = text.Substring(9)
        End If
        For Each seg As String In Teilen(text, ende, freigabe)
            seg = seg.Trim
            If seg.StartsWith(segment) AndAlso (seg.Length = segment.Length OrElse seg(segment.Length) = komponente OrElse seg(segment.Length) = element) Then
                picking = seg
                Dim rest As String = seg.Substring(Math.Min(segment.Length + 1, seg.Length))
                Dim wert As String = Teilen(Teilen(rest, element, freigabe)(0), komponente, freigabe)(0)
                Return wert.Replace(freigabe & freigabe, ChrW(0)).Replace(freigabe, "").Replace(ChrW(0), freigabe)
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Splits at trenner except where the release character stands before it.
    ''' </summary>
    Private Shared Function Teilen(text As String, trenner As Char, freigabe As Char) As List(Of String)
        Dim teile As New List(Of String)
        Dim aktuell As New StringBuilder
        Dim i As Integer = 0
        While i < text.Length
            If text(i) = freigabe AndAlso i + 1 < text.Length Then
                aktuell.Append(text, i, 2)
                i += 1
            ElseIf text(i) = trenner Then
                teile.Add(aktuell.ToString)
                aktuell.Clear()
            Else
                aktuell.Append(text(i))
            End If
            i += 1
        End While
        teile.Add(aktuell.ToString)
        Return teile
    End Function

    ''' <summary>
    ''' 18-digit NVE (SSCC) without the application identifier 00: extension digit 0, the first 7
    ''' digits of the GLN as company prefix, the last 6 digits of the order number and the 3-digit
    ''' package number, then the GS1 check digit.
    ''' </summary>
    Public Function GenerateNVE(gln As String, auftragsNr As String, nummer As Integer) As String
        Dim ziffern = Function(s As String) New String(If(s, "").Where(Function(c) Char.IsDigit(c)).ToArray)
        Dim prefix As String = ziffern(gln).PadRight(7, "0"c).Substring(0, 7)
        Dim auftrag As String = ziffern(auftragsNr).PadLeft(6, "0"c)
        Dim nve As String = "0" & prefix & auftrag.Substring(auftrag.Length - 6) & (nummer Mod 1000).ToString("000")
        Dim summe As Integer = 0
        For i As Integer = 0 To nve.Length - 1
            ' From the right, digits are weighted 3, 1, 3, …
            summe += CInt(Val(nve(nve.Length - 1 - i))) * If(i Mod 2 = 0, 3, 1)
        Next
        Return nve & ((10 - summe Mod 10) Mod 10).ToString
    End Function

End Class
