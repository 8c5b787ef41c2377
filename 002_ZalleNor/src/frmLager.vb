' Declares the controls of a Windows Forms window as fields, together with the container for its
' designer components and one private field that holds an editing state. Dispose first releases
' the components held in that container and then lets the base Form finish its own cleanup. Code
' in other parts of this partial class can attach event handlers to the controls because each
' control field is declared WithEvents.
Imports RestSharp
Imports System.IO
Imports System
Imports System.Diagnostics
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Data.Common
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports System.Data.SqlClient
Imports LexCom

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs even if releasing the components
        ' throws, so the form's window handle is always freed.
        Try
            ' When disposing is False the call comes from the finalizer, and managed components
            ' must not be touched. The components field stays Nothing when the form has no
            ' designer components, so the check avoids a null reference.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets Handles clauses in other parts of this class bind to these controls,
    ''' and lets other code in the same assembly reach them.
    ''' </summary>
    Friend WithEvents btnLagerImportListe As System.Windows.Forms.Button
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents rbnArtikeletiketten As System.Windows.Forms.RadioButton
    Friend WithEvents rbLagerBuchungsliste As System.Windows.Forms.RadioButton
    Friend WithEvents rbLagerEinzelbuchung As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents cmbLagerLxLager As System.Windows.Forms.ComboBox
    Friend WithEvents rbEinbuchen As System.Windows.Forms.RadioButton
    Friend WithEvents rbnKorrektur As System.Windows.Forms.RadioButton
    Friend WithEvents rbAusbuchen As System.Windows.Forms.RadioButton
    Friend WithEvents rbUmbuchen As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents txtumbLagerVon As System.Windows.Forms.TextBox
    Friend WithEvents lblArtikel As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtumbArtikel As System.Windows.Forms.TextBox
    Friend WithEvents txtumbMenge As System.Windows.Forms.TextBox
    Friend WithEvents txtumbLagerZu As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents lblGesamtmenge As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblLagerArtikelbezeichnung As System.Windows.Forms.Label
    Friend WithEvents lblLagerArtikellagerort As System.Windows.Forms.Label
    Friend WithEvents btnKorrektur As System.Windows.Forms.Button
    Friend WithEvents btnUmbverwerfen As System.Windows.Forms.Button
    Friend WithEvents btnEinbuchen As System.Windows.Forms.Button
    Friend WithEvents btnUmbuchen As System.Windows.Forms.Button
    Friend WithEvents btnPrintArtikeletikett As System.Windows.Forms.Button
    Friend WithEvents btnAusbuchen As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GroupFiles As System.Windows.Forms.GroupBox
    Friend WithEvents ListViewFiles As System.Windows.Forms.ListView
    ''' <summary>
    ''' The watcher only delivers its file events to a handler through this WithEvents binding.
    ''' </summary>
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbLagerLxLagerZu As System.Windows.Forms.ComboBox
    Friend WithEvents cmbLagerLxLagerVon As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label

    ''' <summary>
    ''' Dim at class level makes this field Private. Until code assigns it, it holds the default
    ''' value of mode.
    ''' </summary>
    Dim editMode As mode

End Class
