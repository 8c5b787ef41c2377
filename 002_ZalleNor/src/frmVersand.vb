' Lets the user filter orders for shipping by order number, order type and start date, and sends
' log messages from the Lexware object and the seven carrier objects into the main log under the
' shipping-module mode. Showing the panel copies the selected profile's filter settings into the
' controls, switches the main mode and queues a grid refresh. Hiding the panel saves the profile
' and switches the mode back. LoadAuftrag presets the order number and type, then refreshes the
' grid at once.
Imports LexCom
Imports IO = System.IO


Partial Public Class frmVersand
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts False and is set to True only by LoadAuftrag.
    ''' </summary>
    Private back2pack As Boolean = False

    Dim WithEvents lw As New Lexware

    Public WithEvents VersandDHL As New VersandDHL
    Public WithEvents VersandDPDPrint As New VersandDPDPrint
    Public WithEvents VersandGLS As New VersandGLS
    Public WithEvents VersandDPD As New VersandDPD
    Public WithEvents VersandUPS As New VersandUPS
    Public WithEvents VersandEXP As New VersandEXP
    Public WithEvents VersandOhne As New VersandOhne

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' TopLevel wird auf "false" gesetzt, damit der Inhalt der Form
        '   als "MDIChild" angezeigt werden kann.
        TopLevel = False
        ' Together with TopLevel off, this lets the form fill whatever container hosts it.
        Me.Dock = DockStyle.Fill
    End Sub

    Public Sub LoadAuftrag(ByVal AuftragsNr As String, ByVal AuftragsKennung As IPlugin.Ordertype)
        back2pack = True
        Txt_VersandAuftragsNr.Text = AuftragsNr
        ' The Ordertype value is used directly as the combo index, so the enum order must match
        ' the item order; a value of 3 selects the fourth entry.
        cmbAuftragsart.SelectedIndex = AuftragsKennung
        RefreshDatagrid()
    End Sub

    ''' <summary>
    ''' The second argument is dropped; only the text and the icon reach the log.
    ''' </summary>
    Private Sub LogEvent(txt As String, zeile As String, icon As frmMain.LogIcons) Handles lw.Message
        AddVersandLog(txt, icon)
    End Sub

    Public Sub AddVersandLog(msg As String, Optional icon As frmMain.LogIcons = frmMain.LogIcons.Info) Handles VersandDHL.AddVersandlog, VersandDPDPrint.AddVersandlog, VersandGLS.AddVersandlog, VersandOhne.AddVersandlog, VersandDPD.AddVersandlog, VersandEXP.AddVersandlog, VersandUPS.AddVersandlog
        main.log.AddLog(msg, "", icon, frmLog.LogMode.Versandmodul)
    End Sub

    Private Sub pnlVersand_VisibleChanged(sender As Object, e As EventArgs) Handles pnlVersand.VisibleChanged
        If pnlVersand.Visible Then

            ' With code "1040" the list is rebuilt with 19 entries, and the 14 placeholders keep
            ' each type at a fixed index: "Rechnung" stays at 3 and "Eingangsrechnung" lands at
            ' 18, which matters because selection is always set by index.
            If selectedProfile.Specialcode.Contains("1040") Then
                cmbAuftragsart.Items.Clear()
                cmbAuftragsart.Items.AddRange(New Object() {"Angebot",
                                        "Auftragsbestätigung",
                                        "Lieferschein",
                                        "Rechnung",
                                        " -                 ",
                                        " -        ",
                                        " -            ",
                                        " -               ",
                                        " -             ",
                                        " -    ",
                                        " -       ",
                                        " -     ",
                                        " -     ",
                                        " -              ",
                                        " -    ",
                                        " -            ",
                                        " -          ",
                                        " -         ",
                                        "Eingangsrechnung"})
            End If

            BtnVersandcreateRGonly.Visible = selectedProfile.v_VersandcreateRGonly

            chkVersandSucheNachAuftragsNr.Visible = selectedProfile.v_SelectionAuftragsVisible
            Txt_VersandAuftragsNr.Visible = selectedProfile.v_SelectionAuftragsVisible

            ' A hidden number search is forced off, whatever the profile stores.
            If selectedProfile.v_SelectionAuftragsVisible = False Then
                chkVersandSucheNachAuftragsNr.Checked = False
            Else
                chkVersandSucheNachAuftragsNr.Checked = selectedProfile.v_SelectionAuftragsNr
                If chkVersandSucheNachAuftragsNr.Checked Then Txt_VersandAuftragsNr.Focus()
            End If

            ' A start date more than a month old is reset to today; a stored date 40 days back is
            ' replaced, one 20 days back is kept.
            If selectedProfile.v_SelectiondateVon.AddMonths(1).Ticks < Now.Ticks Then selectedProfile.v_SelectiondateVon = Now.Date
            DateTimePickerVon.Value = selectedProfile.v_SelectiondateVon
            Try
                ' A stored index past the end of the list throws, so the first entry is used
                ' instead.
                cmbAuftragsart.SelectedIndex = selectedProfile.v_Auftragsart
            Catch ex As Exception
                cmbAuftragsart.SelectedIndex = 0
            End Try
            chkohne_Paketmarke_only.Checked = selectedProfile.v_Option_frankiert
            chkmit_nicht_zugewiesene_Lieferart.Checked = selectedProfile.v_Option_nicht_zugewiesene_Lieferart

            main.Modus = main.modustype.Lexversand
            ' Under Mono the grid, filled before it is laid out, rebuilds its columns from the data source: the refresh
            ' runs once the panel is shown.
            BeginInvoke(New MethodInvoker(AddressOf RefreshDatagrid))
        Else
            ' The profile is saved only when one is selected.
            If selectedProfile IsNot Nothing Then
                BtnVersandcreateRGonly.Visible = selectedProfile.v_VersandcreateRGonly
                ' The profile is written to the path stored under the "profil" setting.
                Serializer.SerializeProfile(selectedProfile, rw.Read("profil", "", ""))
            End If
            main.Modus = main.modustype.Zallenor
        End If
    End Sub

End Class
