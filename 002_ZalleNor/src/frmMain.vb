' Partial declaration of the main form. It declares the form's fields, the import, export and
' shipping helper objects and the designer controls, and its constructor calls
' InitializeComponent. Every helper object and control is declared WithEvents, so event handlers
' on this form can attach to them through Handles clauses.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Imports LexCom.SystemManagement
Imports LexCom.Database
Imports LexCom.Global
Imports LexCom.Print

Imports System.Threading
Imports System.Math
Imports System.Net.Sockets
Imports System.IO
Imports s2industries.ZUGFeRD
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Calls the Win32 GetShortPathNameA through an Ansi declare. The API writes into strShortPath,
    ''' so the caller must pass a string already padded to intBufferLen characters. It returns the
    ''' copied length, the needed size if the buffer is too small, or 0 on failure.
    ''' </summary>
    Public Declare Ansi Function PInvokeGetShortPathName Lib "kernel32" Alias "GetShortPathNameA" (ByVal strLongPath As String, ByVal strShortPath As String, ByVal intBufferLen As Integer) As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Typed as the argument of DataGridView's EditingControlShowing event, which exposes the
    ''' control used to edit the current cell.
    ''' </summary>
    Private EditHandler As DataGridViewEditingControlShowingEventArgs

    ''' <summary>
    ''' Field initializers run before the constructor body, so these helpers exist before
    ''' InitializeComponent. Assigning a new instance to a WithEvents field detaches handlers from
    ''' the old object and attaches them to the new one.
    ''' </summary>
    Public WithEvents csv As New csvImport
    Public WithEvents csvex As New csvExport
    Public WithEvents ex As New Excel
    Public WithEvents xml As New xmlImport
    Public WithEvents edi As New EDI
    Public WithEvents lw As New Lexware
    Public WithEvents dhl As New DHLEasyLogcsv
    ''' <summary>
    ''' The carrier objects follow the same eager, event-wired pattern, with one field per class.
    ''' </summary>
    Public WithEvents VersandDHL As New VersandDHL
    Public WithEvents VersandDPDPrint As New VersandDPDPrint
    Public WithEvents VersandGLS As New VersandGLS
    Public WithEvents VersandEXP As New VersandEXP
    Public WithEvents VersandDPD As New VersandDPD
    Public WithEvents VersandUPS As New VersandUPS

    Private virtualKomma As Boolean
    Dim beep As New cBeep

    Public order As IPluginLP.order
    ''' <summary>
    ''' No New here, so orders stays Nothing until code assigns a Collection. A VisualBasic
    ''' Collection is indexed from 1.
    ''' </summary>
    Public orders As Collection

    Private zeile As Integer
    Private spalte As Integer

    Private editMode As mode
    Private Pack2Versand_Rücksprung As Boolean

    ''' <summary>
    ''' Declared As Object, so any cell value type can be stored here; it is Nothing until first
    ''' assigned.
    ''' </summary>
    Private precellvalue As Object

    ''' <summary>
    ''' Holds the designer's components that need disposing.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes these controls reachable from other classes in the same assembly, not only from
    ''' this form.
    ''' </summary>
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents ÜberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents imgIcons As System.Windows.Forms.ImageList
    Friend WithEvents MandantenauswahlToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents FileSystemWatcher As System.IO.FileSystemWatcher
    Friend WithEvents ÖffnenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents timerScannerimport10s As System.Windows.Forms.Timer
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents ProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NeuesProfilToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TimerScanEnde As System.Windows.Forms.Timer
    Friend WithEvents cmsDelete As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents LagerbereinigungCahrgenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VersandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The DoWork handlers of this worker and of bgwFortschritt run on a thread-pool thread and
    ''' must not touch controls directly. ProgressChanged and RunWorkerCompleted return to the UI
    ''' thread when the work was started from it.
    ''' </summary>
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents EinstellungenVersandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MandantToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PackmodulToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LagermodulToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenLagerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SendDateiErneutErstellenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EtikettmodulToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WandelmodulToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenWandelnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EinstellungenEtikettToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bgwFortschritt As System.ComponentModel.BackgroundWorker
    Friend WithEvents BenutzerWechselnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' Printing output is produced in handlers for this document's PrintPage event, one call per
    ''' page.
    ''' </summary>
    Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
End Class
