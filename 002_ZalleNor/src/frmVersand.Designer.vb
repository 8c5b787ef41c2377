<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVersand
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVersand))
        Me.pnlVersand = New System.Windows.Forms.Panel()
        Me.TablePanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvVersand = New System.Windows.Forms.DataGridView()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BtnVersandcreateRGonly = New System.Windows.Forms.Button()
        Me.BtnPDFPreview = New System.Windows.Forms.Button()
        Me.chkVersandSucheNachAuftragsNr = New System.Windows.Forms.CheckBox()
        Me.Txt_VersandAuftragsNr = New System.Windows.Forms.TextBox()
        Me.cmbAbschluss = New System.Windows.Forms.ComboBox()
        Me.btnAbschluss = New System.Windows.Forms.Button()
        Me.btnAktualisieren = New System.Windows.Forms.Button()
        Me.btnMark = New System.Windows.Forms.Button()
        Me.btnEtikettenErstellen = New System.Windows.Forms.Button()
        Me.chkmit_nicht_zugewiesene_Lieferart = New System.Windows.Forms.CheckBox()
        Me.chkohne_Paketmarke_only = New System.Windows.Forms.CheckBox()
        Me.cmbAuftragsart = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.DateTimePickerVon = New System.Windows.Forms.DateTimePicker()
        Me.DateTimePickerBis = New System.Windows.Forms.DateTimePicker()
        Me.ImageListStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlVersand.SuspendLayout()
        Me.TablePanel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvVersand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlVersand
        '
        Me.pnlVersand.Controls.Add(Me.TablePanel2)
        Me.pnlVersand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlVersand.Location = New System.Drawing.Point(0, 0)
        Me.pnlVersand.Name = "pnlVersand"
        Me.pnlVersand.Size = New System.Drawing.Size(1264, 600)
        Me.pnlVersand.TabIndex = 7
        '
        'TablePanel2
        '
        Me.TablePanel2.ColumnCount = 1
        Me.TablePanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TablePanel2.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TablePanel2.Controls.Add(Me.GroupBox6, 0, 0)
        Me.TablePanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TablePanel2.Location = New System.Drawing.Point(0, 0)
        Me.TablePanel2.Name = "TablePanel2"
        Me.TablePanel2.RowCount = 2
        Me.TablePanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TablePanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TablePanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TablePanel2.Size = New System.Drawing.Size(1264, 600)
        Me.TablePanel2.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvVersand)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1258, 469)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Auftragsliste"
        '
        'dgvVersand
        '
        Me.dgvVersand.AllowUserToAddRows = False
        Me.dgvVersand.AllowUserToResizeRows = False
        Me.dgvVersand.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvVersand.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvVersand.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvVersand.Cursor = System.Windows.Forms.Cursors.Default
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvVersand.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvVersand.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvVersand.Location = New System.Drawing.Point(3, 16)
        Me.dgvVersand.Name = "dgvVersand"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvVersand.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgvVersand.RowHeadersVisible = False
        Me.dgvVersand.Size = New System.Drawing.Size(1252, 450)
        Me.dgvVersand.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BtnVersandcreateRGonly)
        Me.GroupBox6.Controls.Add(Me.BtnPDFPreview)
        Me.GroupBox6.Controls.Add(Me.chkVersandSucheNachAuftragsNr)
        Me.GroupBox6.Controls.Add(Me.Txt_VersandAuftragsNr)
        Me.GroupBox6.Controls.Add(Me.cmbAbschluss)
        Me.GroupBox6.Controls.Add(Me.btnAbschluss)
        Me.GroupBox6.Controls.Add(Me.btnAktualisieren)
        Me.GroupBox6.Controls.Add(Me.btnMark)
        Me.GroupBox6.Controls.Add(Me.btnEtikettenErstellen)
        Me.GroupBox6.Controls.Add(Me.chkmit_nicht_zugewiesene_Lieferart)
        Me.GroupBox6.Controls.Add(Me.chkohne_Paketmarke_only)
        Me.GroupBox6.Controls.Add(Me.cmbAuftragsart)
        Me.GroupBox6.Controls.Add(Me.Label17)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.DateTimePickerVon)
        Me.GroupBox6.Controls.Add(Me.DateTimePickerBis)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(1258, 119)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Exporteinstellungen"
        '
        'BtnVersandcreateRGonly
        '
        Me.BtnVersandcreateRGonly.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnVersandcreateRGonly.Location = New System.Drawing.Point(970, 16)
        Me.BtnVersandcreateRGonly.Name = "BtnVersandcreateRGonly"
        Me.BtnVersandcreateRGonly.Padding = New System.Windows.Forms.Padding(3)
        Me.BtnVersandcreateRGonly.Size = New System.Drawing.Size(95, 100)
        Me.BtnVersandcreateRGonly.TabIndex = 22
        Me.BtnVersandcreateRGonly.Text = "Weiterführen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "zur Rechnung"
        Me.BtnVersandcreateRGonly.UseVisualStyleBackColor = True
        Me.BtnVersandcreateRGonly.Visible = False
        '
        'BtnPDFPreview
        '
        Me.BtnPDFPreview.Enabled = False
        Me.BtnPDFPreview.Location = New System.Drawing.Point(574, 86)
        Me.BtnPDFPreview.Name = "BtnPDFPreview"
        Me.BtnPDFPreview.Size = New System.Drawing.Size(95, 23)
        Me.BtnPDFPreview.TabIndex = 21
        Me.BtnPDFPreview.Text = "PDF erstellen"
        Me.BtnPDFPreview.UseVisualStyleBackColor = True
        '
        'chkVersandSucheNachAuftragsNr
        '
        Me.chkVersandSucheNachAuftragsNr.AutoSize = True
        Me.chkVersandSucheNachAuftragsNr.Location = New System.Drawing.Point(335, 89)
        Me.chkVersandSucheNachAuftragsNr.Name = "chkVersandSucheNachAuftragsNr"
        Me.chkVersandSucheNachAuftragsNr.Size = New System.Drawing.Size(85, 17)
        Me.chkVersandSucheNachAuftragsNr.TabIndex = 20
        Me.chkVersandSucheNachAuftragsNr.Text = "Auftrags-Nr.:"
        Me.chkVersandSucheNachAuftragsNr.UseVisualStyleBackColor = True
        Me.chkVersandSucheNachAuftragsNr.Visible = False
        '
        'Txt_VersandAuftragsNr
        '
        Me.Txt_VersandAuftragsNr.Enabled = False
        Me.Txt_VersandAuftragsNr.Location = New System.Drawing.Point(420, 87)
        Me.Txt_VersandAuftragsNr.Multiline = True
        Me.Txt_VersandAuftragsNr.Name = "Txt_VersandAuftragsNr"
        Me.Txt_VersandAuftragsNr.Size = New System.Drawing.Size(145, 20)
        Me.Txt_VersandAuftragsNr.TabIndex = 18
        Me.Txt_VersandAuftragsNr.Visible = False
        '
        'cmbAbschluss
        '
        Me.cmbAbschluss.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAbschluss.FormattingEnabled = True
        Me.cmbAbschluss.Items.AddRange(New Object() {"DHL", "DPD", "GLS", "UPS"})
        Me.cmbAbschluss.Location = New System.Drawing.Point(670, 87)
        Me.cmbAbschluss.Name = "cmbAbschluss"
        Me.cmbAbschluss.Size = New System.Drawing.Size(95, 21)
        Me.cmbAbschluss.TabIndex = 17
        '
        'btnAbschluss
        '
        Me.btnAbschluss.Location = New System.Drawing.Point(670, 16)
        Me.btnAbschluss.Name = "btnAbschluss"
        Me.btnAbschluss.Padding = New System.Windows.Forms.Padding(3)
        Me.btnAbschluss.Size = New System.Drawing.Size(95, 68)
        Me.btnAbschluss.TabIndex = 16
        Me.btnAbschluss.Text = "Versand-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Abschluss für:"
        Me.btnAbschluss.UseVisualStyleBackColor = True
        '
        'btnAktualisieren
        '
        Me.btnAktualisieren.Location = New System.Drawing.Point(574, 16)
        Me.btnAktualisieren.Name = "btnAktualisieren"
        Me.btnAktualisieren.Padding = New System.Windows.Forms.Padding(3)
        Me.btnAktualisieren.Size = New System.Drawing.Size(95, 68)
        Me.btnAktualisieren.TabIndex = 0
        Me.btnAktualisieren.Text = "Tabelle" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "aktualisieren"
        Me.btnAktualisieren.UseVisualStyleBackColor = True
        '
        'btnMark
        '
        Me.btnMark.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnMark.Location = New System.Drawing.Point(1065, 16)
        Me.btnMark.Name = "btnMark"
        Me.btnMark.Padding = New System.Windows.Forms.Padding(3)
        Me.btnMark.Size = New System.Drawing.Size(95, 100)
        Me.btnMark.TabIndex = 14
        Me.btnMark.Text = "Markierungen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) &
    "entfernen"
        Me.btnMark.UseVisualStyleBackColor = True
        '
        'btnEtikettenErstellen
        '
        Me.btnEtikettenErstellen.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEtikettenErstellen.Location = New System.Drawing.Point(1160, 16)
        Me.btnEtikettenErstellen.Name = "btnEtikettenErstellen"
        Me.btnEtikettenErstellen.Padding = New System.Windows.Forms.Padding(3)
        Me.btnEtikettenErstellen.Size = New System.Drawing.Size(95, 100)
        Me.btnEtikettenErstellen.TabIndex = 0
        Me.btnEtikettenErstellen.Text = "Versandlabel" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "generieren"
        Me.btnEtikettenErstellen.UseVisualStyleBackColor = True
        '
        'chkmit_nicht_zugewiesene_Lieferart
        '
        Me.chkmit_nicht_zugewiesene_Lieferart.AutoSize = True
        Me.chkmit_nicht_zugewiesene_Lieferart.Location = New System.Drawing.Point(15, 89)
        Me.chkmit_nicht_zugewiesene_Lieferart.Name = "chkmit_nicht_zugewiesene_Lieferart"
        Me.chkmit_nicht_zugewiesene_Lieferart.Size = New System.Drawing.Size(229, 17)
        Me.chkmit_nicht_zugewiesene_Lieferart.TabIndex = 15
        Me.chkmit_nicht_zugewiesene_Lieferart.Text = "nicht zugewiesene Lieferarten mit anzeigen"
        Me.chkmit_nicht_zugewiesene_Lieferart.UseVisualStyleBackColor = True
        '
        'chkohne_Paketmarke_only
        '
        Me.chkohne_Paketmarke_only.AutoSize = True
        Me.chkohne_Paketmarke_only.Location = New System.Drawing.Point(15, 60)
        Me.chkohne_Paketmarke_only.Name = "chkohne_Paketmarke_only"
        Me.chkohne_Paketmarke_only.Size = New System.Drawing.Size(221, 17)
        Me.chkohne_Paketmarke_only.TabIndex = 13
        Me.chkohne_Paketmarke_only.Text = "auch Aufträge mit Paketmarken anzeigen"
        Me.chkohne_Paketmarke_only.UseVisualStyleBackColor = True
        '
        'cmbAuftragsart
        '
        Me.cmbAuftragsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuftragsart.FormattingEnabled = True
        Me.cmbAuftragsart.Items.AddRange(New Object() {"Angebot", "Auftragsbestätigung", "Lieferschein", "Rechnung"})
        Me.cmbAuftragsart.Location = New System.Drawing.Point(420, 58)
        Me.cmbAuftragsart.Name = "cmbAuftragsart"
        Me.cmbAuftragsart.Size = New System.Drawing.Size(145, 21)
        Me.cmbAuftragsart.TabIndex = 12
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(351, 61)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(61, 13)
        Me.Label17.TabIndex = 11
        Me.Label17.Text = "Auftragsart:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(9, 31)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(69, 13)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "Zeitraum von"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(321, 31)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(20, 13)
        Me.Label15.TabIndex = 9
        Me.Label15.Text = "bis"
        '
        'DateTimePickerVon
        '
        Me.DateTimePickerVon.CustomFormat = ""
        Me.DateTimePickerVon.Location = New System.Drawing.Point(95, 28)
        Me.DateTimePickerVon.Name = "DateTimePickerVon"
        Me.DateTimePickerVon.Size = New System.Drawing.Size(210, 20)
        Me.DateTimePickerVon.TabIndex = 8
        '
        'DateTimePickerBis
        '
        Me.DateTimePickerBis.CustomFormat = ""
        Me.DateTimePickerBis.Location = New System.Drawing.Point(355, 28)
        Me.DateTimePickerBis.Name = "DateTimePickerBis"
        Me.DateTimePickerBis.Size = New System.Drawing.Size(210, 20)
        Me.DateTimePickerBis.TabIndex = 7
        '
        'ImageListStatus
        '
        Me.ImageListStatus.ImageStream = CType(resources.GetObject("ImageListStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ' The resx holds no ImageStream: blank placeholder images, one per key below.
        If Me.ImageListStatus.Images.Count = 0 Then Me.ImageListStatus.Images.AddRange({New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16)})
        Me.ImageListStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListStatus.Images.SetKeyName(0, "Paket.png")
        Me.ImageListStatus.Images.SetKeyName(1, "unterwegs.png")
        '
        'frmVersand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 600)
        Me.Controls.Add(Me.pnlVersand)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1264, 600)
        Me.Name = "frmVersand"
        Me.Text = "frmVersand"
        Me.pnlVersand.ResumeLayout(False)
        Me.TablePanel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvVersand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents pnlVersand As Panel
    Friend WithEvents TablePanel2 As TableLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dgvVersand As DataGridView
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents cmbAbschluss As ComboBox
    Friend WithEvents btnAbschluss As Button
    Friend WithEvents btnAktualisieren As Button
    Friend WithEvents btnMark As Button
    Friend WithEvents btnEtikettenErstellen As Button
    Friend WithEvents chkmit_nicht_zugewiesene_Lieferart As CheckBox
    Friend WithEvents chkohne_Paketmarke_only As CheckBox
    Friend WithEvents cmbAuftragsart As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents DateTimePickerVon As DateTimePicker
    Friend WithEvents DateTimePickerBis As DateTimePicker
    Friend WithEvents chkVersandSucheNachAuftragsNr As CheckBox
    Friend WithEvents Txt_VersandAuftragsNr As TextBox
    Friend WithEvents ImageListStatus As ImageList
    Friend WithEvents BtnPDFPreview As Button
    Friend WithEvents BtnVersandcreateRGonly As Button

End Class
