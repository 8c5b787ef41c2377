<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEtikett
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
        Me.pnlEtikett = New System.Windows.Forms.Panel()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.PdfViewer = New PdfiumViewer.PdfViewer()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.lbArtikel4Etikett = New System.Windows.Forms.ListBox()
        Me.grpEtikettAngaben = New System.Windows.Forms.GroupBox()
        Me.txtEtikett_Freitext2 = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numDateAddDays = New System.Windows.Forms.NumericUpDown()
        Me.btnetikettPreview3 = New System.Windows.Forms.Button()
        Me.btnEtikettmodul_erstellen3 = New System.Windows.Forms.Button()
        Me.btnEtikettmodul_erstellen1 = New System.Windows.Forms.Button()
        Me.txtEtikett_ArtikelLagerplatz = New System.Windows.Forms.TextBox()
        Me.btnetikettPreview1 = New System.Windows.Forms.Button()
        Me.btnetikettPreview2 = New System.Windows.Forms.Button()
        Me.btnEtikettmodul_erstellen2 = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.dtpEtikettenDatum = New System.Windows.Forms.DateTimePicker()
        Me.cmbEtikettLager = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.txtEtikett_LieferantFirma = New System.Windows.Forms.TextBox()
        Me.txtEtikett_Freitext1 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtEtikett_ArtikelLager = New System.Windows.Forms.TextBox()
        Me.lblEtikettVorschlag = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtEtikett_ArtikelCharge = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtEtikett_Artikelname = New System.Windows.Forms.TextBox()
        Me.txtEtikett_LieferantenNr = New System.Windows.Forms.TextBox()
        Me.NumericUpDownEtikett = New System.Windows.Forms.NumericUpDown()
        Me.txtEtikett_Artikelmatchcode = New System.Windows.Forms.TextBox()
        Me.txtEtikett_ArtikelEinheit = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.txtEtikett_ArtikelNr = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtEtikett_ArtikelMenge = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtEtikettArtikelNrVorauswahl = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtEtikettAuftragsNr = New System.Windows.Forms.TextBox()
        Me.btnEtikettVorauswahl = New System.Windows.Forms.Button()
        Me.cmbEtikettAuftragsart = New System.Windows.Forms.ComboBox()
        Me.bgwFortschritt = New System.ComponentModel.BackgroundWorker()
        Me.pnlEtikett.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.pnlSettings.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.grpEtikettAngaben.SuspendLayout()
        CType(Me.numDateAddDays, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownEtikett, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox16.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlEtikett
        '
        Me.pnlEtikett.Controls.Add(Me.GroupBox14)
        Me.pnlEtikett.Controls.Add(Me.pnlSettings)
        Me.pnlEtikett.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlEtikett.Location = New System.Drawing.Point(0, 0)
        Me.pnlEtikett.Name = "pnlEtikett"
        Me.pnlEtikett.Size = New System.Drawing.Size(1264, 550)
        Me.pnlEtikett.TabIndex = 15
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.PdfViewer)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox14.Location = New System.Drawing.Point(740, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(524, 550)
        Me.GroupBox14.TabIndex = 22
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Vorschau"
        '
        'PdfViewer
        '
        Me.PdfViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PdfViewer.Location = New System.Drawing.Point(3, 16)
        Me.PdfViewer.Name = "PdfViewer"
        Me.PdfViewer.Size = New System.Drawing.Size(518, 531)
        Me.PdfViewer.TabIndex = 41
        '
        'pnlSettings
        '
        Me.pnlSettings.Controls.Add(Me.TableLayoutPanel3)
        Me.pnlSettings.Controls.Add(Me.GroupBox16)
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Left
        Me.pnlSettings.Location = New System.Drawing.Point(0, 0)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(740, 550)
        Me.pnlSettings.TabIndex = 23
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.23809!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 64.76191!))
        Me.TableLayoutPanel3.Controls.Add(Me.GroupBox18, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.grpEtikettAngaben, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 75)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 475.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 475.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(740, 475)
        Me.TableLayoutPanel3.TabIndex = 28
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.lbArtikel4Etikett)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox18.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(254, 469)
        Me.GroupBox18.TabIndex = 27
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Artikelauswahl"
        '
        'lbArtikel4Etikett
        '
        Me.lbArtikel4Etikett.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lbArtikel4Etikett.FormattingEnabled = True
        Me.lbArtikel4Etikett.Location = New System.Drawing.Point(3, 16)
        Me.lbArtikel4Etikett.Name = "lbArtikel4Etikett"
        Me.lbArtikel4Etikett.Size = New System.Drawing.Size(248, 450)
        Me.lbArtikel4Etikett.TabIndex = 0
        '
        'grpEtikettAngaben
        '
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_Freitext2)
        Me.grpEtikettAngaben.Controls.Add(Me.Label2)
        Me.grpEtikettAngaben.Controls.Add(Me.Label1)
        Me.grpEtikettAngaben.Controls.Add(Me.numDateAddDays)
        Me.grpEtikettAngaben.Controls.Add(Me.btnetikettPreview3)
        Me.grpEtikettAngaben.Controls.Add(Me.btnEtikettmodul_erstellen3)
        Me.grpEtikettAngaben.Controls.Add(Me.btnEtikettmodul_erstellen1)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_ArtikelLagerplatz)
        Me.grpEtikettAngaben.Controls.Add(Me.btnetikettPreview1)
        Me.grpEtikettAngaben.Controls.Add(Me.btnetikettPreview2)
        Me.grpEtikettAngaben.Controls.Add(Me.btnEtikettmodul_erstellen2)
        Me.grpEtikettAngaben.Controls.Add(Me.Label37)
        Me.grpEtikettAngaben.Controls.Add(Me.dtpEtikettenDatum)
        Me.grpEtikettAngaben.Controls.Add(Me.cmbEtikettLager)
        Me.grpEtikettAngaben.Controls.Add(Me.Label36)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_LieferantFirma)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_Freitext1)
        Me.grpEtikettAngaben.Controls.Add(Me.Label35)
        Me.grpEtikettAngaben.Controls.Add(Me.Label34)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_ArtikelLager)
        Me.grpEtikettAngaben.Controls.Add(Me.lblEtikettVorschlag)
        Me.grpEtikettAngaben.Controls.Add(Me.Label18)
        Me.grpEtikettAngaben.Controls.Add(Me.Label21)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_ArtikelCharge)
        Me.grpEtikettAngaben.Controls.Add(Me.Label22)
        Me.grpEtikettAngaben.Controls.Add(Me.Label24)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_Artikelname)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_LieferantenNr)
        Me.grpEtikettAngaben.Controls.Add(Me.NumericUpDownEtikett)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_Artikelmatchcode)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_ArtikelEinheit)
        Me.grpEtikettAngaben.Controls.Add(Me.Label25)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_ArtikelNr)
        Me.grpEtikettAngaben.Controls.Add(Me.Label23)
        Me.grpEtikettAngaben.Controls.Add(Me.txtEtikett_ArtikelMenge)
        Me.grpEtikettAngaben.Controls.Add(Me.Label19)
        Me.grpEtikettAngaben.Controls.Add(Me.Label20)
        Me.grpEtikettAngaben.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpEtikettAngaben.Location = New System.Drawing.Point(263, 3)
        Me.grpEtikettAngaben.Name = "grpEtikettAngaben"
        Me.grpEtikettAngaben.Size = New System.Drawing.Size(474, 469)
        Me.grpEtikettAngaben.TabIndex = 26
        Me.grpEtikettAngaben.TabStop = False
        Me.grpEtikettAngaben.Text = "Angaben zum Etikett"
        '
        'txtEtikett_Freitext2
        '
        Me.txtEtikett_Freitext2.Location = New System.Drawing.Point(162, 261)
        Me.txtEtikett_Freitext2.Name = "txtEtikett_Freitext2"
        Me.txtEtikett_Freitext2.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_Freitext2.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 264)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 39
        Me.Label2.Text = "Freitext 2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(283, 216)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "+ Tage"
        '
        'numDateAddDays
        '
        Me.numDateAddDays.Location = New System.Drawing.Point(332, 214)
        Me.numDateAddDays.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDateAddDays.Name = "numDateAddDays"
        Me.numDateAddDays.Size = New System.Drawing.Size(61, 20)
        Me.numDateAddDays.TabIndex = 37
        '
        'btnetikettPreview3
        '
        Me.btnetikettPreview3.Location = New System.Drawing.Point(323, 379)
        Me.btnetikettPreview3.Name = "btnetikettPreview3"
        Me.btnetikettPreview3.Size = New System.Drawing.Size(134, 34)
        Me.btnetikettPreview3.TabIndex = 36
        Me.btnetikettPreview3.Text = "3.Vorschau"
        Me.btnetikettPreview3.UseVisualStyleBackColor = True
        Me.btnetikettPreview3.Visible = False
        '
        'btnEtikettmodul_erstellen3
        '
        Me.btnEtikettmodul_erstellen3.Location = New System.Drawing.Point(323, 426)
        Me.btnEtikettmodul_erstellen3.Name = "btnEtikettmodul_erstellen3"
        Me.btnEtikettmodul_erstellen3.Size = New System.Drawing.Size(134, 34)
        Me.btnEtikettmodul_erstellen3.TabIndex = 35
        Me.btnEtikettmodul_erstellen3.Text = "3. Etikett erstellen"
        Me.btnEtikettmodul_erstellen3.UseVisualStyleBackColor = True
        Me.btnEtikettmodul_erstellen3.Visible = False
        '
        'btnEtikettmodul_erstellen1
        '
        Me.btnEtikettmodul_erstellen1.Location = New System.Drawing.Point(21, 426)
        Me.btnEtikettmodul_erstellen1.Name = "btnEtikettmodul_erstellen1"
        Me.btnEtikettmodul_erstellen1.Size = New System.Drawing.Size(134, 34)
        Me.btnEtikettmodul_erstellen1.TabIndex = 28
        Me.btnEtikettmodul_erstellen1.Text = "Etikett erstellen"
        Me.btnEtikettmodul_erstellen1.UseVisualStyleBackColor = True
        Me.btnEtikettmodul_erstellen1.Visible = False
        '
        'txtEtikett_ArtikelLagerplatz
        '
        Me.txtEtikett_ArtikelLagerplatz.Location = New System.Drawing.Point(162, 309)
        Me.txtEtikett_ArtikelLagerplatz.Multiline = True
        Me.txtEtikett_ArtikelLagerplatz.Name = "txtEtikett_ArtikelLagerplatz"
        Me.txtEtikett_ArtikelLagerplatz.Size = New System.Drawing.Size(231, 64)
        Me.txtEtikett_ArtikelLagerplatz.TabIndex = 34
        '
        'btnetikettPreview1
        '
        Me.btnetikettPreview1.Location = New System.Drawing.Point(21, 379)
        Me.btnetikettPreview1.Name = "btnetikettPreview1"
        Me.btnetikettPreview1.Size = New System.Drawing.Size(134, 34)
        Me.btnetikettPreview1.TabIndex = 24
        Me.btnetikettPreview1.Text = "Vorschau"
        Me.btnetikettPreview1.UseVisualStyleBackColor = True
        Me.btnetikettPreview1.Visible = False
        '
        'btnetikettPreview2
        '
        Me.btnetikettPreview2.Location = New System.Drawing.Point(172, 379)
        Me.btnetikettPreview2.Name = "btnetikettPreview2"
        Me.btnetikettPreview2.Size = New System.Drawing.Size(134, 34)
        Me.btnetikettPreview2.TabIndex = 26
        Me.btnetikettPreview2.Text = "2.Vorschau"
        Me.btnetikettPreview2.UseVisualStyleBackColor = True
        Me.btnetikettPreview2.Visible = False
        '
        'btnEtikettmodul_erstellen2
        '
        Me.btnEtikettmodul_erstellen2.Location = New System.Drawing.Point(172, 426)
        Me.btnEtikettmodul_erstellen2.Name = "btnEtikettmodul_erstellen2"
        Me.btnEtikettmodul_erstellen2.Size = New System.Drawing.Size(134, 34)
        Me.btnEtikettmodul_erstellen2.TabIndex = 18
        Me.btnEtikettmodul_erstellen2.Text = "2. Etikett erstellen"
        Me.btnEtikettmodul_erstellen2.UseVisualStyleBackColor = True
        Me.btnEtikettmodul_erstellen2.Visible = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(18, 312)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(56, 13)
        Me.Label37.TabIndex = 33
        Me.Label37.Text = "Lagerplatz"
        '
        'dtpEtikettenDatum
        '
        Me.dtpEtikettenDatum.CustomFormat = "yyMMdd"
        Me.dtpEtikettenDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEtikettenDatum.Location = New System.Drawing.Point(162, 213)
        Me.dtpEtikettenDatum.Name = "dtpEtikettenDatum"
        Me.dtpEtikettenDatum.Size = New System.Drawing.Size(110, 20)
        Me.dtpEtikettenDatum.TabIndex = 32
        '
        'cmbEtikettLager
        '
        Me.cmbEtikettLager.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEtikettLager.FormattingEnabled = True
        Me.cmbEtikettLager.Location = New System.Drawing.Point(162, 165)
        Me.cmbEtikettLager.Name = "cmbEtikettLager"
        Me.cmbEtikettLager.Size = New System.Drawing.Size(110, 21)
        Me.cmbEtikettLager.TabIndex = 31
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(18, 216)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(38, 13)
        Me.Label36.TabIndex = 29
        Me.Label36.Text = "Datum"
        '
        'txtEtikett_LieferantFirma
        '
        Me.txtEtikett_LieferantFirma.Location = New System.Drawing.Point(243, 45)
        Me.txtEtikett_LieferantFirma.Name = "txtEtikett_LieferantFirma"
        Me.txtEtikett_LieferantFirma.Size = New System.Drawing.Size(150, 20)
        Me.txtEtikett_LieferantFirma.TabIndex = 28
        '
        'txtEtikett_Freitext1
        '
        Me.txtEtikett_Freitext1.Location = New System.Drawing.Point(162, 237)
        Me.txtEtikett_Freitext1.Name = "txtEtikett_Freitext1"
        Me.txtEtikett_Freitext1.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_Freitext1.TabIndex = 27
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(18, 240)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(50, 13)
        Me.Label35.TabIndex = 26
        Me.Label35.Text = "Freitext 1"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(18, 168)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(84, 13)
        Me.Label34.TabIndex = 24
        Me.Label34.Text = "Lager / Lagerort"
        '
        'txtEtikett_ArtikelLager
        '
        Me.txtEtikett_ArtikelLager.Location = New System.Drawing.Point(283, 165)
        Me.txtEtikett_ArtikelLager.Name = "txtEtikett_ArtikelLager"
        Me.txtEtikett_ArtikelLager.Size = New System.Drawing.Size(110, 20)
        Me.txtEtikett_ArtikelLager.TabIndex = 25
        '
        'lblEtikettVorschlag
        '
        Me.lblEtikettVorschlag.AutoSize = True
        Me.lblEtikettVorschlag.ForeColor = System.Drawing.Color.Red
        Me.lblEtikettVorschlag.Location = New System.Drawing.Point(399, 120)
        Me.lblEtikettVorschlag.Name = "lblEtikettVorschlag"
        Me.lblEtikettVorschlag.Size = New System.Drawing.Size(58, 13)
        Me.lblEtikettVorschlag.TabIndex = 23
        Me.lblEtikettVorschlag.Text = "*Vorschlag"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(18, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(53, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "ArtikelNr.:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(18, 120)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(90, 13)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "Charge/Serien-Nr"
        '
        'txtEtikett_ArtikelCharge
        '
        Me.txtEtikett_ArtikelCharge.Location = New System.Drawing.Point(162, 117)
        Me.txtEtikett_ArtikelCharge.Name = "txtEtikett_ArtikelCharge"
        Me.txtEtikett_ArtikelCharge.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_ArtikelCharge.TabIndex = 10
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(18, 144)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(39, 13)
        Me.Label22.TabIndex = 12
        Me.Label22.Text = "Einheit"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(18, 48)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(108, 13)
        Me.Label24.TabIndex = 21
        Me.Label24.Text = "Lieferant ( Nr, Firma ):"
        '
        'txtEtikett_Artikelname
        '
        Me.txtEtikett_Artikelname.Location = New System.Drawing.Point(162, 93)
        Me.txtEtikett_Artikelname.Name = "txtEtikett_Artikelname"
        Me.txtEtikett_Artikelname.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_Artikelname.TabIndex = 9
        '
        'txtEtikett_LieferantenNr
        '
        Me.txtEtikett_LieferantenNr.Location = New System.Drawing.Point(162, 45)
        Me.txtEtikett_LieferantenNr.Name = "txtEtikett_LieferantenNr"
        Me.txtEtikett_LieferantenNr.Size = New System.Drawing.Size(73, 20)
        Me.txtEtikett_LieferantenNr.TabIndex = 22
        '
        'NumericUpDownEtikett
        '
        Me.NumericUpDownEtikett.Location = New System.Drawing.Point(162, 285)
        Me.NumericUpDownEtikett.Name = "NumericUpDownEtikett"
        Me.NumericUpDownEtikett.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.NumericUpDownEtikett.Size = New System.Drawing.Size(73, 20)
        Me.NumericUpDownEtikett.TabIndex = 15
        Me.NumericUpDownEtikett.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEtikett_Artikelmatchcode
        '
        Me.txtEtikett_Artikelmatchcode.Location = New System.Drawing.Point(162, 69)
        Me.txtEtikett_Artikelmatchcode.Name = "txtEtikett_Artikelmatchcode"
        Me.txtEtikett_Artikelmatchcode.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_Artikelmatchcode.TabIndex = 8
        '
        'txtEtikett_ArtikelEinheit
        '
        Me.txtEtikett_ArtikelEinheit.Location = New System.Drawing.Point(162, 141)
        Me.txtEtikett_ArtikelEinheit.Name = "txtEtikett_ArtikelEinheit"
        Me.txtEtikett_ArtikelEinheit.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_ArtikelEinheit.TabIndex = 20
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(18, 288)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 13)
        Me.Label25.TabIndex = 16
        Me.Label25.Text = "Etikettenanzahl"
        '
        'txtEtikett_ArtikelNr
        '
        Me.txtEtikett_ArtikelNr.Location = New System.Drawing.Point(162, 21)
        Me.txtEtikett_ArtikelNr.Name = "txtEtikett_ArtikelNr"
        Me.txtEtikett_ArtikelNr.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_ArtikelNr.TabIndex = 7
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(18, 192)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 13)
        Me.Label23.TabIndex = 19
        Me.Label23.Text = "Menge"
        '
        'txtEtikett_ArtikelMenge
        '
        Me.txtEtikett_ArtikelMenge.Location = New System.Drawing.Point(162, 189)
        Me.txtEtikett_ArtikelMenge.Name = "txtEtikett_ArtikelMenge"
        Me.txtEtikett_ArtikelMenge.Size = New System.Drawing.Size(231, 20)
        Me.txtEtikett_ArtikelMenge.TabIndex = 17
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(18, 72)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(61, 13)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "Matchcode"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(18, 96)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(45, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Kurztext"
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.Label29)
        Me.GroupBox16.Controls.Add(Me.txtEtikettArtikelNrVorauswahl)
        Me.GroupBox16.Controls.Add(Me.Label28)
        Me.GroupBox16.Controls.Add(Me.Label27)
        Me.GroupBox16.Controls.Add(Me.Label26)
        Me.GroupBox16.Controls.Add(Me.txtEtikettAuftragsNr)
        Me.GroupBox16.Controls.Add(Me.btnEtikettVorauswahl)
        Me.GroupBox16.Controls.Add(Me.cmbEtikettAuftragsart)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(740, 75)
        Me.GroupBox16.TabIndex = 25
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Artikelvorauswahl"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(273, 43)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(28, 13)
        Me.Label29.TabIndex = 7
        Me.Label29.Text = "oder"
        '
        'txtEtikettArtikelNrVorauswahl
        '
        Me.txtEtikettArtikelNrVorauswahl.Location = New System.Drawing.Point(103, 40)
        Me.txtEtikettArtikelNrVorauswahl.Name = "txtEtikettArtikelNrVorauswahl"
        Me.txtEtikettArtikelNrVorauswahl.Size = New System.Drawing.Size(151, 20)
        Me.txtEtikettArtikelNrVorauswahl.TabIndex = 6
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(10, 43)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(72, 13)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "Artikelangabe"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(454, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(86, 13)
        Me.Label27.TabIndex = 4
        Me.Label27.Text = "Auftragsnummer:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(316, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(61, 13)
        Me.Label26.TabIndex = 3
        Me.Label26.Text = "Auftragsart:"
        '
        'txtEtikettAuftragsNr
        '
        Me.txtEtikettAuftragsNr.Location = New System.Drawing.Point(457, 40)
        Me.txtEtikettAuftragsNr.Name = "txtEtikettAuftragsNr"
        Me.txtEtikettAuftragsNr.Size = New System.Drawing.Size(146, 20)
        Me.txtEtikettAuftragsNr.TabIndex = 2
        '
        'btnEtikettVorauswahl
        '
        Me.btnEtikettVorauswahl.Location = New System.Drawing.Point(609, 38)
        Me.btnEtikettVorauswahl.Name = "btnEtikettVorauswahl"
        Me.btnEtikettVorauswahl.Size = New System.Drawing.Size(85, 23)
        Me.btnEtikettVorauswahl.TabIndex = 1
        Me.btnEtikettVorauswahl.Text = "anzeigen"
        Me.btnEtikettVorauswahl.UseVisualStyleBackColor = True
        '
        'cmbEtikettAuftragsart
        '
        Me.cmbEtikettAuftragsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEtikettAuftragsart.FormattingEnabled = True
        Me.cmbEtikettAuftragsart.Location = New System.Drawing.Point(319, 40)
        Me.cmbEtikettAuftragsart.Name = "cmbEtikettAuftragsart"
        Me.cmbEtikettAuftragsart.Size = New System.Drawing.Size(120, 21)
        Me.cmbEtikettAuftragsart.TabIndex = 0
        '
        'bgwFortschritt
        '
        Me.bgwFortschritt.WorkerSupportsCancellation = True
        '
        'frmEtikett
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1264, 550)
        Me.Controls.Add(Me.pnlEtikett)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MinimumSize = New System.Drawing.Size(1264, 550)
        Me.Name = "frmEtikett"
        Me.Text = "frmEtikett"
        Me.pnlEtikett.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.pnlSettings.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.grpEtikettAngaben.ResumeLayout(False)
        Me.grpEtikettAngaben.PerformLayout()
        CType(Me.numDateAddDays, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownEtikett, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlEtikett As Panel
    Friend WithEvents GroupBox14 As GroupBox
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents GroupBox18 As GroupBox
    Friend WithEvents lbArtikel4Etikett As ListBox
    Friend WithEvents grpEtikettAngaben As GroupBox
    Friend WithEvents txtEtikett_ArtikelLagerplatz As TextBox
    Friend WithEvents Label37 As Label
    Friend WithEvents dtpEtikettenDatum As DateTimePicker
    Friend WithEvents cmbEtikettLager As ComboBox
    Friend WithEvents Label36 As Label
    Friend WithEvents txtEtikett_LieferantFirma As TextBox
    Friend WithEvents txtEtikett_Freitext1 As TextBox
    Friend WithEvents Label35 As Label
    Friend WithEvents Label34 As Label
    Friend WithEvents txtEtikett_ArtikelLager As TextBox
    Friend WithEvents lblEtikettVorschlag As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents txtEtikett_ArtikelCharge As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents txtEtikett_Artikelname As TextBox
    Friend WithEvents txtEtikett_LieferantenNr As TextBox
    Friend WithEvents NumericUpDownEtikett As NumericUpDown
    Friend WithEvents txtEtikett_Artikelmatchcode As TextBox
    Friend WithEvents txtEtikett_ArtikelEinheit As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents txtEtikett_ArtikelNr As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents txtEtikett_ArtikelMenge As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents btnEtikettmodul_erstellen1 As Button
    Friend WithEvents btnetikettPreview2 As Button
    Friend WithEvents btnEtikettmodul_erstellen2 As Button
    Friend WithEvents btnetikettPreview1 As Button
    Friend WithEvents GroupBox16 As GroupBox
    Friend WithEvents Label29 As Label
    Friend WithEvents txtEtikettArtikelNrVorauswahl As TextBox
    Friend WithEvents Label28 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents txtEtikettAuftragsNr As TextBox
    Friend WithEvents btnEtikettVorauswahl As Button
    Friend WithEvents cmbEtikettAuftragsart As ComboBox
    Friend WithEvents bgwFortschritt As System.ComponentModel.BackgroundWorker
    Friend WithEvents pnlSettings As Panel
    Friend WithEvents btnetikettPreview3 As Button
    Friend WithEvents btnEtikettmodul_erstellen3 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents numDateAddDays As NumericUpDown
    Friend WithEvents txtEtikett_Freitext2 As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents PdfViewer As PdfiumViewer.PdfViewer
End Class
