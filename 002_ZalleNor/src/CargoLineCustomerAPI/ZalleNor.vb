Imports System.ComponentModel

Imports System.IO
Imports System.Text

Imports System.Security.Cryptography

Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Text.RegularExpressions
Imports ZalleNor.CargoLineCustomerAPI
Imports System.Net.Http


Namespace CargoLineCustomerAPI

    ''' <summary>
    ''' Every property has Required.Default and NullValueHandling.Ignore, so any of them may be
    ''' missing in incoming JSON and null values are left out when serializing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class EdgeWayPointInformation

        <Newtonsoft.Json.JsonProperty("ExecutingPartner", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ExecutingPartner As PartnerDetails

        <Newtonsoft.Json.JsonProperty("ConsignmentReference", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ConsignmentReference As String

        <Newtonsoft.Json.JsonProperty("EstimatedArrivalTime", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property EstimatedArrivalTime As System.DateTimeOffset?

        <Newtonsoft.Json.JsonProperty("ActualArrivalTime", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property ActualArrivalTime As System.DateTimeOffset?

        <Newtonsoft.Json.JsonProperty("CompletionDateTime", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CompletionDateTime As System.DateTimeOffset?

        <Newtonsoft.Json.JsonProperty("Signee", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Signee As String

    End Class

    ''' <summary>
    ''' TimeStamp is nullable, so an event without a timestamp deserializes to Nothing rather than a
    ''' default DateTimeOffset.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class ConsignmentEvent

        <Newtonsoft.Json.JsonProperty("Code", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Code As String

        <Newtonsoft.Json.JsonProperty("Label", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Label As String

        <Newtonsoft.Json.JsonProperty("Remarks", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property Remarks As String

        <Newtonsoft.Json.JsonProperty("TimeStamp", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property TimeStamp As System.DateTimeOffset?

    End Class

    <System.CodeDom.Compiler.GeneratedCode("NJsonSchema", "14.3.0.0 (NJsonSchema v11.2.0.0 (Newtonsoft.Json v13.0.0.0))")>
    Public Class ReferenceDetails

        ''' <summary>
        ''' These collections have no initializer, so a property missing from the JSON stays Nothing
        ''' and callers must check it before iterating.
        ''' </summary>
        <Newtonsoft.Json.JsonProperty("MarksAndNumbers", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property MarksAndNumbers As System.Collections.Generic.ICollection(Of String)

        <Newtonsoft.Json.JsonProperty("SSCCs", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property SSCCs As System.Collections.Generic.ICollection(Of String)

        <Newtonsoft.Json.JsonProperty("CustomerReferences", Required:=Newtonsoft.Json.Required.Default, NullValueHandling:=Newtonsoft.Json.NullValueHandling.Ignore)>
        Public Property CustomerReferences As System.Collections.Generic.ICollection(Of String)

    End Class

End Namespace

Public Class FileClass
#Region "Properties"
    ''' <summary>
    ''' Holds the raw destination string, including user and password for remote targets; Pfad
    ''' returns it with the credentials removed.
    ''' </summary>
    Private _path As String
    ''' <summary>
    ''' Local writes always append the enum name, so none yields a ".none" suffix; sftpWrite leaves
    ''' the suffix off for none.
    ''' </summary>
    Private _extension As FileExtension
    ''' <summary>
    ''' While this stays empty, Filename returns a fresh timestamp on each read.
    ''' </summary>
    Private _filename As String
    ''' <summary>
    ''' Open, Close and both Write overloads act only on Filesystem and sftp; for ftp and ftps they
    ''' reach no Return and yield False.
    ''' </summary>
    Public Enum Destinationtype
        Filesystem = 0
        ftp = 1
        ftps = 2
        sftp = 3
    End Enum
    Public Enum FileExtension
        none = 0
        csv = 1
        txt = 2
        xls = 3
        xlsx = 4
        edi = 5
        dat = 6
    End Enum
#End Region
#Region "Constructors"
    ''' <summary>
    ''' An empty or Nothing path leaves _path unset, which Transfertyp treats as Filesystem.
    ''' </summary>
    Sub New(ByVal Path As String, Optional ByVal Extension As FileExtension = FileExtension.none)
        If Not String.IsNullOrEmpty(Path) Then
            Me.Pfad = Path
            Me._extension = Extension
        End If
    End Sub
#End Region
#Region "Methods"
    ''' <summary>
    ''' Shared connection state: sftpConnected sets both fields, sftpWrite uses the client, and
    ''' Close clears them.
    ''' </summary>
    Private _connected As Boolean
    Private _sftpClient As Renci.SshNet.SftpClient

    ''' <summary>
    ''' For a local target, success means the folder exists, creating it if needed; for sftp it
    ''' means a connection could be made or reused.
    ''' </summary>
    Public Function Open() As Boolean
        Select Case Me.Transfertyp
            Case Destinationtype.Filesystem
                If System.IO.Directory.Exists(_path) Then
                    Return True
                Else
                    Try
                        System.IO.Directory.CreateDirectory(_path)
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                End If
            Case Destinationtype.sftp
                Return Me.sftpConnected
        End Select
    End Function
    ''' <summary>
    ''' Only disconnects when the flag, the client and the live connection all agree; the client is
    ''' disposed so the next sftpConnected builds a new one.
    ''' </summary>
    Public Function Close() As Boolean
        Select Case Me.Transfertyp
            Case Destinationtype.sftp
                If Me._connected AndAlso Me._sftpClient IsNot Nothing AndAlso Me._sftpClient.IsConnected Then
                    Try
                        Me._sftpClient.Disconnect()
                        Me._sftpClient.Dispose()
                        Me._connected = False
                        Return True

                    Catch ex As Exception

                    End Try

                End If
        End Select
    End Function
#Region "write"
    ''' <summary>
    ''' filepath depends on transfertype
    ''' </summary>
    ''' <returns>type of transfer; may be sftp, ftp, ftps or filesystem</returns>
    Private ReadOnly Property Transfertyp() As Destinationtype
        Get
            ' The prefix test is case-sensitive, so "SFTP:" or any unknown scheme counts as a
            ' local folder.
            If String.IsNullOrEmpty(Me._path) Then
                Return Destinationtype.Filesystem
            ElseIf Me._path.StartsWith("sftp:") Then
                Return Destinationtype.sftp
            ElseIf Me._path.StartsWith("ftps:") Then
                Return Destinationtype.ftps
            ElseIf Me._path.StartsWith("ftp:") Then
                Return Destinationtype.ftp
            Else
                Return Destinationtype.Filesystem
            End If
        End Get
    End Property
    Private reg As New Regex("(?<typ>\S+?):\/\/(?<user>\S+?):(?<passwd>\S+?)@(?<host>.*):(?<port>\d*)(?<path>.*)")
    Private ReadOnly Property User() As String
        Get
            Try
                ' Indexing Matches(0) throws when the regex does not match, and the Catch turns
                ' that into an empty string; the other parsed properties follow the same pattern.
                Return reg.Matches(_path)(0).Groups("user").Value
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property
    Private ReadOnly Property Pass() As String
        Get
            Try
                Return reg.Matches(_path)(0).Groups("passwd").Value
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property
    Private ReadOnly Property Server() As String
        Get
            Try
                Return reg.Matches(_path)(0).Groups("host").Value
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property
    ''' <summary>
    ''' The type-based defaults apply only when the regex finds no match; the numbers are converted
    ''' to the String return type.
    ''' </summary>
    Private ReadOnly Property Port() As String
        Get
            Try
                Return reg.Matches(_path)(0).Groups("port").Value
            Catch ex As Exception
                Select Case Transfertyp
                    Case Destinationtype.Filesystem
                        Return String.Empty
                    Case Destinationtype.ftp
                        Return 21
                    Case Destinationtype.ftps
                        Return 20
                    Case Destinationtype.sftp
                        Return 22
                End Select
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Falls back to "/" because sftpWrite joins this directly with Filename, so it should end with
    ''' a slash.
    ''' </summary>
    Private ReadOnly Property Path() As String
        Get
            Try
                Return reg.Matches(_path)(0).Groups("path").Value
            Catch ex As Exception
                Return "/"
            End Try
        End Get
    End Property
    Private ReadOnly Property Directory() As String
        Get
            Try
                Return reg.Matches(_path)(0).Groups("path").Value
            Catch ex As Exception
                Return String.Empty
            End Try
        End Get
    End Property

#Region "Properties"
    Property Pfad() As String
        Get
            Select Case Transfertyp
                Case Destinationtype.Filesystem
                    Return _path
                Case Else
                    Return Regex.Replace(_path, "://.+:.+@", "://")
            End Select
        End Get
        Set(ByVal value As String)
            _path = value
        End Set
    End Property

    Property Filename() As String
        Get
            If String.IsNullOrEmpty(_filename) Then
                ' A new timestamp is built on every read while no name is set. The temporary copy
                ' and the target written by one Write call can therefore get different names. The
                ' pattern holds 24-hour hours, minutes, seconds and milliseconds.
                Return Now.ToString("yyyy-MM-dd-HH-mm-ss-fff")
            Else
                Return _filename
            End If
        End Get
        Set(ByVal value As String)
            _filename = value
        End Set
    End Property
#End Region

#Region "copy Overloads"
    Public Function Write(ByVal source As String) As Boolean
        ' A UTF-8 copy always goes to the tmp folder under ApplicationData before the target is
        ' written. Its result is ignored, so a failure here only shows a message and does not
        ' stop the target write.
        fileWrite(StringToStream(source, Encoding.UTF8), Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\" & Application.ProductName & "\tmp")
        ' The local file is written as ISO-8859-1, so characters outside Latin-1 are replaced,
        ' while sftp uploads stay UTF-8.
        Select Case Me.Transfertyp
            Case Destinationtype.Filesystem
                Return Write(StringToStream(source, Encoding.GetEncoding("ISO-8859-1")))
            Case Destinationtype.sftp
                Return Write(StringToStream(source, Encoding.UTF8))
        End Select

    End Function

    ''' <summary>
    ''' Dispatches a ready stream by transfer type; the stream is read from its current position.
    ''' </summary>
    Public Function Write(ByVal source As IO.Stream) As Boolean
        Select Case Me.Transfertyp
            Case Destinationtype.Filesystem
                Return Me.fileWrite(source)
            Case Destinationtype.sftp
                Return Me.sftpWrite(source)
        End Select
    End Function
    ''' <summary>
    ''' Reading this property can open a new connection. Close does not call it, so closing an
    ''' unconnected instance opens no connection. A failed Connect shows a message
    ''' box and returns False.
    ''' </summary>
    Private ReadOnly Property sftpConnected() As Boolean
        Get
            ' Reuses the client only while the flag is set and the client still reports a
            ' connection; any error while checking clears the flag and falls through to
            ' reconnecting.
            If Me._connected Then
                Try
                    If Me._sftpClient.IsConnected() Then
                        Return True
                    Else
                        Me._connected = False
                    End If
                Catch ex As Exception
                    Me._connected = False
                End Try

            End If
            ' The previous client is disposed before a new one is built from Server, Port, User
            ' and Pass parsed out of _path.
            If Me._sftpClient IsNot Nothing Then Me._sftpClient.Dispose()
            Me._sftpClient = New Renci.SshNet.SftpClient(Server, Port, User, Pass)
            Try
                Me._sftpClient.Connect()
                Me._connected = Me._sftpClient.IsConnected()
                Return True

            Catch ex As Exception
                MsgBox(ex.Message)
                Return False
            End Try

        End Get
    End Property
    ''' <summary>
    ''' writes the inputstream to the sftp server; the sftp client stays connected until Close is called
    ''' </summary>
    ''' <param name="Inputstream">stream to write</param>
    ''' <returns>success</returns>

    Private Function sftpWrite(ByVal Inputstream As IO.Stream) As Boolean

        ' Reading this property may open a connection, which then stays open after the upload.
        If sftpConnected() Then

            ' Example: with csv the remote name is Path & Filename & ".csv"; with none it is Path
            ' & Filename. Passing True overwrites an existing remote file.
            Select Case Me._extension
                Case 0
                    Try
                        Me._sftpClient.UploadFile(Inputstream, Path & Filename, True)
                        Return True
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error SFTP Write", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Case Else
                    Try
                        Me._sftpClient.UploadFile(Inputstream, Path & Filename & "." & System.Enum.GetName(GetType(FileExtension), Me._extension), True)
                        Return True
                    Catch ex As Exception
                        MessageBox.Show(ex.Message, "Error SFTP Write", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
            End Select

        End If
    End Function

    ''' <summary>
    ''' CreateDirectory does nothing when the folder exists. The target name follows the same
    ''' Filename and extension rules as the main write, and the caller's stream is not disposed
    ''' here.
    ''' </summary>
    Private Function fileWrite(ByVal Inputstream As IO.Stream, ByVal localdirectory As String) As Boolean
        Try
            IO.Directory.CreateDirectory(localdirectory)
            Using fs As IO.FileStream = IO.File.Create(localdirectory & "\" & Filename & "." & System.Enum.GetName(GetType(FileExtension), Me._extension))
                Inputstream.CopyTo(fs)
                fs.Close()
            End Using
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Uses _path itself as the folder with a backslash separator, after Open has made sure the
    ''' folder exists.
    ''' </summary>
    Private Function fileWrite(ByVal Inputstream As IO.Stream) As Boolean
        If Me.Open() Then
            Try
                Using fs As IO.FileStream = IO.File.Create(Me._path & "\" & Filename & "." & System.Enum.GetName(GetType(FileExtension), Me._extension))
                    Inputstream.CopyTo(fs)
                    fs.Close()
                End Using
                Return True
            Catch ex As Exception
                MessageBox.Show(ex.Message, "ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Function

#End Region

#End Region
#End Region
#Region "Supporter"
    ''' <summary>
    ''' The writer is flushed but not disposed, because disposing it would close the MemoryStream.
    ''' The position is reset to 0 so CopyTo and UploadFile read from the start. With Encoding.UTF8
    ''' the stream begins with a byte order mark, while ISO-8859-1 writes none.
    ''' </summary>
    Public Shared Function StringToStream(ByVal input As String, ByVal enc As System.Text.Encoding) As System.IO.Stream
        Dim stream As New System.IO.MemoryStream
        Dim writer As New System.IO.StreamWriter(stream, enc)
        writer.Write(input)
        writer.Flush()
        stream.Position = 0

        Return stream
    End Function
#End Region

End Class
Public Class Token
    ''' <summary>
    ''' All fields are Object, so each keeps whatever JSON type the deserializer produces and
    ''' callers must convert them.
    ''' </summary>
    Public access_token, client_id, issued_at, expires_in, status, token_type As Object

End Class
