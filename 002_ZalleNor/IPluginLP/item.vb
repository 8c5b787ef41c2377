''' <summary>
''' One position of an order: article key, quantity and, for batch articles, the parts of its batch
''' entry. The batch entry (Lexware's FK_SerienNr.szSerienNr) is built from up to four parts in the
''' order Chargenaufbau gives, joined by Chargentrennzeichen.
''' </summary>
Public Structure item
    Public itemKey As String
    Public qty As Double
    Public description As String
    Public LagerID As Integer
    Public LagerjournalText As String
    Public line As Integer
    Public added As Boolean
    Public Ausdrucke As Integer
    Public tag As Object

#Region "Chargeneintrag"
    ''' <summary>
    ''' The parts 1 to 4 of a batch entry, coded as the profile's Chargengererierung1-4: 0 charge, 1
    ''' date, 2 storage place, 3 none, 4 serial number.
    ''' </summary>
    Public Shared Chargenaufbau As Integer() = {0, 1, 2, 3}
    Public Shared Chargentrennzeichen As String = "|"
    ''' <summary>
    ''' Per part (profile ChargenCheckTeil1-4): True makes the part required, so that
    ''' ChargeneintragCheck fails while it is empty.
    ''' </summary>
    Public Shared ChargenPruefung As Boolean() = {False, False, False, False}

    Private _charge As String
    Private _datum As String
    Private _lagerort As String
    Private _seriennummer As String
    ''' <summary>
    ''' The entry last given to ChargeneintragSet. Changing any part drops it, so ChargeneintragGet
    ''' then builds the entry from the parts again.
    ''' </summary>
    Private _eintrag As String

    Public Property charge As String
        Get
            Return If(_charge, "")
        End Get
        Set(value As String)
            _charge = value
            _eintrag = Nothing
        End Set
    End Property

    Public Property Datum As String
        Get
            Return If(_datum, "")
        End Get
        Set(value As String)
            _datum = value
            _eintrag = Nothing
        End Set
    End Property

    Public Property Lagerort As String
        Get
            Return If(_lagerort, "")
        End Get
        Set(value As String)
            _lagerort = value
            _eintrag = Nothing
        End Set
    End Property

    Public Property Seriennummer As String
        Get
            Return If(_seriennummer, "")
        End Get
        Set(value As String)
            _seriennummer = value
            _eintrag = Nothing
        End Set
    End Property

    Private Property Teil(code As Integer) As String
        Get
            Select Case code
                Case 0 : Return _charge
                Case 1 : Return _datum
                Case 2 : Return _lagerort
                Case 4 : Return _seriennummer
                Case Else : Return ""
            End Select
        End Get
        Set(value As String)
            Select Case code
                Case 0 : _charge = value
                Case 1 : _datum = value
                Case 2 : _lagerort = value
                Case 4 : _seriennummer = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Takes a whole batch entry, e.g. from FK_SerienNr, and splits it into its parts. A part the
    ''' entry does not reach keeps its value; ChargeneintragGet returns the entry unchanged.
    ''' </summary>
    Public WriteOnly Property ChargeneintragSet As String
        Set(value As String)
            If value Is Nothing Then value = ""
            Dim codes = Chargenaufbau.Where(Function(c) c <> 3).ToArray
            If codes.Length > 0 Then
                Dim stuecke = Split(value, Chargentrennzeichen, codes.Length)
                For i As Integer = 0 To Math.Min(codes.Length, stuecke.Length) - 1
                    Teil(codes(i)) = stuecke(i)
                Next
            End If
            _eintrag = value
        End Set
    End Property

    Private ReadOnly Property HatCharge As Boolean
        Get
            Return Not String.IsNullOrEmpty(_charge) OrElse Not String.IsNullOrEmpty(_seriennummer) OrElse Not String.IsNullOrEmpty(_eintrag)
        End Get
    End Property

    ''' <summary>
    ''' True when the position carries a batch (a charge, a serial number or a set entry) and every
    ''' part that ChargenPruefung requires has a value.
    ''' </summary>
    Public ReadOnly Property ChargeneintragCheck As Boolean
        Get
            If Not HatCharge Then Return False
            For i As Integer = 0 To Chargenaufbau.Length - 1
                If ChargenPruefung(i) AndAlso Chargenaufbau(i) <> 3 AndAlso String.IsNullOrEmpty(Teil(Chargenaufbau(i))) Then Return False
            Next
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The batch entry; empty without a batch. Empty parts at the end are left out, so with the
    ''' default order a charge "A7" and date "250101" give "A7|250101".
    ''' </summary>
    Public ReadOnly Property ChargeneintragGet As String
        Get
            If _eintrag IsNot Nothing Then Return _eintrag
            If Not HatCharge Then Return ""
            Dim teile As New List(Of String)
            For Each code As Integer In Chargenaufbau.Where(Function(c) c <> 3)
                teile.Add(Teil(code))
            Next
            While teile.Count > 0 AndAlso String.IsNullOrEmpty(teile(teile.Count - 1))
                teile.RemoveAt(teile.Count - 1)
            End While
            Return String.Join(Chargentrennzeichen, teile)
        End Get
    End Property

    ''' <summary>
    ''' SQL LIKE pattern for the batch entry: every empty part is "%", and neighbouring wildcards
    ''' merge, so "A7|%|%" becomes "A7%", which also finds an entry of "A7" alone.
    ''' </summary>
    Public ReadOnly Property ChargeneintragLike As String
        Get
            Dim sep = Chargentrennzeichen
            Dim teile As New List(Of String)
            For Each code As Integer In Chargenaufbau.Where(Function(c) c <> 3)
                teile.Add(If(String.IsNullOrEmpty(Teil(code)), "%", Teil(code)))
            Next
            Dim muster = String.Join(sep, teile)
            Do While muster.Contains("%" & sep & "%")
                muster = muster.Replace("%" & sep & "%", "%")
            Loop
            If muster.EndsWith(sep & "%") Then muster = muster.Substring(0, muster.Length - sep.Length - 1) & "%"
            If muster.StartsWith("%" & sep) Then muster = "%" & muster.Substring(sep.Length + 1)
            Return muster
        End Get
    End Property
#End Region
End Structure
