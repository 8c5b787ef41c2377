Imports System.Globalization

''' <summary>
''' Lizenzprüfung eines Produkts gegen den Lizenzserver (SERVER_URL)
''' </summary>
Public Class Licenser

    Public Enum activitytype
        Versandlabel
        TESTVERSAND
        UPSSend
        FrankierteEtiketten
    End Enum
    ''' <summary>
    ''' Die vom Lizenzserver erteilte Lizenz
    ''' </summary>
    Public Class LicenseData
        Public LicenseType As String = ""
        Public Code As String = ""
    End Class

    Public Property Logo As Image
    Public Property License As New LicenseData

    Private _guid As String
    Private _rw As New RegistryWorker("TormeLio\LorviLia")
    ''' <summary>
    ''' Kennung des Rechners (Festplatte, Mainboard, Windowsschlüssel), einmal gelesen
    ''' </summary>
    Private ReadOnly _hdd As String = Helper.GetHDDSerial(0)
    Private ReadOnly _hw As String = Helper.GetHWSerialNumber()
    Private ReadOnly _key As String = ProductKey()

    Public Sub New()
        _guid = Helper.GetAssemblyGUID(If(Reflection.Assembly.GetEntryAssembly, Reflection.Assembly.GetCallingAssembly))
    End Sub
    ''' <summary>
    ''' Prüft die Lizenz online; ist der Server nicht erreichbar, gilt die letzte erteilte Lizenz bis CHECK_LICENSE_DATEDIFF_MAX Tage
    ''' </summary>
    ''' <param name="lexwareVersion">Lexwareversion, -1 wenn keine Lexwareverbindung besteht</param>
    Public Function CheckLicense(lexwareVersion As Double) As Boolean
        Dim lastCheck As Date = CDate(_rw.Read("LastCheck", CStr(#1/1/2009#), "License\" & _guid))
        If DateDiff(DateInterval.Day, lastCheck, Now) < CHECK_LICENSE_DATEDIFF AndAlso ReadGrant(lastCheck) Then Return True

        Dim res As Helper.WebResult = Post("action=checklicense&lexware=" & lexwareVersion.ToString(CultureInfo.InvariantCulture))
        If res.answer = "+100 success" Then
            Dim r() As String = Split(res.data, vbCrLf)
            License.LicenseType = r(0)
            License.Code = If(r.Length > 1, r(1), "")
            lastCheck = Now
            _rw.Save("LastCheck", CStr(lastCheck), "License\" & _guid)
            _rw.Save("Grant", License.LicenseType & vbTab & License.Code & vbTab & GrantHash(lastCheck, License.LicenseType, License.Code), "License\" & _guid)
            Return True
        End If
        If res.answer = "+201 Critical Error" AndAlso DateDiff(DateInterval.Day, lastCheck, Now) <= CHECK_LICENSE_DATEDIFF_MAX AndAlso ReadGrant(lastCheck) Then Return True

        _rw.Save("Grant", "", "License\" & _guid)
        MessageBoxEx.Show("Die Lizenz konnte nicht bestätigt werden." & vbCrLf & res.answer & vbCrLf & res.data, "Lizenzprüfung", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Return False
    End Function
    ''' <summary>
    ''' Meldet dem Lizenzserver die Anzahl einer gezählten Tätigkeit; nicht gemeldete Zähler werden mit der nächsten Meldung nachgereicht
    ''' </summary>
    Public Sub SetUseCounter(activity As activitytype, count As Integer)
        Dim pending As Integer = CInt(Val(_rw.Read(activity.ToString, "0", "License\" & _guid & "\Counter"))) + count
        Dim res As Helper.WebResult = Post("action=setusecounter&activity=" & activity.ToString & "&count=" & pending)
        _rw.Save(activity.ToString, If(res.answer = "+100 success", "0", CStr(pending)), "License\" & _guid & "\Counter")
    End Sub

    Private Function Post(action As String) As Helper.WebResult
        Try
            Return Helper.GetWebResult(action & "&guid=" & _guid & "&hdd=" & _hdd & "&hw=" & _hw & "&key=" & _key)
        Catch ex As Exception
            Dim res As Helper.WebResult
            res.answer = "+201 Critical Error"
            res.data = ex.Message
            Return res
        End Try
    End Function

    Private Shared Function ProductKey() As String
        Try
            Return Helper.GetProductKey()
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Liest die zuletzt erteilte Lizenz, wenn sie zu diesem Rechner und Prüfdatum gehört
    ''' </summary>
    Private Function ReadGrant(lastCheck As Date) As Boolean
        Dim g() As String = Split(_rw.Read("Grant", "", "License\" & _guid), vbTab)
        If g.Length <> 3 OrElse g(2) <> GrantHash(lastCheck, g(0), g(1)) Then Return False
        License.LicenseType = g(0)
        License.Code = g(1)
        Return True
    End Function

    Private Function GrantHash(lastCheck As Date, licenseType As String, code As String) As String
        Return Helper.MD5StringHash(_guid & _hdd & _hw & _key & CStr(lastCheck) & licenseType & code)
    End Function
End Class
