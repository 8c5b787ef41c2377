' Log panel that sits inside a host container and shows messages newest first. AddLog sends each
' message to the system log, then inserts list rows at the top, splitting long text into chunks.
' Each row's Tag holds its creation time and marks it as not yet saved. SaveLog writes only tagged
' rows to a file and clears their tags, and ResetLog clears the tags without writing. A file that
' holds an error row is moved into an [ERROR] subfolder.
Imports System.IO

Public Class frmLog

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' A Form can only be placed inside another control once TopLevel is off.
        Me.TopLevel = False

        Me.Dock = DockStyle.Fill


        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub


    ''' <summary>
    ''' Values are image list indices, and NoIcon leaves the row without an image.
    ''' </summary>
    Public Enum LogIcons
        NoIcon = -1
        Success = 0
        Exclamation = 1
        [Error] = 2
        Info = 3
    End Enum

    Public Enum LogMode
        Main = -1
        Packmodul = 0
        Versandmodul = 1
        Lagermodul = 2
        Labelmodul = 3
        Wandelmodul = 4
    End Enum

    Private Sub lstLog_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstLog.SizeChanged
        ' The message column gets whatever width is left after the fixed columns, so a 900-pixel
        ' list gives it 650.
        lstLog.Columns(lstLog.Columns.Count - 1).Width = (lstLog.Width - 250)


    End Sub

    Public Sub ResetLog(Modul As LogMode)


        For Each item As ListViewItem In lstLog.Items
            item.Tag = Nothing
        Next

    End Sub

    Public Sub AddLog(msg As String, Optional row As String = "", Optional icon As LogIcons = LogIcons.Info, Optional modul As LogMode = LogMode.Main)

        ' The full message goes to the system log once, before it is split.
        LoggerSystem.AddSystemLog(msg)

        Dim lvi As ListViewItem

        Dim reader As String()
        reader = Split(msg, " ")
        Dim i_msg As String = ""
        For Each s As String In reader

            ' For example, with 248 characters already gathered and a 5-character word next, 253
            ' exceeds 250, so the 248 characters become a row and the word starts the next chunk.
            If i_msg <> "" AndAlso i_msg.Length + s.Length > 250 Then
                ' Later chunks are inserted above earlier ones, so the last chunk ends up on top.
                lvi = lstLog.Items.Insert(0, "")

                If i_msg <> "" And icon > -1 Then
                    lvi.ImageIndex = icon
                End If
                lvi.SubItems.Add(modul.ToString)

                If row = "" Then
                    lvi.SubItems.Add(Now.ToString("HH:mm:ss"))
                Else
                    lvi.SubItems.Add(row)
                End If
                lvi.SubItems.Add(i_msg)
                ' The timestamp is what SaveLog treats as pending output.
                lvi.Tag = Now
                i_msg = s & " "
            Else
                i_msg = i_msg & s & " "
            End If
        Next

        ' The leftover text always becomes a row, even for an empty message.
        lvi = lstLog.Items.Insert(0, "")

        If i_msg <> "" And icon > -1 Then
            lvi.ImageIndex = icon
        End If
        lvi.SubItems.Add(modul.ToString)
        lvi.Tag = Now

        If row = "" Then
            lvi.SubItems.Add(Now.ToString("HH:mm:ss"))
        Else
            lvi.SubItems.Add(row)
        End If


        lvi.SubItems.Add(i_msg)

        ' This repaints at once, so the entry shows during long work on the UI thread.
        Me.Update()


    End Sub

    Public Sub SaveLog(fileName As String, Modul As LogMode)

        For Each invalidChar As Char In Path.GetInvalidPathChars()
            fileName = fileName.Replace(invalidChar, "_")
        Next

        If Not Directory.Exists(Path.GetDirectoryName(fileName)) Then
            Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        End If

        Dim sw As New StreamWriter(fileName)

        ' These labels are indexed by ImageIndex in LogIcons order.
        Dim IconName As String() = {"Erfolgreich", "  Warnung  ", "   Error   ", "Information"}
        Dim hadError As Boolean = False

        sw.WriteLine("ZalleNor - Logdatei (gespeichert am " & Now.ToString("dd.MM.yyyy") & " um " & Now.ToString("HH:mm") & " Uhr)")
        sw.WriteLine(Strings.Space(100).Replace(" ", "-"))

        For Each item As ListViewItem In lstLog.Items


            Dim s_line As String = ""


            If Not item.Tag Is Nothing Then
                'MUSS LOGGEN
                If item.ImageIndex >= 0 Then
                    If IconName(item.ImageIndex) = "   Error   " Then
                        hadError = True
                    End If
                    s_line = CDate(item.Tag).ToString("dd.MM.yyyy HH:mm:ss") & " [" & IconName(item.ImageIndex) & "] " & vbTab & item.SubItems(1).Text & vbTab & " | " & item.SubItems(2).Text & vbTab & " | " & item.SubItems(3).Text
                Else
                    s_line = CDate(item.Tag).ToString("dd.MM.yyyy HH:mm:ss") & " [Sonstiges] " & vbTab & item.SubItems(1).Text & vbTab & " | " & item.SubItems(2).Text & vbTab & " | " & item.SubItems(3).Text
                End If
                ' Clearing the tag keeps the next save from writing this row again.
                item.Tag = Nothing


                If String.IsNullOrEmpty(s_line) = False Then
                    ' Removing line breaks keeps each entry on one line of the file.
                    s_line = Replace(s_line, vbNewLine, "")
                    sw.WriteLine(s_line)
                End If
            End If

        Next

        sw.Close()

        If hadError Then

            ' CreateDirectory does nothing if the folder already exists.
            Directory.CreateDirectory(Path.GetDirectoryName(fileName) & "\[ERROR]")
            Rename(fileName, Path.GetDirectoryName(fileName) & "\[ERROR]\[ERROR]" & Path.GetFileName(fileName))


        End If

    End Sub

End Class
