Imports System.Reflection

''' <summary>
''' Checks the update server for one application, identified by its GUID, and offers the download
''' form when the server has a newer version. Check times are kept per user in the registry.
''' </summary>
Public Class Updater

    Private _guid As String
    Private _appname As String
    Private _version As Version
    Private _rw As RegistryWorker

    Public Sub New(guid As String, version As String, appName As String)
        _guid = guid
        _version = New Version(version)
        _appname = appName
        ' Settings live under TormeLio\<appName>, separate from the TormeLio\LorviLia key that
        ' Helper.RegisterSoftware writes.
        _rw = New RegistryWorker("TormeLio\" & _appname)
        _rw.Save(_guid, appName, "RegisteredSoftware")
    End Sub
    Public Sub New(assembly As Reflection.Assembly, appName As String)
        _guid = Helper.GetAssemblyGUID(assembly)
        _version = assembly.GetName.Version
        _appname = appName
        _rw = New RegistryWorker("TormeLio\" & _appname)
        _rw.Save(_guid, appName, "RegisteredSoftware")
    End Sub
    ''' <summary>
    ''' Startet den Updater falls ein Update vorliegt
    ''' </summary>
    Public Sub CheckAndGetUpdate(Optional forceCheck As Boolean = False)
        Dim uar As UpdateAvailableResult
        uar = UpdateAvailable(forceCheck)

        ' Only Lower, meaning the local version is below the server's, leads to the prompt. Same,
        ' Higher and Error do nothing.
        If uar.CheckResult = CheckUpdateResult.Lower Then
            If MessageBoxEx.Show("Für " & _appname & " ist ein neues Update verfügbar." & vbCrLf & "Wollen Sie dieses nun herunterladen?", "Neues Update verfügbar", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim frmUp As New frmUpdate

                frmUp.AppName = _appname
                frmUp.Version = uar.Version
                frmUp.RemoteFile = uar.RemoteFile
                frmUp.ShowDialog()
            End If
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Startet den Updater
    ''' </summary>
    Public Sub StartUpdate()
        Dim frmUp As New frmUpdate
        frmUp.AppName = _appname
        frmUp.ShowDialog()
    End Sub
    ''' <summary>
    ''' Ergebnis einer Prüfung auf Updates
    ''' </summary>
    Public Structure UpdateAvailableResult
        Dim CheckResult As CheckUpdateResult
        Dim Version As Version
        Dim RemoteFile As String
    End Structure
    ''' <summary>
    ''' Liefert das Ergebnis einer Updateprüfung zurück
    ''' </summary>
    ''' <returns></returns>
    Public Function UpdateAvailable(Optional forceCheck As Boolean = False) As UpdateAvailableResult

        Dim _updateResult As New UpdateAvailableResult
        ' DateDiff by days counts date changes, so with CHECK_UPDATE_DATEDIFF = 1 a check runs
        ' once per calendar day. When the check is skipped, the default result has CheckResult 0,
        ' which is Same.
        If forceCheck Or DateDiff(DateInterval.Day, LastUpdateCheck(), Now) >= CHECK_UPDATE_DATEDIFF Then
            Dim res As Helper.WebResult
            Dim CheckVersion As Version

            Dim post As String = "action=checkversion" & "&guid=" & _guid & "&"

            ' Preset to Error so that any answer other than +100 success leaves it unchanged.
            _updateResult.CheckResult = Updater.CheckUpdateResult.Error
            res = Helper.GetWebResult(post)

            If res.answer = "+100 success" Then

                ' Success data is expected as a version line followed by a remote file line.
                Dim r() As String = Split(res.data, vbCrLf)
                CheckVersion = New Version(r(0))
                ' The cast relies on Version.CompareTo returning -1, 0 or 1.
                _updateResult.CheckResult = CType(_version.CompareTo(CheckVersion), CheckUpdateResult)
                _updateResult.Version = CheckVersion
                _updateResult.RemoteFile = r(1)
            Else
                MessageBoxEx.Show(res.data, "Updatefehler", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' The time is saved even after a failed request, so a failure also postpones the next
            ' check to the following day.
            _rw.Save(_guid, CStr(Now), "Updater\LastChecks")
        End If
        Return _updateResult
    End Function

    ''' <summary>
    ''' Liefert das Datum der letzten Updateprüfung zurück
    ''' </summary>
    ''' <returns></returns>
    Public Function LastUpdateCheck() As Date
        ' With no stored time, the fixed early default makes the first call always check.
        Return CDate(_rw.Read(_guid, CStr(#1/1/2009#), "Updater\LastChecks"))
    End Function

    Public Enum CheckUpdateResult
        Lower = -1
        Same = 0
        Higher = 1
        [Error] = -2
    End Enum

End Class
