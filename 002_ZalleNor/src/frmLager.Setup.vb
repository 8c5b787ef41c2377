' Hosts the warehouse screen as an embedded, docked form and restores its saved options each time
' it becomes visible. Messages raised by the Lexware object are routed into the log under the
' warehouse log mode. Choosing the booking-in option records the choice and enables only the
' controls that booking in needs.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.IO
Imports LexCom
Imports ZalleNor.Lexware
Imports Microsoft.VisualBasic.FileSystem
Imports Newtonsoft.Json
Imports Renci.SshNet.Sftp

Partial Public Class frmLager
    Inherits System.Windows.Forms.Form

    Dim WithEvents lw As New Lexware

    Sub New()

        ' Dieser Aufruf ist für den Designer.
        InitializeComponent()
        ' A form with TopLevel False can be added to another control's Controls collection.
        ' Docking to Fill then makes it take up the whole host.
        Me.TopLevel = False
        Me.Dock = DockStyle.Fill
    End Sub

    Private Sub frmLager_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged


        ' The stored text is converted with CBool, and "False" is the fallback when nothing is
        ' stored.
        rbLagerBuchungsliste.Checked = CBool(rw.Read("rbLagerBuchungsliste", CStr(False), ""))

        GetcmbLagerLxLager()
        ReloadOptions()
        RefreshFiles()

        If selectedProfile.LagerBuchungsartSpeichern Then
            Dim last As String = rw.Read("Lager", "Umbuchen", "")
            ' Only these four exact strings select a button, so "Ausbuchen" checks rbAusbuchen;
            ' any other value leaves the buttons as they are.
            Select Case last
                Case "Einbuchen"
                    rbEinbuchen.Checked = True
                Case "Ausbuchen"
                    rbAusbuchen.Checked = True
                Case "Korrektur"
                    rbnKorrektur.Checked = True
                Case "Umbuchen"
                    rbUmbuchen.Checked = True
            End Select
        End If
        ' This runs the button's Click handler after the options and files have been loaded.
        btnUmbverwerfen.PerformClick()
    End Sub

    Private Sub LogEvent(txt As String, zeile As String, icon As frmMain.LogIcons) Handles lw.Message
        AddLogLager(txt, zeile, icon)
    End Sub

    Sub AddLogLager(msg As String, Optional row As String = "", Optional icon As frmMain.LogIcons = frmMain.LogIcons.Info)
        log.AddLog(msg, row, icon, frmLog.LogMode.Lagermodul)
    End Sub

    Private Sub rbEinbuchen_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbEinbuchen.CheckedChanged
        ' CheckedChanged also fires when the button is cleared, so the work is done only when it
        ' becomes checked.
        If rbEinbuchen.Checked Then
            rw.Save("Lager", "Einbuchen", "")
            ' With Option Strict Off, the integer 3 is converted implicitly to the string "3" for
            ' the row parameter.
            AddLogLager("Einstellung Einbuchung gewählt", 3)
            txtumbLagerVon.Enabled = False
            txtumbLagerZu.Enabled = True
            btnEinbuchen.Enabled = True
            btnUmbuchen.Enabled = False
            btnAusbuchen.Enabled = False
            btnKorrektur.Enabled = False


        End If
    End Sub
End Class
