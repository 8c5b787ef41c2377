<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmWandeln
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlWandeln = New System.Windows.Forms.Panel()
        Me.pnlWandelnLog = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.cmbWandelnSrcArtikel = New System.Windows.Forms.ComboBox()
        Me.lblArtikel = New System.Windows.Forms.Label()
        Me.cmbSub = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnWandelnAuftrPosanzeigen = New System.Windows.Forms.Button()
        Me.cmbWandelnLiefNr = New System.Windows.Forms.ComboBox()
        Me.txtWandelnLieferantNr = New System.Windows.Forms.Label()
        Me.cmbWandelnAuftragsKennung = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmbWandelnAuftragsNr = New System.Windows.Forms.ComboBox()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.chkWandeln_QuellposAsTP = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cmbWandelnZielKdNr = New System.Windows.Forms.ComboBox()
        Me.btnWandeln = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbWandelnZuAuftragsKennung = New System.Windows.Forms.ComboBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.dgvWandelnDest = New System.Windows.Forms.DataGridView()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.dgvWandelnSrc = New System.Windows.Forms.DataGridView()
        Me.pnlWandeln.SuspendLayout()
        Me.pnlWandelnLog.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        CType(Me.dgvWandelnDest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox21.SuspendLayout()
        CType(Me.dgvWandelnSrc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlWandeln
        '
        Me.pnlWandeln.Controls.Add(Me.pnlWandelnLog)
        Me.pnlWandeln.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWandeln.Location = New System.Drawing.Point(0, 0)
        Me.pnlWandeln.Name = "pnlWandeln"
        Me.pnlWandeln.Size = New System.Drawing.Size(1264, 400)
        Me.pnlWandeln.TabIndex = 7
        '
        'pnlWandelnLog
        '
        Me.pnlWandelnLog.Controls.Add(Me.TableLayoutPanel4)
        Me.pnlWandelnLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlWandelnLog.Location = New System.Drawing.Point(0, 0)
        Me.pnlWandelnLog.Name = "pnlWandelnLog"
        Me.pnlWandelnLog.Size = New System.Drawing.Size(1264, 400)
        Me.pnlWandelnLog.TabIndex = 4
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.GroupBox20, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.GroupBox22, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.GroupBox23, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.GroupBox21, 0, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(1264, 400)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.cmbWandelnSrcArtikel)
        Me.GroupBox20.Controls.Add(Me.lblArtikel)
        Me.GroupBox20.Controls.Add(Me.cmbSub)
        Me.GroupBox20.Controls.Add(Me.Label1)
        Me.GroupBox20.Controls.Add(Me.btnWandelnAuftrPosanzeigen)
        Me.GroupBox20.Controls.Add(Me.cmbWandelnLiefNr)
        Me.GroupBox20.Controls.Add(Me.txtWandelnLieferantNr)
        Me.GroupBox20.Controls.Add(Me.cmbWandelnAuftragsKennung)
        Me.GroupBox20.Controls.Add(Me.Label31)
        Me.GroupBox20.Controls.Add(Me.Label30)
        Me.GroupBox20.Controls.Add(Me.cmbWandelnAuftragsNr)
        Me.GroupBox20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox20.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(626, 134)
        Me.GroupBox20.TabIndex = 0
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Quellauftrag"
        '
        'cmbWandelnSrcArtikel
        '
        Me.cmbWandelnSrcArtikel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWandelnSrcArtikel.FormattingEnabled = True
        Me.cmbWandelnSrcArtikel.Location = New System.Drawing.Point(339, 63)
        Me.cmbWandelnSrcArtikel.Name = "cmbWandelnSrcArtikel"
        Me.cmbWandelnSrcArtikel.Size = New System.Drawing.Size(85, 21)
        Me.cmbWandelnSrcArtikel.TabIndex = 15
        '
        'lblArtikel
        '
        Me.lblArtikel.AutoSize = True
        Me.lblArtikel.Location = New System.Drawing.Point(276, 66)
        Me.lblArtikel.Name = "lblArtikel"
        Me.lblArtikel.Size = New System.Drawing.Size(44, 13)
        Me.lblArtikel.TabIndex = 14
        Me.lblArtikel.Text = "Position"
        Me.lblArtikel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbSub
        '
        Me.cmbSub.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSub.FormattingEnabled = True
        Me.cmbSub.Location = New System.Drawing.Point(339, 26)
        Me.cmbSub.Name = "cmbSub"
        Me.cmbSub.Size = New System.Drawing.Size(85, 21)
        Me.cmbSub.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(276, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Teilauftrag"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnWandelnAuftrPosanzeigen
        '
        Me.btnWandelnAuftrPosanzeigen.Location = New System.Drawing.Point(446, 27)
        Me.btnWandelnAuftrPosanzeigen.Name = "btnWandelnAuftrPosanzeigen"
        Me.btnWandelnAuftrPosanzeigen.Size = New System.Drawing.Size(123, 95)
        Me.btnWandelnAuftrPosanzeigen.TabIndex = 11
        Me.btnWandelnAuftrPosanzeigen.Text = "aktualisieren"
        Me.btnWandelnAuftrPosanzeigen.UseVisualStyleBackColor = True
        '
        'cmbWandelnLiefNr
        '
        Me.cmbWandelnLiefNr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWandelnLiefNr.FormattingEnabled = True
        Me.cmbWandelnLiefNr.Location = New System.Drawing.Point(132, 100)
        Me.cmbWandelnLiefNr.Name = "cmbWandelnLiefNr"
        Me.cmbWandelnLiefNr.Size = New System.Drawing.Size(292, 21)
        Me.cmbWandelnLiefNr.TabIndex = 6
        '
        'txtWandelnLieferantNr
        '
        Me.txtWandelnLieferantNr.AutoSize = True
        Me.txtWandelnLieferantNr.Location = New System.Drawing.Point(28, 103)
        Me.txtWandelnLieferantNr.Name = "txtWandelnLieferantNr"
        Me.txtWandelnLieferantNr.Size = New System.Drawing.Size(97, 13)
        Me.txtWandelnLieferantNr.TabIndex = 5
        Me.txtWandelnLieferantNr.Text = "Lieferantennummer"
        '
        'cmbWandelnAuftragsKennung
        '
        Me.cmbWandelnAuftragsKennung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWandelnAuftragsKennung.Enabled = False
        Me.cmbWandelnAuftragsKennung.FormattingEnabled = True
        Me.cmbWandelnAuftragsKennung.Location = New System.Drawing.Point(132, 63)
        Me.cmbWandelnAuftragsKennung.Name = "cmbWandelnAuftragsKennung"
        Me.cmbWandelnAuftragsKennung.Size = New System.Drawing.Size(137, 21)
        Me.cmbWandelnAuftragsKennung.TabIndex = 3
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(28, 66)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(58, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Auftragsart"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(28, 29)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(83, 13)
        Me.Label30.TabIndex = 1
        Me.Label30.Text = "Auftragsnummer"
        '
        'cmbWandelnAuftragsNr
        '
        Me.cmbWandelnAuftragsNr.FormattingEnabled = True
        Me.cmbWandelnAuftragsNr.Location = New System.Drawing.Point(133, 26)
        Me.cmbWandelnAuftragsNr.Name = "cmbWandelnAuftragsNr"
        Me.cmbWandelnAuftragsNr.Size = New System.Drawing.Size(137, 21)
        Me.cmbWandelnAuftragsNr.TabIndex = 4
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.chkWandeln_QuellposAsTP)
        Me.GroupBox22.Controls.Add(Me.Label33)
        Me.GroupBox22.Controls.Add(Me.cmbWandelnZielKdNr)
        Me.GroupBox22.Controls.Add(Me.btnWandeln)
        Me.GroupBox22.Controls.Add(Me.Label32)
        Me.GroupBox22.Controls.Add(Me.cmbWandelnZuAuftragsKennung)
        Me.GroupBox22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox22.Location = New System.Drawing.Point(635, 3)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(626, 134)
        Me.GroupBox22.TabIndex = 1
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Zielauftrag"
        '
        'chkWandeln_QuellposAsTP
        '
        Me.chkWandeln_QuellposAsTP.AutoSize = True
        Me.chkWandeln_QuellposAsTP.Location = New System.Drawing.Point(14, 102)
        Me.chkWandeln_QuellposAsTP.Name = "chkWandeln_QuellposAsTP"
        Me.chkWandeln_QuellposAsTP.Size = New System.Drawing.Size(218, 17)
        Me.chkWandeln_QuellposAsTP.TabIndex = 11
        Me.chkWandeln_QuellposAsTP.Text = "Quellartikel als Textposition in Zielauftrag"
        Me.chkWandeln_QuellposAsTP.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(14, 66)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(81, 13)
        Me.Label33.TabIndex = 10
        Me.Label33.Text = "Kundennummer"
        '
        'cmbWandelnZielKdNr
        '
        Me.cmbWandelnZielKdNr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWandelnZielKdNr.FormattingEnabled = True
        Me.cmbWandelnZielKdNr.Location = New System.Drawing.Point(116, 63)
        Me.cmbWandelnZielKdNr.Name = "cmbWandelnZielKdNr"
        Me.cmbWandelnZielKdNr.Size = New System.Drawing.Size(292, 21)
        Me.cmbWandelnZielKdNr.TabIndex = 9
        '
        'btnWandeln
        '
        Me.btnWandeln.Location = New System.Drawing.Point(427, 27)
        Me.btnWandeln.Name = "btnWandeln"
        Me.btnWandeln.Size = New System.Drawing.Size(123, 95)
        Me.btnWandeln.TabIndex = 8
        Me.btnWandeln.Text = "Auftrag erstellen"
        Me.btnWandeln.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(14, 30)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(74, 13)
        Me.Label32.TabIndex = 5
        Me.Label32.Text = "Zielauftragsart"
        '
        'cmbWandelnZuAuftragsKennung
        '
        Me.cmbWandelnZuAuftragsKennung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWandelnZuAuftragsKennung.Enabled = False
        Me.cmbWandelnZuAuftragsKennung.FormattingEnabled = True
        Me.cmbWandelnZuAuftragsKennung.Location = New System.Drawing.Point(116, 27)
        Me.cmbWandelnZuAuftragsKennung.Name = "cmbWandelnZuAuftragsKennung"
        Me.cmbWandelnZuAuftragsKennung.Size = New System.Drawing.Size(138, 21)
        Me.cmbWandelnZuAuftragsKennung.TabIndex = 4
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.dgvWandelnDest)
        Me.GroupBox23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox23.Location = New System.Drawing.Point(635, 143)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(626, 254)
        Me.GroupBox23.TabIndex = 1
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Artikelpositionen Zielauftrag"
        '
        'dgvWandelnDest
        '
        Me.dgvWandelnDest.AllowUserToAddRows = False
        Me.dgvWandelnDest.AllowUserToDeleteRows = False
        Me.dgvWandelnDest.AllowUserToResizeRows = False
        Me.dgvWandelnDest.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWandelnDest.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvWandelnDest.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWandelnDest.DefaultCellStyle = DataGridViewCellStyle5
        Me.dgvWandelnDest.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWandelnDest.Location = New System.Drawing.Point(3, 16)
        Me.dgvWandelnDest.MultiSelect = False
        Me.dgvWandelnDest.Name = "dgvWandelnDest"
        Me.dgvWandelnDest.ReadOnly = True
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWandelnDest.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgvWandelnDest.RowHeadersVisible = False
        Me.dgvWandelnDest.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgvWandelnDest.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvWandelnDest.Size = New System.Drawing.Size(620, 235)
        Me.dgvWandelnDest.TabIndex = 1
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.dgvWandelnSrc)
        Me.GroupBox21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox21.Location = New System.Drawing.Point(3, 143)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(626, 254)
        Me.GroupBox21.TabIndex = 1
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Artikelpositionen Quellauftrag"
        '
        'dgvWandelnSrc
        '
        Me.dgvWandelnSrc.AllowUserToAddRows = False
        Me.dgvWandelnSrc.AllowUserToDeleteRows = False
        Me.dgvWandelnSrc.AllowUserToResizeRows = False
        Me.dgvWandelnSrc.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWandelnSrc.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvWandelnSrc.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvWandelnSrc.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvWandelnSrc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvWandelnSrc.Location = New System.Drawing.Point(3, 16)
        Me.dgvWandelnSrc.MultiSelect = False
        Me.dgvWandelnSrc.Name = "dgvWandelnSrc"
        Me.dgvWandelnSrc.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvWandelnSrc.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvWandelnSrc.RowHeadersVisible = False
        Me.dgvWandelnSrc.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.dgvWandelnSrc.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvWandelnSrc.Size = New System.Drawing.Size(620, 235)
        Me.dgvWandelnSrc.TabIndex = 0
        '
        'frmWandeln
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 400)
        Me.Controls.Add(Me.pnlWandeln)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1264, 400)
        Me.Name = "frmWandeln"
        Me.Text = "frmWandeln"
        Me.pnlWandeln.ResumeLayout(False)
        Me.pnlWandelnLog.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        CType(Me.dgvWandelnDest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox21.ResumeLayout(False)
        CType(Me.dgvWandelnSrc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlWandeln As Panel
    Friend WithEvents pnlWandelnLog As Panel
    Friend WithEvents TableLayoutPanel4 As TableLayoutPanel
    Friend WithEvents GroupBox20 As GroupBox
    Friend WithEvents btnWandelnAuftrPosanzeigen As Button
    Friend WithEvents cmbWandelnLiefNr As ComboBox
    Friend WithEvents txtWandelnLieferantNr As Label
    Friend WithEvents cmbWandelnAuftragsNr As ComboBox
    Friend WithEvents cmbWandelnAuftragsKennung As ComboBox
    Friend WithEvents Label31 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents GroupBox22 As GroupBox
    Friend WithEvents chkWandeln_QuellposAsTP As CheckBox
    Friend WithEvents Label33 As Label
    Friend WithEvents cmbWandelnZielKdNr As ComboBox
    Friend WithEvents btnWandeln As Button
    Friend WithEvents Label32 As Label
    Friend WithEvents cmbWandelnZuAuftragsKennung As ComboBox
    Friend WithEvents GroupBox23 As GroupBox
    Friend WithEvents dgvWandelnDest As DataGridView
    Friend WithEvents GroupBox21 As GroupBox
    Friend WithEvents dgvWandelnSrc As DataGridView
    Friend WithEvents cmbSub As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbWandelnSrcArtikel As ComboBox
    Friend WithEvents lblArtikel As Label
End Class
