' Stand-in for LorviLia's licence and update server (SERVER_URL, UPDATE_SERVER), which can't be had here.
' It listens on loopback only. Every licence request (any action but checkversion) is refused.
' Update checks (action=checkversion&guid=G) are answered from a folder: <folder>\G\<version>\<file>;
' the highest version wins, and GET <prefix>G/<version>/<file> serves that file.
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Start arms one asynchronous accept, and each Answer re-arms the next before handling its
''' request, so requests can overlap; after Stop closes the listener, EndGetContext throws and the
''' chain ends. POST bodies go through ParseForm to Post and return as UTF-8 text; other requests
''' map the URL path under the folder, giving 404 outside it or when missing, and 500 on errors.
''' </summary>
Public Class Server
    Private ReadOnly _folder As String
    Private ReadOnly _listener As New HttpListener

    Public Sub New(folder As String, prefix As String)
        _folder = folder
        _listener.Prefixes.Add(prefix)
    End Sub

    Public Sub Start()
        _listener.Start()
        _listener.BeginGetContext(AddressOf Answer, Nothing)
    End Sub

    Public Sub [Stop]()
        _listener.Close()
    End Sub

    Private Sub Answer(ar As IAsyncResult)
        Dim ctx As HttpListenerContext
        Try
            ctx = _listener.EndGetContext(ar)
            _listener.BeginGetContext(AddressOf Answer, Nothing)
        Catch ex As Exception
            Exit Sub ' closed
        End Try
        Try
            If ctx.Request.HttpMethod = "POST" Then
                Dim body As String = New StreamReader(ctx.Request.InputStream).ReadToEnd()
                Write(ctx, Encoding.UTF8.GetBytes(Post(ParseForm(body))))
            Else
                Dim local As String = Path.Combine(_folder, Uri.UnescapeDataString(ctx.Request.Url.AbsolutePath.TrimStart("/"c)).Replace("/"c, Path.DirectorySeparatorChar))
                If Path.GetFullPath(local).StartsWith(Path.GetFullPath(_folder)) AndAlso File.Exists(local) Then
                    Write(ctx, File.ReadAllBytes(local))
                Else
                    ctx.Response.StatusCode = 404
                    ctx.Response.Close()
                End If
            End If
        Catch ex As Exception
            ctx.Response.StatusCode = 500
            ctx.Response.Close()
        End Try
    End Sub

    Private Function Post(form As Dictionary(Of String, String)) As String
        Dim action As String = If(form.ContainsKey("action"), form("action"), "")
        If action <> "checkversion" Then
            Return "+300 license refused" & vbCrLf & "Dieser Server erteilt keine Lizenzen."
        End If
        Dim guid As String = If(form.ContainsKey("guid"), form("guid"), "")
        Dim dir As String = Path.Combine(_folder, guid)
        Dim best As Version = Nothing
        If guid <> "" AndAlso Directory.Exists(dir) Then
            For Each d As String In Directory.GetDirectories(dir)
                Dim v As Version = Nothing
                If Version.TryParse(Path.GetFileName(d), v) AndAlso Directory.GetFiles(d).Length > 0 AndAlso (best Is Nothing OrElse v > best) Then best = v
            Next
        End If
        If best Is Nothing Then Return "+404 not found" & vbCrLf & "Kein Update für " & guid & " vorhanden."
        Dim f As String = Path.GetFileName(Directory.GetFiles(Path.Combine(dir, best.ToString))(0))
        Return "+100 success" & vbCrLf & best.ToString & vbCrLf & guid & "/" & best.ToString & "/" & f
    End Function

    Private Shared Function ParseForm(body As String) As Dictionary(Of String, String)
        Dim form As New Dictionary(Of String, String)
        For Each pair As String In body.Split("&"c)
            Dim kv() As String = pair.Split(New Char() {"="c}, 2)
            If kv(0) <> "" Then form(Uri.UnescapeDataString(kv(0))) = If(kv.Length > 1, Uri.UnescapeDataString(kv(1).Replace("+", " ")), "")
        Next
        Return form
    End Function

    Private Shared Sub Write(ctx As HttpListenerContext, data As Byte())
        ctx.Response.ContentLength64 = data.Length
        ctx.Response.OutputStream.Write(data, 0, data.Length)
        ctx.Response.Close()
    End Sub
End Class
