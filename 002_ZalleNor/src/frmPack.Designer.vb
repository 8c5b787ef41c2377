Partial Class frmPack
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlPack = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.dgv = New System.Windows.Forms.DataGridView()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.dgvInput = New System.Windows.Forms.DataGridView()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvFiles = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupFiles = New System.Windows.Forms.GroupBox()
        Me.ListViewFiles = New System.Windows.Forms.ListView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbPackLager = New System.Windows.Forms.ComboBox()
        Me.btnPacklisteErstellen = New System.Windows.Forms.Button()
        Me.btnEinlesen = New System.Windows.Forms.Button()
        Me.btnverwerfen = New System.Windows.Forms.Button()
        Me.btnWeiterf = New System.Windows.Forms.Button()
        Me.GroupBoxAuftragsInfo = New System.Windows.Forms.GroupBox()
        Me.txtAnschrift1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAuftrag2 = New System.Windows.Forms.Label()
        Me.txtAuftrag1 = New System.Windows.Forms.Label()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.pnlPack.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.dgvInput, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFiles, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupFiles.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBoxAuftragsInfo.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlPack
        '
        Me.pnlPack.Controls.Add(Me.SplitContainer1)
        Me.pnlPack.Controls.Add(Me.GroupBox3)
        Me.pnlPack.Controls.Add(Me.GroupBoxAuftragsInfo)
        Me.pnlPack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPack.Location = New System.Drawing.Point(0, 0)
        Me.pnlPack.Name = "pnlPack"
        Me.pnlPack.Size = New System.Drawing.Size(1264, 300)
        Me.pnlPack.TabIndex = 13
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 100)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgv)
        Me.SplitContainer1.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Panel1MinSize = 50
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Panel2MinSize = 50
        Me.SplitContainer1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SplitContainer1.Size = New System.Drawing.Size(1264, 200)
        Me.SplitContainer1.SplitterDistance = 96
        Me.SplitContainer1.TabIndex = 13
        '
        'dgv
        '
        Me.dgv.AllowUserToAddRows = False
        Me.dgv.AllowUserToDeleteRows = False
        Me.dgv.AllowUserToResizeRows = False
        Me.dgv.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgv.BackgroundColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgv.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgv.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgv.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgv.Location = New System.Drawing.Point(0, 0)
        Me.dgv.MultiSelect = False
        Me.dgv.Name = "dgv"
        Me.dgv.ReadOnly = True
        Me.dgv.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.dgv.Size = New System.Drawing.Size(1264, 96)
        Me.dgv.TabIndex = 11
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.GroupBox4)
        Me.SplitContainer2.Panel1MinSize = 100
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.GroupFiles)
        Me.SplitContainer2.Panel2MinSize = 100
        Me.SplitContainer2.Size = New System.Drawing.Size(1264, 100)
        Me.SplitContainer2.SplitterDistance = 674
        Me.SplitContainer2.TabIndex = 15
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.txtInput)
        Me.GroupBox4.Controls.Add(Me.dgvInput)
        Me.GroupBox4.Controls.Add(Me.dgvFiles)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(674, 100)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "zu importierende Daten"
        '
        'txtInput
        '
        Me.txtInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInput.Location = New System.Drawing.Point(3, 16)
        Me.txtInput.Multiline = True
        Me.txtInput.Name = "txtInput"
        Me.txtInput.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtInput.Size = New System.Drawing.Size(668, 81)
        Me.txtInput.TabIndex = 1
        Me.txtInput.WordWrap = False
        '
        'dgvInput
        '
        Me.dgvInput.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvInput.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvInput.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInput.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col2, Me.Col3, Me.Col4})
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvInput.DefaultCellStyle = DataGridViewCellStyle4
        Me.dgvInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvInput.Location = New System.Drawing.Point(3, 16)
        Me.dgvInput.Name = "dgvInput"
        Me.dgvInput.RowHeadersVisible = False
        Me.dgvInput.Size = New System.Drawing.Size(668, 81)
        Me.dgvInput.TabIndex = 2
        '
        'Col1
        '
        Me.Col1.HeaderText = "Spalte 1"
        Me.Col1.Name = "Col1"
        '
        'Col2
        '
        Me.Col2.HeaderText = "Spalte 2"
        Me.Col2.Name = "Col2"
        '
        'Col3
        '
        Me.Col3.HeaderText = "Spalte 3"
        Me.Col3.Name = "Col3"
        '
        'Col4
        '
        Me.Col4.HeaderText = "Spalte 4"
        Me.Col4.Name = "Col4"
        '
        'dgvFiles
        '
        Me.dgvFiles.AllowUserToAddRows = False
        Me.dgvFiles.AllowUserToDeleteRows = False
        Me.dgvFiles.AllowUserToResizeRows = False
        Me.dgvFiles.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFiles.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        Me.dgvFiles.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFiles.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2})
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFiles.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFiles.Location = New System.Drawing.Point(3, 16)
        Me.dgvFiles.MultiSelect = False
        Me.dgvFiles.Name = "dgvFiles"
        Me.dgvFiles.ReadOnly = True
        Me.dgvFiles.RowHeadersVisible = False
        Me.dgvFiles.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFiles.Size = New System.Drawing.Size(668, 81)
        Me.dgvFiles.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Column1.FillWeight = 118.7817!
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "Name"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 220
        '
        'Column2
        '
        Me.Column2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Column2.FillWeight = 81.21828!
        Me.Column2.HeaderText = "Datum"
        Me.Column2.MinimumWidth = 120
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'GroupFiles
        '
        Me.GroupFiles.Controls.Add(Me.ListViewFiles)
        Me.GroupFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupFiles.Location = New System.Drawing.Point(0, 0)
        Me.GroupFiles.Name = "GroupFiles"
        Me.GroupFiles.Size = New System.Drawing.Size(586, 100)
        Me.GroupFiles.TabIndex = 0
        Me.GroupFiles.TabStop = False
        Me.GroupFiles.Text = "Dateien"
        '
        'ListViewFiles
        '
        Me.ListViewFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewFiles.FullRowSelect = True
        Me.ListViewFiles.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListViewFiles.HideSelection = False
        Me.ListViewFiles.Location = New System.Drawing.Point(3, 16)
        Me.ListViewFiles.Name = "ListViewFiles"
        Me.ListViewFiles.Size = New System.Drawing.Size(580, 81)
        Me.ListViewFiles.TabIndex = 0
        Me.ListViewFiles.UseCompatibleStateImageBehavior = False
        Me.ListViewFiles.View = System.Windows.Forms.View.List
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.cmbPackLager)
        Me.GroupBox3.Controls.Add(Me.btnPacklisteErstellen)
        Me.GroupBox3.Controls.Add(Me.btnEinlesen)
        Me.GroupBox3.Controls.Add(Me.btnverwerfen)
        Me.GroupBox3.Controls.Add(Me.btnWeiterf)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 50)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1264, 50)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Aktionen"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(213, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Lager"
        '
        'cmbPackLager
        '
        Me.cmbPackLager.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPackLager.FormattingEnabled = True
        Me.cmbPackLager.Location = New System.Drawing.Point(258, 22)
        Me.cmbPackLager.Name = "cmbPackLager"
        Me.cmbPackLager.Size = New System.Drawing.Size(168, 21)
        Me.cmbPackLager.TabIndex = 5
        '
        'btnPacklisteErstellen
        '
        Me.btnPacklisteErstellen.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnPacklisteErstellen.Location = New System.Drawing.Point(103, 16)
        Me.btnPacklisteErstellen.Margin = New System.Windows.Forms.Padding(6)
        Me.btnPacklisteErstellen.Name = "btnPacklisteErstellen"
        Me.btnPacklisteErstellen.Size = New System.Drawing.Size(100, 31)
        Me.btnPacklisteErstellen.TabIndex = 4
        Me.btnPacklisteErstellen.Text = "Packliste erstellen"
        Me.btnPacklisteErstellen.UseVisualStyleBackColor = True
        '
        'btnEinlesen
        '
        Me.btnEinlesen.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnEinlesen.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btnEinlesen.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnEinlesen.Location = New System.Drawing.Point(1061, 16)
        Me.btnEinlesen.Margin = New System.Windows.Forms.Padding(6)
        Me.btnEinlesen.Name = "btnEinlesen"
        Me.btnEinlesen.Size = New System.Drawing.Size(100, 31)
        Me.btnEinlesen.TabIndex = 3
        Me.btnEinlesen.Text = "einlesen"
        Me.btnEinlesen.UseVisualStyleBackColor = True
        '
        'btnverwerfen
        '
        Me.btnverwerfen.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnverwerfen.Location = New System.Drawing.Point(3, 16)
        Me.btnverwerfen.Margin = New System.Windows.Forms.Padding(6)
        Me.btnverwerfen.Name = "btnverwerfen"
        Me.btnverwerfen.Size = New System.Drawing.Size(100, 31)
        Me.btnverwerfen.TabIndex = 2
        Me.btnverwerfen.Text = "verwerfen"
        Me.btnverwerfen.UseVisualStyleBackColor = True
        '
        'btnWeiterf
        '
        Me.btnWeiterf.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnWeiterf.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Gray
        Me.btnWeiterf.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.btnWeiterf.Location = New System.Drawing.Point(1161, 16)
        Me.btnWeiterf.Margin = New System.Windows.Forms.Padding(6)
        Me.btnWeiterf.Name = "btnWeiterf"
        Me.btnWeiterf.Size = New System.Drawing.Size(100, 31)
        Me.btnWeiterf.TabIndex = 1
        Me.btnWeiterf.Text = "weiterführen"
        Me.btnWeiterf.UseVisualStyleBackColor = True
        '
        'GroupBoxAuftragsInfo
        '
        Me.GroupBoxAuftragsInfo.BackColor = System.Drawing.Color.LightSteelBlue
        Me.GroupBoxAuftragsInfo.Controls.Add(Me.txtAnschrift1)
        Me.GroupBoxAuftragsInfo.Controls.Add(Me.Label3)
        Me.GroupBoxAuftragsInfo.Controls.Add(Me.Label2)
        Me.GroupBoxAuftragsInfo.Controls.Add(Me.Label1)
        Me.GroupBoxAuftragsInfo.Controls.Add(Me.txtAuftrag2)
        Me.GroupBoxAuftragsInfo.Controls.Add(Me.txtAuftrag1)
        Me.GroupBoxAuftragsInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxAuftragsInfo.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxAuftragsInfo.Name = "GroupBoxAuftragsInfo"
        Me.GroupBoxAuftragsInfo.Size = New System.Drawing.Size(1264, 50)
        Me.GroupBoxAuftragsInfo.TabIndex = 12
        Me.GroupBoxAuftragsInfo.TabStop = False
        Me.GroupBoxAuftragsInfo.Text = "Auftragsinformation"
        '
        'txtAnschrift1
        '
        Me.txtAnschrift1.AutoSize = True
        Me.txtAnschrift1.Location = New System.Drawing.Point(405, 21)
        Me.txtAnschrift1.Name = "txtAnschrift1"
        Me.txtAnschrift1.Size = New System.Drawing.Size(0, 13)
        Me.txtAnschrift1.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(352, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Anschrift:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(148, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Auftragskennung:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Belegnummer:"
        '
        'txtAuftrag2
        '
        Me.txtAuftrag2.AutoSize = True
        Me.txtAuftrag2.Location = New System.Drawing.Point(240, 21)
        Me.txtAuftrag2.Name = "txtAuftrag2"
        Me.txtAuftrag2.Size = New System.Drawing.Size(0, 13)
        Me.txtAuftrag2.TabIndex = 1
        '
        'txtAuftrag1
        '
        Me.txtAuftrag1.AutoSize = True
        Me.txtAuftrag1.Location = New System.Drawing.Point(90, 21)
        Me.txtAuftrag1.Name = "txtAuftrag1"
        Me.txtAuftrag1.Size = New System.Drawing.Size(0, 13)
        Me.txtAuftrag1.TabIndex = 0
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'frmPack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 300)
        Me.Controls.Add(Me.pnlPack)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1264, 300)
        Me.Name = "frmPack"
        Me.Text = "frmPack"
        Me.pnlPack.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.dgvInput, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFiles, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupFiles.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBoxAuftragsInfo.ResumeLayout(False)
        Me.GroupBoxAuftragsInfo.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvInput As System.Windows.Forms.DataGridView
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvFiles As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents btnEinlesen As Button
    Friend WithEvents btnverwerfen As Button
    Friend WithEvents btnWeiterf As Button
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents btnPacklisteErstellen As Button
    Friend WithEvents pnlPack As Panel
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents GroupBoxAuftragsInfo As GroupBox
    Friend WithEvents txtAnschrift1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtAuftrag2 As Label
    Friend WithEvents txtAuftrag1 As Label
    Friend WithEvents dgv As DataGridView
    Friend WithEvents SplitContainer2 As SplitContainer
    Friend WithEvents GroupFiles As GroupBox
    Friend WithEvents FileSystemWatcher1 As System.IO.FileSystemWatcher
    Friend WithEvents ListViewFiles As System.Windows.Forms.ListView
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents txtInput As TextBox
    Friend WithEvents cmbPackLager As ComboBox
    Friend WithEvents Label4 As Label
End Class
