' Sets up the packing form as an embedded panel, fills its warehouse picker once, and keeps a file
' list in sync with the profile's import folder through a FileSystemWatcher. Showing the form
' reloads the options and the file list, and every watcher event rebuilds the list. With auto-open
' on and an empty grid, a listed .csv or .txt file is read and its text shown in txtInput. Pasted
' text can instead be saved to a timestamped file and read through the same Read call. Message
' events from the csv, ex and lw importers are routed into AddLog.
Imports System.ComponentModel
Imports System.IO
Imports LexCom

Partial Public Class frmPack
    Inherits System.Windows.Forms.Form

    Public WithEvents csv As New csvImport
    Public WithEvents dhl As New DHLEasyLogcsv
    Public WithEvents ex As New Excel
    Public WithEvents lw As New Lexware

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        TopLevel = False
        ' A form with TopLevel False can be placed inside another container as a control, and Dock
        ' Fill makes it take up that container's whole area.
        Dock = DockStyle.Fill
    End Sub

    Private Sub frmPack_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        ' The list is built only the first time the form becomes visible, so later visibility
        ' changes keep the user's current selection.
        If cmbPackLager.DataSource Is Nothing Then
            Dim dt As New DataTable
            dt.Columns.Add("lID")
            dt.Columns.Add("Name")
            ' The extra row with lID "0" comes first, so index 0 means the warehouse is taken from
            ' the order or import file rather than from FK_Lager.
            dt.Rows.Add("0", "Lager aus Auftrag/Importdatei")
            For Each dr As DataRow In main.lc.GetTable("SELECT lID, Name FROM FK_Lager").Rows
                dt.ImportRow(dr)
            Next
            cmbPackLager.DataSource = dt
            cmbPackLager.DisplayMember = "Name"
            ' This restores the saved choice by its position in the list, counting the extra first
            ' row.
            cmbPackLager.SelectedIndex = My.Settings.PackCmbLager
        End If

        ReloadOptions()
        RefreshFiles()
    End Sub

    Public Sub ReloadOptions()
        ' The watcher runs and the file panel is shown only when the profile enables file import
        ' and its folder exists; in every other case both are switched off.
        If main.selectedProfile.DateiimportPack Then
            If Directory.Exists(main.selectedProfile.DateiimportPackVerzeichnis) Then
                FileSystemWatcher1.Path = main.selectedProfile.DateiimportPackVerzeichnis
                FileSystemWatcher1.EnableRaisingEvents = True
                SplitContainer2.Panel2Collapsed = False
                RefreshFiles()
                Update()
            Else
                AddLog("Importverzeichnis nicht vorhanden", , frmLog.LogIcons.Error)
                FileSystemWatcher1.EnableRaisingEvents = False
                SplitContainer2.Panel2Collapsed = True
            End If
        Else
            FileSystemWatcher1.EnableRaisingEvents = False
            SplitContainer2.Panel2Collapsed = True
        End If
    End Sub

    ''' <summary>
    ''' The optional parameters let this one method handle the Message events of several importers.
    ''' </summary>
    Public Sub AddLog(msg As String, Optional row As String = "", Optional icon As frmLog.LogIcons = frmLog.LogIcons.Info) Handles csv.Message, ex.Message, lw.Message
        main.log.AddLog(msg, row, icon, frmLog.LogMode.Packmodul)
    End Sub

    Private Sub RefreshFiles()
        If main.selectedProfile.DateiimportPack Then
            ListViewFiles.Items.Clear()
            Dim Files As New ArrayList
            If Directory.Exists(main.selectedProfile.DateiimportPackVerzeichnis) Then Files.AddRange(Directory.GetFiles(main.selectedProfile.DateiimportPackVerzeichnis))
            Files.Sort()
            For Each Filepath As String In Files
                Try
                    ListViewFiles.Items.Add(Filepath)
                    ' Auto-open needs an empty grid, so a file is not loaded over data that is
                    ' already shown.
                    If main.selectedProfile.DateiimportPackAutoOpen = True AndAlso dgv.Rows.Count = 0 AndAlso main.selectedProfile.DateiimportPack AndAlso (Path.GetExtension(Filepath).ToLower = ".csv" Or Path.GetExtension(Filepath).ToLower = ".txt") Then
                        OpenFileDialog.FileName = Filepath
                        Read(Filepath, True)
                        Try
                            ' If the text cannot be read, the file is still listed and the loop
                            ' moves on to the next file.
                            txtInput.Text = String.Join(vbNewLine, File.ReadAllLines(Filepath))
                        Catch ex As Exception

                        End Try
                    End If
                Catch ex As Exception
                End Try
            Next
        End If
    End Sub

    Private Sub FileSystemWatcher1_Changed(sender As Object, e As FileSystemEventArgs) Handles FileSystemWatcher1.Changed
        RefreshFiles()
    End Sub

    Private Sub FileSystemWatcher1_Renamed(sender As Object, e As FileSystemEventArgs) Handles FileSystemWatcher1.Renamed
        RefreshFiles()
    End Sub

    Private Sub FileSystemWatcher1_Deleted(sender As Object, e As FileSystemEventArgs) Handles FileSystemWatcher1.Deleted
        RefreshFiles()
    End Sub

    Private Sub FileSystemWatcher1_Created(sender As Object, e As FileSystemEventArgs) Handles FileSystemWatcher1.Created
        RefreshFiles()
    End Sub

    Private Sub ListViewFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListViewFiles.SelectedIndexChanged
        If ListViewFiles.SelectedItems.Count = 1 Then
            ' The chosen path is stored in OpenFileDialog.FileName, which is the file btnEinlesen
            ' falls back on.
            OpenFileDialog.FileName = ListViewFiles.SelectedItems(0).Text
            Read(ListViewFiles.SelectedItems(0).Text, True)
            Try
                txtInput.Text = String.Join(vbNewLine, File.ReadAllLines(ListViewFiles.SelectedItems(0).Text))
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub btnEinlesen_Click(sender As Object, e As EventArgs) Handles btnEinlesen.Click
        ' Every file in the application-data folder is deleted first, so only the newest saved
        ' paste remains there.
        For Each File In My.Computer.FileSystem.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\", FileIO.SearchOption.SearchTopLevelOnly, "*.*")
            Try
                IO.File.Delete(File)
            Catch ex As Exception

            End Try
        Next
        ' fname is passed ByRef, so on success OpenFileDialog.FileName now points to the new temp
        ' file, and Read loads that file.
        If ImportDirekt(OpenFileDialog.FileName) Then
            Read(OpenFileDialog.FileName, False)
        End If
    End Sub

    Private Function ImportDirekt(ByRef fname As String) As Boolean
        ' With no text there is nothing to save, and Read is skipped.
        If String.IsNullOrEmpty(txtInput.Text) Then Return False
        Try
            fname = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\" & Now.ToString("yyyy MM dd - hh mm ss") & ".txt"
            ' Passing False overwrites any file with the same name instead of appending to it.
            Dim str As New StreamWriter(fname, False, System.Text.Encoding.UTF8)
            str.Write(txtInput.Text)
            str.Close()
        Catch ex As Exception
            AddLog("Fehler beim Exportieren des Fenstertextes", , frmLog.LogIcons.Error)
            Return False
        End Try
        Return True
    End Function
End Class
