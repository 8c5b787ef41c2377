Imports System.IO
Imports System.Net

''' <summary>
''' Downloads an update file into a per-application folder under the temp directory and lets the
''' user start it. The Shown handler builds LocalFile and starts an asynchronous WebClient download.
''' Progress events drive the bar, and the completion handler enables cmdInstall only after a
''' successful download. AppName and RemoteFile must be set before the form is shown.
''' </summary>
Public Class frmUpdate

    Public Property AppName As String
    Public Property Version As Version
    Public Property RemoteFile As String
    ''' <summary>
    ''' Pfad der heruntergeladenen Datei
    ''' </summary>
    Public Property LocalFile As String

    Private WithEvents _client As WebClient

    Private Sub frmUpdate_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        lblTitle.Text = "Update " & AppName & If(Version Is Nothing, "", " " & Version.ToString)
        If String.IsNullOrEmpty(RemoteFile) Then
            lblStatus.Text = "Es liegt keine Updatedatei vor."
            Exit Sub
        End If
        ' GetFileName drops the remote folders, so AppName "X" and RemoteFile "files/setup.exe"
        ' give %TEMP%\X\setup.exe.
        LocalFile = Path.Combine(Path.GetTempPath, AppName, Path.GetFileName(RemoteFile))
        Directory.CreateDirectory(Path.GetDirectoryName(LocalFile))
        lblStatus.Text = "Lade " & RemoteFile & " herunter..."
        _client = New WebClient
        ' RemoteFile is resolved relative to UpdateServer, so an absolute URL in RemoteFile
        ' replaces the server.
        _client.DownloadFileAsync(New Uri(New Uri(UpdateServer), RemoteFile), LocalFile)
    End Sub

    Private Sub _client_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles _client.DownloadProgressChanged
        pbDownload.Value = e.ProgressPercentage
    End Sub

    Private Sub _client_DownloadFileCompleted(sender As Object, e As ComponentModel.AsyncCompletedEventArgs) Handles _client.DownloadFileCompleted
        If e.Cancelled Then
            lblStatus.Text = "Download abgebrochen."
        ElseIf e.Error IsNot Nothing Then
            lblStatus.Text = "Download fehlgeschlagen: " & e.Error.Message
        Else
            pbDownload.Value = 100
            lblStatus.Text = "Update heruntergeladen: " & LocalFile
            cmdInstall.Enabled = True
        End If
    End Sub

    Private Sub cmdInstall_Click(sender As Object, e As EventArgs) Handles cmdInstall.Click
        Process.Start(LocalFile)
        DialogResult = DialogResult.OK
    End Sub

    Private Sub frmUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Cancelling makes the completion handler report the download as aborted.
        If _client IsNot Nothing AndAlso _client.IsBusy Then _client.CancelAsync()
    End Sub
End Class
