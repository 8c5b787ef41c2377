Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions

''' <summary>
''' Uploads export files to the server in connectionString, written as for the EXP paths:
''' "ftp://user:password@host:port/folder", "ftps://…" (FTP over TLS) or "sftp://…"; the port may be
''' left out. Every failure is thrown as FTPClientException.
''' </summary>
Public Class FTP

    Public Property connectionString As String

    Private ReadOnly reg As New Regex("^(?<typ>\w+)://(?<user>[^:@/]*):(?<passwd>.*)@(?<host>[^:/@]+)(:(?<port>\d+))?(?<path>/.*)?$")
    Private _typ, _user, _pass, _host, _pfad As String
    Private _port As Integer
    Private _sftp As Renci.SshNet.SftpClient

    ''' <summary>
    ''' Checks the access: logs in and lists the target folder (SFTP keeps the connection open).
    ''' </summary>
    Public Sub Open()
        Dim m As Match = reg.Match(If(connectionString, ""))
        If Not m.Success Then Throw New FTPClientException(1, "FTP-Zugang ungültig, erwartet wird ftp://Benutzer:Passwort@Server:Port/Verzeichnis")
        _typ = m.Groups("typ").Value.ToLower
        _user = m.Groups("user").Value
        _pass = m.Groups("passwd").Value
        _host = m.Groups("host").Value
        _pfad = m.Groups("path").Value.TrimEnd("/"c)
        _port = If(m.Groups("port").Success, CInt(m.Groups("port").Value), If(_typ = "sftp", 22, 21))
        Try
            Select Case _typ
                Case "sftp"
                    _sftp = New Renci.SshNet.SftpClient(_host, _port, _user, _pass)
                    _sftp.Connect()
                    _sftp.ListDirectory(If(_pfad = "", ".", _pfad))
                Case "ftp", "ftps"
                    Using antwort = Anfrage(_pfad & "/", WebRequestMethods.Ftp.ListDirectory).GetResponse()
                    End Using
                Case Else
                    Throw New FTPClientException(2, "Übertragungsart " & _typ & " wird nicht unterstützt")
            End Select
        Catch ex As FTPClientException
            Throw
        Catch ex As Exception
            Throw New FTPClientException(3, "Verbindung zu " & _host & " fehlgeschlagen: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Uploads the local file into the target folder under the name zielDatei, replacing a file of
    ''' the same name.
    ''' </summary>
    Public Sub Upload_Local(lokaleDatei As String, zielDatei As String)
        Try
            If _typ = "sftp" Then
                Using quelle = File.OpenRead(lokaleDatei)
                    _sftp.UploadFile(quelle, _pfad & "/" & zielDatei, True)
                End Using
            Else
                Dim upload = Anfrage(_pfad & "/" & zielDatei, WebRequestMethods.Ftp.UploadFile)
                Using quelle = File.OpenRead(lokaleDatei), ziel = upload.GetRequestStream()
                    quelle.CopyTo(ziel)
                End Using
                Using antwort = upload.GetResponse()
                End Using
            End If
        Catch ex As Exception
            Throw New FTPClientException(4, "Upload von " & lokaleDatei & " nach " & _host & " fehlgeschlagen: " & ex.Message)
        End Try
    End Sub

    Public Sub CloseConnection()
        If _sftp IsNot Nothing Then
            If _sftp.IsConnected Then _sftp.Disconnect()
            _sftp.Dispose()
            _sftp = Nothing
        End If
    End Sub

    Private Function Anfrage(pfad As String, methode As String) As FtpWebRequest
        Dim r = CType(WebRequest.Create("ftp://" & _host & ":" & _port & pfad), FtpWebRequest)
        r.Method = methode
        r.Credentials = New NetworkCredential(_user, _pass)
        r.EnableSsl = (_typ = "ftps")
        r.UseBinary = True
        r.KeepAlive = False
        Return r
    End Function

End Class
