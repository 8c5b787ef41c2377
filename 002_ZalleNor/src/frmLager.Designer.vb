Partial Class frmLager
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.pnlLager = New System.Windows.Forms.Panel()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grpLagerInputbox = New System.Windows.Forms.GroupBox()
        Me.txtLagerInputbox = New System.Windows.Forms.TextBox()
        Me.GroupFiles = New System.Windows.Forms.GroupBox()
        Me.ListViewFiles = New System.Windows.Forms.ListView()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.rbnArtikeletiketten = New System.Windows.Forms.RadioButton()
        Me.rbLagerBuchungsliste = New System.Windows.Forms.RadioButton()
        Me.rbLagerEinzelbuchung = New System.Windows.Forms.RadioButton()
        Me.grpLagerTransferbutton = New System.Windows.Forms.GroupBox()
        Me.btnLagerDateiLaden = New System.Windows.Forms.Button()
        Me.btnLagerImportListe = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.txtumbLagerVon = New System.Windows.Forms.TextBox()
        Me.lblArtikel = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtumbArtikel = New System.Windows.Forms.TextBox()
        Me.txtumbMenge = New System.Windows.Forms.TextBox()
        Me.txtumbLagerZu = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.lblGesamtmenge = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblLagerArtikelbezeichnung = New System.Windows.Forms.Label()
        Me.lblLagerArtikellagerort = New System.Windows.Forms.Label()
        Me.btnKorrektur = New System.Windows.Forms.Button()
        Me.btnUmbverwerfen = New System.Windows.Forms.Button()
        Me.btnEinbuchen = New System.Windows.Forms.Button()
        Me.btnUmbuchen = New System.Windows.Forms.Button()
        Me.btnAusbuchen = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbLagerLxLagerZu = New System.Windows.Forms.ComboBox()
        Me.cmbLagerLxLagerVon = New System.Windows.Forms.ComboBox()
        Me.cmbLagerLxLager = New System.Windows.Forms.ComboBox()
        Me.rbEinbuchen = New System.Windows.Forms.RadioButton()
        Me.rbnKorrektur = New System.Windows.Forms.RadioButton()
        Me.rbAusbuchen = New System.Windows.Forms.RadioButton()
        Me.rbUmbuchen = New System.Windows.Forms.RadioButton()
        Me.btnPrintArtikeletikett = New System.Windows.Forms.Button()
        Me.FileSystemWatcher1 = New System.IO.FileSystemWatcher()
        Me.pnlLager.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.grpLagerInputbox.SuspendLayout()
        Me.GroupFiles.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.grpLagerTransferbutton.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlLager
        '
        Me.pnlLager.Controls.Add(Me.SplitContainer1)
        Me.pnlLager.Controls.Add(Me.GroupBox9)
        Me.pnlLager.Controls.Add(Me.grpLagerTransferbutton)
        Me.pnlLager.Controls.Add(Me.GroupBox7)
        Me.pnlLager.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlLager.Location = New System.Drawing.Point(0, 0)
        Me.pnlLager.Name = "pnlLager"
        Me.pnlLager.Size = New System.Drawing.Size(1264, 400)
        Me.pnlLager.TabIndex = 14
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(740, 60)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.grpLagerInputbox)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupFiles)
        Me.SplitContainer1.Size = New System.Drawing.Size(524, 340)
        Me.SplitContainer1.SplitterDistance = 200
        Me.SplitContainer1.TabIndex = 21
        '
        'grpLagerInputbox
        '
        Me.grpLagerInputbox.Controls.Add(Me.txtLagerInputbox)
        Me.grpLagerInputbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpLagerInputbox.Enabled = False
        Me.grpLagerInputbox.Location = New System.Drawing.Point(0, 0)
        Me.grpLagerInputbox.Name = "grpLagerInputbox"
        Me.grpLagerInputbox.Size = New System.Drawing.Size(524, 200)
        Me.grpLagerInputbox.TabIndex = 18
        Me.grpLagerInputbox.TabStop = False
        Me.grpLagerInputbox.Text = "Inputbox"
        '
        'txtLagerInputbox
        '
        Me.txtLagerInputbox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtLagerInputbox.Location = New System.Drawing.Point(3, 16)
        Me.txtLagerInputbox.MaxLength = 1000000
        Me.txtLagerInputbox.Multiline = True
        Me.txtLagerInputbox.Name = "txtLagerInputbox"
        Me.txtLagerInputbox.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtLagerInputbox.Size = New System.Drawing.Size(518, 181)
        Me.txtLagerInputbox.TabIndex = 0
        '
        'GroupFiles
        '
        Me.GroupFiles.Controls.Add(Me.ListViewFiles)
        Me.GroupFiles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupFiles.Location = New System.Drawing.Point(0, 0)
        Me.GroupFiles.Name = "GroupFiles"
        Me.GroupFiles.Size = New System.Drawing.Size(524, 136)
        Me.GroupFiles.TabIndex = 5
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
        Me.ListViewFiles.Size = New System.Drawing.Size(518, 117)
        Me.ListViewFiles.TabIndex = 0
        Me.ListViewFiles.UseCompatibleStateImageBehavior = False
        Me.ListViewFiles.View = System.Windows.Forms.View.List
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.rbnArtikeletiketten)
        Me.GroupBox9.Controls.Add(Me.rbLagerBuchungsliste)
        Me.GroupBox9.Controls.Add(Me.rbLagerEinzelbuchung)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(740, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(524, 60)
        Me.GroupBox9.TabIndex = 17
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Vorauswahl Importart"
        '
        'rbnArtikeletiketten
        '
        Me.rbnArtikeletiketten.AutoSize = True
        Me.rbnArtikeletiketten.Location = New System.Drawing.Point(415, 23)
        Me.rbnArtikeletiketten.Name = "rbnArtikeletiketten"
        Me.rbnArtikeletiketten.Size = New System.Drawing.Size(95, 17)
        Me.rbnArtikeletiketten.TabIndex = 2
        Me.rbnArtikeletiketten.TabStop = True
        Me.rbnArtikeletiketten.Text = "Artikeletiketten"
        Me.rbnArtikeletiketten.UseVisualStyleBackColor = True
        Me.rbnArtikeletiketten.Visible = False
        '
        'rbLagerBuchungsliste
        '
        Me.rbLagerBuchungsliste.AutoSize = True
        Me.rbLagerBuchungsliste.Location = New System.Drawing.Point(146, 23)
        Me.rbLagerBuchungsliste.Name = "rbLagerBuchungsliste"
        Me.rbLagerBuchungsliste.Size = New System.Drawing.Size(240, 17)
        Me.rbLagerBuchungsliste.TabIndex = 1
        Me.rbLagerBuchungsliste.Text = "Buchungsliste mit Format aus Packeinstellung"
        Me.rbLagerBuchungsliste.UseVisualStyleBackColor = True
        '
        'rbLagerEinzelbuchung
        '
        Me.rbLagerEinzelbuchung.AutoSize = True
        Me.rbLagerEinzelbuchung.Checked = True
        Me.rbLagerEinzelbuchung.Location = New System.Drawing.Point(23, 23)
        Me.rbLagerEinzelbuchung.Name = "rbLagerEinzelbuchung"
        Me.rbLagerEinzelbuchung.Size = New System.Drawing.Size(95, 17)
        Me.rbLagerEinzelbuchung.TabIndex = 0
        Me.rbLagerEinzelbuchung.TabStop = True
        Me.rbLagerEinzelbuchung.Text = "Einzelbuchung"
        Me.rbLagerEinzelbuchung.UseVisualStyleBackColor = True
        '
        'grpLagerTransferbutton
        '
        Me.grpLagerTransferbutton.Controls.Add(Me.btnLagerDateiLaden)
        Me.grpLagerTransferbutton.Controls.Add(Me.btnLagerImportListe)
        Me.grpLagerTransferbutton.Dock = System.Windows.Forms.DockStyle.Left
        Me.grpLagerTransferbutton.Enabled = False
        Me.grpLagerTransferbutton.Location = New System.Drawing.Point(653, 0)
        Me.grpLagerTransferbutton.Name = "grpLagerTransferbutton"
        Me.grpLagerTransferbutton.Size = New System.Drawing.Size(87, 400)
        Me.grpLagerTransferbutton.TabIndex = 20
        Me.grpLagerTransferbutton.TabStop = False
        '
        'btnLagerDateiLaden
        '
        Me.btnLagerDateiLaden.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLagerDateiLaden.Location = New System.Drawing.Point(3, 350)
        Me.btnLagerDateiLaden.Name = "btnLagerDateiLaden"
        Me.btnLagerDateiLaden.Size = New System.Drawing.Size(81, 47)
        Me.btnLagerDateiLaden.TabIndex = 20
        Me.btnLagerDateiLaden.Text = "Datei laden"
        Me.btnLagerDateiLaden.UseVisualStyleBackColor = True
        '
        'btnLagerImportListe
        '
        Me.btnLagerImportListe.Dock = System.Windows.Forms.DockStyle.Top
        Me.btnLagerImportListe.FlatAppearance.BorderColor = System.Drawing.Color.LightSteelBlue
        Me.btnLagerImportListe.FlatAppearance.BorderSize = 10
        Me.btnLagerImportListe.Location = New System.Drawing.Point(3, 16)
        Me.btnLagerImportListe.Name = "btnLagerImportListe"
        Me.btnLagerImportListe.Size = New System.Drawing.Size(81, 334)
        Me.btnLagerImportListe.TabIndex = 19
        Me.btnLagerImportListe.Text = "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<---" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<------" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<---------" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "zeilenweise importieren" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<---------" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<------" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "<---"
        Me.btnLagerImportListe.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.GroupBox11)
        Me.GroupBox7.Controls.Add(Me.GroupBox10)
        Me.GroupBox7.Controls.Add(Me.btnKorrektur)
        Me.GroupBox7.Controls.Add(Me.btnUmbverwerfen)
        Me.GroupBox7.Controls.Add(Me.btnEinbuchen)
        Me.GroupBox7.Controls.Add(Me.btnUmbuchen)
        Me.GroupBox7.Controls.Add(Me.btnAusbuchen)
        Me.GroupBox7.Controls.Add(Me.GroupBox12)
        Me.GroupBox7.Controls.Add(Me.btnPrintArtikeletikett)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(653, 400)
        Me.GroupBox7.TabIndex = 15
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Buchen"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.txtumbLagerVon)
        Me.GroupBox11.Controls.Add(Me.lblArtikel)
        Me.GroupBox11.Controls.Add(Me.Label9)
        Me.GroupBox11.Controls.Add(Me.txtumbArtikel)
        Me.GroupBox11.Controls.Add(Me.txtumbMenge)
        Me.GroupBox11.Controls.Add(Me.txtumbLagerZu)
        Me.GroupBox11.Controls.Add(Me.Label10)
        Me.GroupBox11.Controls.Add(Me.Label8)
        Me.GroupBox11.Location = New System.Drawing.Point(11, 209)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(638, 109)
        Me.GroupBox11.TabIndex = 20
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Artikelangaben"
        '
        'txtumbLagerVon
        '
        Me.txtumbLagerVon.Location = New System.Drawing.Point(101, 67)
        Me.txtumbLagerVon.Multiline = True
        Me.txtumbLagerVon.Name = "txtumbLagerVon"
        Me.txtumbLagerVon.Size = New System.Drawing.Size(195, 20)
        Me.txtumbLagerVon.TabIndex = 5
        '
        'lblArtikel
        '
        Me.lblArtikel.AutoSize = True
        Me.lblArtikel.Location = New System.Drawing.Point(29, 33)
        Me.lblArtikel.Name = "lblArtikel"
        Me.lblArtikel.Size = New System.Drawing.Size(36, 13)
        Me.lblArtikel.TabIndex = 0
        Me.lblArtikel.Text = "Artikel"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(29, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(62, 13)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "von Charge"
        '
        'txtumbArtikel
        '
        Me.txtumbArtikel.Location = New System.Drawing.Point(101, 30)
        Me.txtumbArtikel.Multiline = True
        Me.txtumbArtikel.Name = "txtumbArtikel"
        Me.txtumbArtikel.Size = New System.Drawing.Size(195, 20)
        Me.txtumbArtikel.TabIndex = 1
        '
        'txtumbMenge
        '
        Me.txtumbMenge.Location = New System.Drawing.Point(420, 30)
        Me.txtumbMenge.Multiline = True
        Me.txtumbMenge.Name = "txtumbMenge"
        Me.txtumbMenge.Size = New System.Drawing.Size(195, 20)
        Me.txtumbMenge.TabIndex = 3
        '
        'txtumbLagerZu
        '
        Me.txtumbLagerZu.Location = New System.Drawing.Point(420, 67)
        Me.txtumbLagerZu.Multiline = True
        Me.txtumbLagerZu.Name = "txtumbLagerZu"
        Me.txtumbLagerZu.Size = New System.Drawing.Size(195, 20)
        Me.txtumbLagerZu.TabIndex = 7
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(353, 70)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "zu Charge"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(353, 33)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(40, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Menge"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.lblGesamtmenge)
        Me.GroupBox10.Controls.Add(Me.Label13)
        Me.GroupBox10.Controls.Add(Me.Label14)
        Me.GroupBox10.Controls.Add(Me.lblLagerArtikelbezeichnung)
        Me.GroupBox10.Controls.Add(Me.lblLagerArtikellagerort)
        Me.GroupBox10.Location = New System.Drawing.Point(11, 117)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(638, 91)
        Me.GroupBox10.TabIndex = 17
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Artikeldaten"
        '
        'lblGesamtmenge
        '
        Me.lblGesamtmenge.AutoSize = True
        Me.lblGesamtmenge.Location = New System.Drawing.Point(127, 58)
        Me.lblGesamtmenge.Name = "lblGesamtmenge"
        Me.lblGesamtmenge.Size = New System.Drawing.Size(0, 13)
        Me.lblGesamtmenge.TabIndex = 4
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 58)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 13)
        Me.Label13.TabIndex = 3
        Me.Label13.Text = "Gesamtmenge"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 26)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Artikelbezeichnung"
        '
        'lblLagerArtikelbezeichnung
        '
        Me.lblLagerArtikelbezeichnung.AutoSize = True
        Me.lblLagerArtikelbezeichnung.Location = New System.Drawing.Point(127, 26)
        Me.lblLagerArtikelbezeichnung.Name = "lblLagerArtikelbezeichnung"
        Me.lblLagerArtikelbezeichnung.Size = New System.Drawing.Size(0, 13)
        Me.lblLagerArtikelbezeichnung.TabIndex = 0
        '
        'lblLagerArtikellagerort
        '
        Me.lblLagerArtikellagerort.AutoSize = True
        Me.lblLagerArtikellagerort.Location = New System.Drawing.Point(446, 26)
        Me.lblLagerArtikellagerort.Name = "lblLagerArtikellagerort"
        Me.lblLagerArtikellagerort.Size = New System.Drawing.Size(0, 13)
        Me.lblLagerArtikellagerort.TabIndex = 1
        '
        'btnKorrektur
        '
        Me.btnKorrektur.Enabled = False
        Me.btnKorrektur.Location = New System.Drawing.Point(187, 324)
        Me.btnKorrektur.Name = "btnKorrektur"
        Me.btnKorrektur.Size = New System.Drawing.Size(75, 53)
        Me.btnKorrektur.TabIndex = 16
        Me.btnKorrektur.Text = "Inventur"
        Me.btnKorrektur.UseVisualStyleBackColor = True
        '
        'btnUmbverwerfen
        '
        Me.btnUmbverwerfen.Location = New System.Drawing.Point(42, 324)
        Me.btnUmbverwerfen.Name = "btnUmbverwerfen"
        Me.btnUmbverwerfen.Size = New System.Drawing.Size(75, 53)
        Me.btnUmbverwerfen.TabIndex = 9
        Me.btnUmbverwerfen.Text = "verwerfen"
        Me.btnUmbverwerfen.UseVisualStyleBackColor = True
        '
        'btnEinbuchen
        '
        Me.btnEinbuchen.Enabled = False
        Me.btnEinbuchen.Location = New System.Drawing.Point(303, 324)
        Me.btnEinbuchen.Name = "btnEinbuchen"
        Me.btnEinbuchen.Size = New System.Drawing.Size(75, 53)
        Me.btnEinbuchen.TabIndex = 11
        Me.btnEinbuchen.Text = "einbuchen"
        Me.btnEinbuchen.UseVisualStyleBackColor = True
        '
        'btnUmbuchen
        '
        Me.btnUmbuchen.Enabled = False
        Me.btnUmbuchen.Location = New System.Drawing.Point(419, 324)
        Me.btnUmbuchen.Name = "btnUmbuchen"
        Me.btnUmbuchen.Size = New System.Drawing.Size(75, 53)
        Me.btnUmbuchen.TabIndex = 8
        Me.btnUmbuchen.Text = "umbuchen"
        Me.btnUmbuchen.UseVisualStyleBackColor = True
        '
        'btnAusbuchen
        '
        Me.btnAusbuchen.Enabled = False
        Me.btnAusbuchen.Location = New System.Drawing.Point(535, 324)
        Me.btnAusbuchen.Name = "btnAusbuchen"
        Me.btnAusbuchen.Size = New System.Drawing.Size(75, 53)
        Me.btnAusbuchen.TabIndex = 10
        Me.btnAusbuchen.Text = "ausbuchen"
        Me.btnAusbuchen.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label2)
        Me.GroupBox12.Controls.Add(Me.Label1)
        Me.GroupBox12.Controls.Add(Me.cmbLagerLxLagerZu)
        Me.GroupBox12.Controls.Add(Me.cmbLagerLxLagerVon)
        Me.GroupBox12.Controls.Add(Me.cmbLagerLxLager)
        Me.GroupBox12.Controls.Add(Me.rbEinbuchen)
        Me.GroupBox12.Controls.Add(Me.rbnKorrektur)
        Me.GroupBox12.Controls.Add(Me.rbAusbuchen)
        Me.GroupBox12.Controls.Add(Me.rbUmbuchen)
        Me.GroupBox12.Location = New System.Drawing.Point(11, 23)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(638, 88)
        Me.GroupBox12.TabIndex = 21
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Vorauswahl Buchungsart"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(446, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Lager"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(463, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(18, 13)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "zu"
        '
        'cmbLagerLxLagerZu
        '
        Me.cmbLagerLxLagerZu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLagerLxLagerZu.Enabled = False
        Me.cmbLagerLxLagerZu.FormattingEnabled = True
        Me.cmbLagerLxLagerZu.Location = New System.Drawing.Point(490, 27)
        Me.cmbLagerLxLagerZu.Name = "cmbLagerLxLagerZu"
        Me.cmbLagerLxLagerZu.Size = New System.Drawing.Size(125, 21)
        Me.cmbLagerLxLagerZu.TabIndex = 18
        '
        'cmbLagerLxLagerVon
        '
        Me.cmbLagerLxLagerVon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLagerLxLagerVon.Enabled = False
        Me.cmbLagerLxLagerVon.FormattingEnabled = True
        Me.cmbLagerLxLagerVon.Location = New System.Drawing.Point(330, 27)
        Me.cmbLagerLxLagerVon.Name = "cmbLagerLxLagerVon"
        Me.cmbLagerLxLagerVon.Size = New System.Drawing.Size(125, 21)
        Me.cmbLagerLxLagerVon.TabIndex = 17
        '
        'cmbLagerLxLager
        '
        Me.cmbLagerLxLager.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLagerLxLager.FormattingEnabled = True
        Me.cmbLagerLxLager.Location = New System.Drawing.Point(490, 56)
        Me.cmbLagerLxLager.Name = "cmbLagerLxLager"
        Me.cmbLagerLxLager.Size = New System.Drawing.Size(125, 21)
        Me.cmbLagerLxLager.TabIndex = 16
        '
        'rbEinbuchen
        '
        Me.rbEinbuchen.AutoSize = True
        Me.rbEinbuchen.Location = New System.Drawing.Point(30, 28)
        Me.rbEinbuchen.Name = "rbEinbuchen"
        Me.rbEinbuchen.Size = New System.Drawing.Size(82, 17)
        Me.rbEinbuchen.TabIndex = 12
        Me.rbEinbuchen.Text = "Einbuchung"
        Me.rbEinbuchen.UseVisualStyleBackColor = True
        '
        'rbnKorrektur
        '
        Me.rbnKorrektur.AutoSize = True
        Me.rbnKorrektur.Location = New System.Drawing.Point(217, 57)
        Me.rbnKorrektur.Name = "rbnKorrektur"
        Me.rbnKorrektur.Size = New System.Drawing.Size(64, 17)
        Me.rbnKorrektur.TabIndex = 15
        Me.rbnKorrektur.Text = "Inventur"
        Me.rbnKorrektur.UseVisualStyleBackColor = True
        '
        'rbAusbuchen
        '
        Me.rbAusbuchen.AutoSize = True
        Me.rbAusbuchen.Location = New System.Drawing.Point(30, 57)
        Me.rbAusbuchen.Name = "rbAusbuchen"
        Me.rbAusbuchen.Size = New System.Drawing.Size(85, 17)
        Me.rbAusbuchen.TabIndex = 14
        Me.rbAusbuchen.Text = "Ausbuchung"
        Me.rbAusbuchen.UseVisualStyleBackColor = True
        '
        'rbUmbuchen
        '
        Me.rbUmbuchen.AutoSize = True
        Me.rbUmbuchen.Location = New System.Drawing.Point(217, 28)
        Me.rbUmbuchen.Name = "rbUmbuchen"
        Me.rbUmbuchen.Size = New System.Drawing.Size(104, 17)
        Me.rbUmbuchen.TabIndex = 13
        Me.rbUmbuchen.Text = "Umbuchung von"
        Me.rbUmbuchen.UseVisualStyleBackColor = True
        '
        'btnPrintArtikeletikett
        '
        Me.btnPrintArtikeletikett.Enabled = False
        Me.btnPrintArtikeletikett.Location = New System.Drawing.Point(535, 324)
        Me.btnPrintArtikeletikett.Name = "btnPrintArtikeletikett"
        Me.btnPrintArtikeletikett.Size = New System.Drawing.Size(75, 53)
        Me.btnPrintArtikeletikett.TabIndex = 19
        Me.btnPrintArtikeletikett.Text = "Etikett drucken"
        Me.btnPrintArtikeletikett.UseVisualStyleBackColor = True
        Me.btnPrintArtikeletikett.Visible = False
        '
        'FileSystemWatcher1
        '
        Me.FileSystemWatcher1.EnableRaisingEvents = True
        Me.FileSystemWatcher1.SynchronizingObject = Me
        '
        'frmLager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 400)
        Me.Controls.Add(Me.pnlLager)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1264, 400)
        Me.Name = "frmLager"
        Me.Text = "frmLager"
        Me.pnlLager.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.grpLagerInputbox.ResumeLayout(False)
        Me.grpLagerInputbox.PerformLayout()
        Me.GroupFiles.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.grpLagerTransferbutton.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlLager As System.Windows.Forms.Panel
    Friend WithEvents grpLagerInputbox As System.Windows.Forms.GroupBox
    Friend WithEvents txtLagerInputbox As System.Windows.Forms.TextBox
    Friend WithEvents grpLagerTransferbutton As System.Windows.Forms.GroupBox
    Friend WithEvents btnLagerDateiLaden As System.Windows.Forms.Button
End Class
