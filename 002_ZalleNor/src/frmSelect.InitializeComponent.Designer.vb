Partial Class frmSelect
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.PrintDialog = New System.Windows.Forms.PrintDialog()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.txtAuftragExPDFLSDir = New System.Windows.Forms.TextBox()
        Me.btnAuftragsexportLSDir = New System.Windows.Forms.Button()
        Me.grpPruefoptionen = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtPruefung_unvollst = New System.Windows.Forms.TextBox()
        Me.txtPruefung_vollst = New System.Windows.Forms.TextBox()
        Me.cmbPrueftextauftragsfreifeld = New System.Windows.Forms.ComboBox()
        Me.grpLSOptionen = New System.Windows.Forms.GroupBox()
        Me.chkLSDatumausAB = New System.Windows.Forms.CheckBox()
        Me.cmbLieferadressenkennung = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbKennung_in_Kundenadressen = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkVDA_drucken = New System.Windows.Forms.CheckBox()
        Me.chkAuftragLS_drucken = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten = New System.Windows.Forms.CheckBox()
        Me.chkErweiterteAuftragssuche = New System.Windows.Forms.CheckBox()
        Me.chkLSzuRG = New System.Windows.Forms.CheckBox()
        Me.rbnzurück_LS = New System.Windows.Forms.RadioButton()
        Me.rbnweiterf_RG = New System.Windows.Forms.RadioButton()
        Me.rbnweiterf_WE = New System.Windows.Forms.RadioButton()
        Me.rbnpruefen_LS = New System.Windows.Forms.RadioButton()
        Me.rbnpruefen_RG = New System.Windows.Forms.RadioButton()
        Me.rbnweiterf_LS = New System.Windows.Forms.RadioButton()
        Me.grpRGOptionen = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.btnAuftragsexportRGDir = New System.Windows.Forms.Button()
        Me.txtAuftragExPDFRGDir = New System.Windows.Forms.TextBox()
        Me.chkAuftragRG_drucken = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.chkWfNLonlyone = New System.Windows.Forms.CheckBox()
        Me.chkmitNullPosition = New System.Windows.Forms.CheckBox()
        Me.chkmit_Nichtlagerartikel = New System.Windows.Forms.CheckBox()
        Me.chkBestätigungsdialg = New System.Windows.Forms.CheckBox()
        Me.chkTeilweiterführung = New System.Windows.Forms.CheckBox()
        Me.chkMitNeuemBestandWeiterfuehren = New System.Windows.Forms.CheckBox()
        Me.chkAbbruchBeiFalschemArtikel = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txt_erlaubte_Abweichung_neg = New System.Windows.Forms.TextBox()
        Me.txt_erlaubte_Abweichung_pos = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkABschließen = New System.Windows.Forms.CheckBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmbFormularzuweisungUeber = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.btnDruckvorlagedelete = New System.Windows.Forms.Button()
        Me.ListViewDruckvorlagenmatrix = New System.Windows.Forms.ListView()
        Me.Land = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Auftragsart = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Druckvorlage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnDruckvorlageAdd = New System.Windows.Forms.Button()
        Me.cmbFormularzuweisungOrt = New System.Windows.Forms.ComboBox()
        Me.cmbVorlage = New System.Windows.Forms.ComboBox()
        Me.cmbAuftragsart = New System.Windows.Forms.ComboBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.chkPDF2BestellNr = New System.Windows.Forms.CheckBox()
        Me.btnFiles2Order = New System.Windows.Forms.Button()
        Me.txtFiles2Order = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbAnzahlAusdruckAFF = New System.Windows.Forms.ComboBox()
        Me.chkAnzahlAusdruckAFF = New System.Windows.Forms.CheckBox()
        Me.chkDocumentAutoopen = New System.Windows.Forms.CheckBox()
        Me.chkAutoprint = New System.Windows.Forms.CheckBox()
        Me.cmbPrinter = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.btnAcrobatlocation = New System.Windows.Forms.Button()
        Me.txtAcrobatDir = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpMengeÜbernehmen = New System.Windows.Forms.GroupBox()
        Me.chkMengeÜbernehmen = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbMengenumrechnung = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.ClbWarenGrpList = New System.Windows.Forms.CheckedListBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.pnlmitCharge_im_Lagerort = New System.Windows.Forms.Panel()
        Me.rbmitCharge_im_eBay = New System.Windows.Forms.RadioButton()
        Me.rbmitCharge_im_Lagerort = New System.Windows.Forms.RadioButton()
        Me.chkmitCharge_im_Lagerort = New System.Windows.Forms.CheckBox()
        Me.cmbmitChargenvoreinstellungFormat = New System.Windows.Forms.ComboBox()
        Me.chkmitChargenvoreinstellung = New System.Windows.Forms.CheckBox()
        Me.chkmitCharge = New System.Windows.Forms.CheckBox()
        Me.chkmitZusatzangaben = New System.Windows.Forms.CheckBox()
        Me.txtArtikelliste = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.chkDirektimportAmerikaTastatur = New System.Windows.Forms.CheckBox()
        Me.chkPosnichtzusammenfassen = New System.Windows.Forms.CheckBox()
        Me.chkDateneingabe_zeilenweise = New System.Windows.Forms.CheckBox()
        Me.chkmitStck = New System.Windows.Forms.CheckBox()
        Me.lblTrennzeichen = New System.Windows.Forms.Label()
        Me.cmbTrennzeichen = New System.Windows.Forms.ComboBox()
        Me.lblAuftragstyp = New System.Windows.Forms.Label()
        Me.cmbAuftragstyp = New System.Windows.Forms.ComboBox()
        Me.lblArtikelkennung = New System.Windows.Forms.Label()
        Me.cmbArtikelkennung = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ChkImportTxtfilesAutoOpen = New System.Windows.Forms.CheckBox()
        Me.ChkImportTxtfiles = New System.Windows.Forms.CheckBox()
        Me.cmbDatensammlerimportTyp = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbFiletype = New System.Windows.Forms.ComboBox()
        Me.rbnDirektimportInAuftragstabelle = New System.Windows.Forms.RadioButton()
        Me.rbnImportDirektAuto = New System.Windows.Forms.RadioButton()
        Me.btnImportFolderBrowser = New System.Windows.Forms.Button()
        Me.txtImportFolder = New System.Windows.Forms.TextBox()
        Me.rbnImportTxtfiles = New System.Windows.Forms.RadioButton()
        Me.rbnImportDirekt = New System.Windows.Forms.RadioButton()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.chkPacklisteXMLAdd = New System.Windows.Forms.CheckBox()
        Me.chkPacklistebezahlt = New System.Windows.Forms.CheckBox()
        Me.chkPacklisteXMLOnly = New System.Windows.Forms.CheckBox()
        Me.chkPacklistenachLfDnr = New System.Windows.Forms.CheckBox()
        Me.chkPacklisteinklLagerort = New System.Windows.Forms.CheckBox()
        Me.ChkPackEAN = New System.Windows.Forms.CheckBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.DTPackliste_abDatum = New System.Windows.Forms.DateTimePicker()
        Me.chkPacklisteopen = New System.Windows.Forms.CheckBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.txtPacklisteAblageort = New System.Windows.Forms.TextBox()
        Me.chkPacklisteAblageort = New System.Windows.Forms.Button()
        Me.chkPacklistedrucken = New System.Windows.Forms.CheckBox()
        Me.chkPacklisteinklLager = New System.Windows.Forms.CheckBox()
        Me.chkPacklisteLagerberücksichtigen = New System.Windows.Forms.CheckBox()
        Me.chkPacklistemitMenge = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.numPacklistensortierungAnzahl = New System.Windows.Forms.NumericUpDown()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.cmbPacklistensortierungOrientierung = New System.Windows.Forms.ComboBox()
        Me.cmbPacklistensortierungÜberTeilstring = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.chkChargenPrüfungTeil4 = New System.Windows.Forms.CheckBox()
        Me.cmbChargengererierung4 = New System.Windows.Forms.ComboBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.ChkWAChargenWildcardAutozuweisung = New System.Windows.Forms.CheckBox()
        Me.chkChargenPrüfungTeil3 = New System.Windows.Forms.CheckBox()
        Me.chkChargenPrüfungTeil2 = New System.Windows.Forms.CheckBox()
        Me.chkChargenPrüfungTeil1 = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmbChargengererierungDatum = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.txtChargengenerierungTrennzeichen = New System.Windows.Forms.TextBox()
        Me.cmbChargengererierung3 = New System.Windows.Forms.ComboBox()
        Me.cmbChargengererierung2 = New System.Windows.Forms.ComboBox()
        Me.cmbChargengererierung1 = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabVersand = New System.Windows.Forms.TabPage()
        Me.chkPack_Pakanzahl_in_NB = New System.Windows.Forms.CheckBox()
        Me.chkPack2Etikett = New System.Windows.Forms.CheckBox()
        Me.chkPack2Versand = New System.Windows.Forms.CheckBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.UPSWorldshipXMLCreate = New System.Windows.Forms.CheckBox()
        Me.grpUPS = New System.Windows.Forms.GroupBox()
        Me.txtDescriptionOfGoods = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtUPSServiceLevel = New System.Windows.Forms.TextBox()
        Me.cmbUPSServiceLevel = New System.Windows.Forms.ComboBox()
        Me.cmbUPSPaketAnzahlAFF = New System.Windows.Forms.ComboBox()
        Me.chkUPSPaketAnzahlChk = New System.Windows.Forms.CheckBox()
        Me.lbUPSLieferart = New System.Windows.Forms.ListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtUPSMessage = New System.Windows.Forms.TextBox()
        Me.txtUPSCompanyName = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.chkEasylogAblageTrack = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btnEasylogAblageTrack = New System.Windows.Forms.Button()
        Me.txtEasylogAblageTrack = New System.Windows.Forms.TextBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.chkEditPaketanzahl = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lbDHLLieferart = New System.Windows.Forms.ListBox()
        Me.cmbDHLAFFPaketanzahl = New System.Windows.Forms.ComboBox()
        Me.chkDHLPaketAnzahl = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnDHLAblageVz = New System.Windows.Forms.Button()
        Me.txtDHLAblageVz = New System.Windows.Forms.TextBox()
        Me.chkDHLExport = New System.Windows.Forms.CheckBox()
        Me.chkImportinTab = New System.Windows.Forms.CheckBox()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.grpPruefoptionen.SuspendLayout()
        Me.grpLSOptionen.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.grpRGOptionen.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.grpMengeÜbernehmen.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.pnlmitCharge_im_Lagerort.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        CType(Me.numPacklistensortierungAnzahl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox15.SuspendLayout()
        Me.TabVersand.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.grpUPS.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.SuspendLayout()
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(509, 479)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'PrintDialog
        '
        Me.PrintDialog.UseEXDialog = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "AcroRd32.exe"
        Me.OpenFileDialog.Filter = "Acrobat Reader|AcroRd32.exe|SumatraPDF|SumatraPDF.exe"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.Controls.Add(Me.grpPruefoptionen)
        Me.TabPage4.Controls.Add(Me.grpLSOptionen)
        Me.TabPage4.Controls.Add(Me.GroupBox10)
        Me.TabPage4.Controls.Add(Me.grpRGOptionen)
        Me.TabPage4.Controls.Add(Me.GroupBox9)
        Me.TabPage4.Controls.Add(Me.GroupBox5)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(578, 447)
        Me.TabPage4.TabIndex = 2
        Me.TabPage4.Text = "Weiterführen & Abschließen"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.txtAuftragExPDFLSDir)
        Me.GroupBox6.Controls.Add(Me.btnAuftragsexportLSDir)
        Me.GroupBox6.Location = New System.Drawing.Point(273, 159)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(296, 63)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Ablageverzeichnis der Lieferscheine/Etiketten/PDFs"
        '
        'txtAuftragExPDFLSDir
        '
        Me.txtAuftragExPDFLSDir.Location = New System.Drawing.Point(14, 25)
        Me.txtAuftragExPDFLSDir.Name = "txtAuftragExPDFLSDir"
        Me.txtAuftragExPDFLSDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAuftragExPDFLSDir.Size = New System.Drawing.Size(222, 20)
        Me.txtAuftragExPDFLSDir.TabIndex = 3
        '
        'btnAuftragsexportLSDir
        '
        Me.btnAuftragsexportLSDir.Location = New System.Drawing.Point(242, 23)
        Me.btnAuftragsexportLSDir.Name = "btnAuftragsexportLSDir"
        Me.btnAuftragsexportLSDir.Size = New System.Drawing.Size(34, 23)
        Me.btnAuftragsexportLSDir.TabIndex = 6
        Me.btnAuftragsexportLSDir.Text = "..."
        Me.btnAuftragsexportLSDir.UseVisualStyleBackColor = True
        '
        'grpPruefoptionen
        '
        Me.grpPruefoptionen.Controls.Add(Me.Label8)
        Me.grpPruefoptionen.Controls.Add(Me.Label7)
        Me.grpPruefoptionen.Controls.Add(Me.Label6)
        Me.grpPruefoptionen.Controls.Add(Me.txtPruefung_unvollst)
        Me.grpPruefoptionen.Controls.Add(Me.txtPruefung_vollst)
        Me.grpPruefoptionen.Controls.Add(Me.cmbPrueftextauftragsfreifeld)
        Me.grpPruefoptionen.Enabled = False
        Me.grpPruefoptionen.Location = New System.Drawing.Point(273, 327)
        Me.grpPruefoptionen.Name = "grpPruefoptionen"
        Me.grpPruefoptionen.Size = New System.Drawing.Size(296, 114)
        Me.grpPruefoptionen.TabIndex = 5
        Me.grpPruefoptionen.TabStop = False
        Me.grpPruefoptionen.Text = "Prüfoptionen"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(14, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Prüftext schreiben in "
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(14, 81)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(130, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Text Auftrag unvollständig"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Text Auftrag komplett"
        '
        'txtPruefung_unvollst
        '
        Me.txtPruefung_unvollst.Location = New System.Drawing.Point(158, 78)
        Me.txtPruefung_unvollst.Name = "txtPruefung_unvollst"
        Me.txtPruefung_unvollst.Size = New System.Drawing.Size(121, 20)
        Me.txtPruefung_unvollst.TabIndex = 2
        Me.txtPruefung_unvollst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPruefung_vollst
        '
        Me.txtPruefung_vollst.Location = New System.Drawing.Point(158, 51)
        Me.txtPruefung_vollst.Name = "txtPruefung_vollst"
        Me.txtPruefung_vollst.Size = New System.Drawing.Size(121, 20)
        Me.txtPruefung_vollst.TabIndex = 1
        Me.txtPruefung_vollst.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbPrueftextauftragsfreifeld
        '
        Me.cmbPrueftextauftragsfreifeld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrueftextauftragsfreifeld.FormattingEnabled = True
        Me.cmbPrueftextauftragsfreifeld.Items.AddRange(New Object() {"Auftragsfreifeld 1", "Auftragsfreifeld 2", "Auftragsfreifeld 3", "Auftragsfreifeld 4", "Auftragsfreifeld 5", "Auftragsfreifeld 6"})
        Me.cmbPrueftextauftragsfreifeld.Location = New System.Drawing.Point(158, 23)
        Me.cmbPrueftextauftragsfreifeld.Name = "cmbPrueftextauftragsfreifeld"
        Me.cmbPrueftextauftragsfreifeld.Size = New System.Drawing.Size(121, 21)
        Me.cmbPrueftextauftragsfreifeld.TabIndex = 0
        '
        'grpLSOptionen
        '
        Me.grpLSOptionen.Controls.Add(Me.chkLSDatumausAB)
        Me.grpLSOptionen.Controls.Add(Me.cmbLieferadressenkennung)
        Me.grpLSOptionen.Controls.Add(Me.Label5)
        Me.grpLSOptionen.Controls.Add(Me.cmbKennung_in_Kundenadressen)
        Me.grpLSOptionen.Controls.Add(Me.Label4)
        Me.grpLSOptionen.Controls.Add(Me.chkVDA_drucken)
        Me.grpLSOptionen.Controls.Add(Me.chkAuftragLS_drucken)
        Me.grpLSOptionen.Enabled = False
        Me.grpLSOptionen.Location = New System.Drawing.Point(273, 6)
        Me.grpLSOptionen.Name = "grpLSOptionen"
        Me.grpLSOptionen.Size = New System.Drawing.Size(296, 147)
        Me.grpLSOptionen.TabIndex = 4
        Me.grpLSOptionen.TabStop = False
        Me.grpLSOptionen.Text = "Lieferscheinoptionen"
        '
        'chkLSDatumausAB
        '
        Me.chkLSDatumausAB.AutoSize = True
        Me.chkLSDatumausAB.Location = New System.Drawing.Point(17, 50)
        Me.chkLSDatumausAB.Name = "chkLSDatumausAB"
        Me.chkLSDatumausAB.Size = New System.Drawing.Size(211, 17)
        Me.chkLSDatumausAB.TabIndex = 12
        Me.chkLSDatumausAB.Text = "Lieferscheindatum aus AB übernehmen"
        Me.chkLSDatumausAB.UseVisualStyleBackColor = True
        '
        'cmbLieferadressenkennung
        '
        Me.cmbLieferadressenkennung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLieferadressenkennung.DropDownWidth = 250
        Me.cmbLieferadressenkennung.FormattingEnabled = True
        Me.cmbLieferadressenkennung.Items.AddRange(New Object() {"1. Lieferadresse/Rechnungsadresse", "Abgleich über Auftragsfreifeld 1", "Abgleich über Aufragsfreifeld 2", "Abgleich über Aufragsfreifeld 3", "Abgleich über Aufragsfreifeld 4", "Abgleich über Aufragsfreifeld 5", "Abgleich über Aufragsfreifeld 6", "Auftrag - Adresszuweisung", "Auftrag - Adresszuweisung oder Lieferadresse"})
        Me.cmbLieferadressenkennung.Location = New System.Drawing.Point(96, 82)
        Me.cmbLieferadressenkennung.Name = "cmbLieferadressenkennung"
        Me.cmbLieferadressenkennung.Size = New System.Drawing.Size(180, 21)
        Me.cmbLieferadressenkennung.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(14, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Lieferadresse"
        '
        'cmbKennung_in_Kundenadressen
        '
        Me.cmbKennung_in_Kundenadressen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKennung_in_Kundenadressen.Enabled = False
        Me.cmbKennung_in_Kundenadressen.FormattingEnabled = True
        Me.cmbKennung_in_Kundenadressen.Items.AddRange(New Object() {"E-Mail 1", "E-Mail 2"})
        Me.cmbKennung_in_Kundenadressen.Location = New System.Drawing.Point(170, 114)
        Me.cmbKennung_in_Kundenadressen.Name = "cmbKennung_in_Kundenadressen"
        Me.cmbKennung_in_Kundenadressen.Size = New System.Drawing.Size(106, 21)
        Me.cmbKennung_in_Kundenadressen.TabIndex = 9
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 117)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Kennung in Kundenadresse"
        '
        'chkVDA_drucken
        '
        Me.chkVDA_drucken.AutoSize = True
        Me.chkVDA_drucken.Location = New System.Drawing.Point(147, 23)
        Me.chkVDA_drucken.Name = "chkVDA_drucken"
        Me.chkVDA_drucken.Size = New System.Drawing.Size(98, 17)
        Me.chkVDA_drucken.TabIndex = 1
        Me.chkVDA_drucken.Text = "Etikett erstellen"
        Me.chkVDA_drucken.UseVisualStyleBackColor = True
        '
        'chkAuftragLS_drucken
        '
        Me.chkAuftragLS_drucken.AutoSize = True
        Me.chkAuftragLS_drucken.Location = New System.Drawing.Point(17, 23)
        Me.chkAuftragLS_drucken.Name = "chkAuftragLS_drucken"
        Me.chkAuftragLS_drucken.Size = New System.Drawing.Size(105, 17)
        Me.chkAuftragLS_drucken.TabIndex = 0
        Me.chkAuftragLS_drucken.Text = "LS PDF erstellen"
        Me.chkAuftragLS_drucken.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.chkWeiterführen_alte_Bemerkungen_beibehalten)
        Me.GroupBox10.Controls.Add(Me.chkErweiterteAuftragssuche)
        Me.GroupBox10.Controls.Add(Me.chkLSzuRG)
        Me.GroupBox10.Controls.Add(Me.rbnzurück_LS)
        Me.GroupBox10.Controls.Add(Me.rbnweiterf_RG)
        Me.GroupBox10.Controls.Add(Me.rbnweiterf_WE)
        Me.GroupBox10.Controls.Add(Me.rbnpruefen_LS)
        Me.GroupBox10.Controls.Add(Me.rbnpruefen_RG)
        Me.GroupBox10.Controls.Add(Me.rbnweiterf_LS)
        Me.GroupBox10.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(261, 202)
        Me.GroupBox10.TabIndex = 3
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Weiterführen zu / Prüfen"
        '
        'chkWeiterführen_alte_Bemerkungen_beibehalten
        '
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.AutoSize = True
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.Location = New System.Drawing.Point(22, 174)
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.Name = "chkWeiterführen_alte_Bemerkungen_beibehalten"
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.Size = New System.Drawing.Size(218, 17)
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.TabIndex = 13
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.Text = "Vor- und Nachbemerkungen beibehalten"
        Me.chkWeiterführen_alte_Bemerkungen_beibehalten.UseVisualStyleBackColor = True
        '
        'chkErweiterteAuftragssuche
        '
        Me.chkErweiterteAuftragssuche.AutoSize = True
        Me.chkErweiterteAuftragssuche.Location = New System.Drawing.Point(22, 152)
        Me.chkErweiterteAuftragssuche.Name = "chkErweiterteAuftragssuche"
        Me.chkErweiterteAuftragssuche.Size = New System.Drawing.Size(76, 17)
        Me.chkErweiterteAuftragssuche.TabIndex = 11
        Me.chkErweiterteAuftragssuche.Text = "IA statt AB"
        Me.chkErweiterteAuftragssuche.UseVisualStyleBackColor = True
        '
        'chkLSzuRG
        '
        Me.chkLSzuRG.AutoSize = True
        Me.chkLSzuRG.Enabled = False
        Me.chkLSzuRG.Location = New System.Drawing.Point(193, 20)
        Me.chkLSzuRG.Name = "chkLSzuRG"
        Me.chkLSzuRG.Size = New System.Drawing.Size(48, 17)
        Me.chkLSzuRG.TabIndex = 13
        Me.chkLSzuRG.Text = "+RG"
        Me.chkLSzuRG.UseVisualStyleBackColor = True
        '
        'rbnzurück_LS
        '
        Me.rbnzurück_LS.AutoSize = True
        Me.rbnzurück_LS.Location = New System.Drawing.Point(22, 130)
        Me.rbnzurück_LS.Name = "rbnzurück_LS"
        Me.rbnzurück_LS.Size = New System.Drawing.Size(185, 17)
        Me.rbnzurück_LS.TabIndex = 5
        Me.rbnzurück_LS.TabStop = True
        Me.rbnzurück_LS.Text = "Lieferschein Artikel zurückbuchen"
        Me.rbnzurück_LS.UseVisualStyleBackColor = True
        '
        'rbnweiterf_RG
        '
        Me.rbnweiterf_RG.AutoSize = True
        Me.rbnweiterf_RG.Location = New System.Drawing.Point(22, 42)
        Me.rbnweiterf_RG.Name = "rbnweiterf_RG"
        Me.rbnweiterf_RG.Size = New System.Drawing.Size(153, 17)
        Me.rbnweiterf_RG.TabIndex = 4
        Me.rbnweiterf_RG.TabStop = True
        Me.rbnweiterf_RG.Text = "weiterführen zur Rechnung"
        Me.rbnweiterf_RG.UseVisualStyleBackColor = True
        '
        'rbnweiterf_WE
        '
        Me.rbnweiterf_WE.AutoSize = True
        Me.rbnweiterf_WE.Location = New System.Drawing.Point(22, 64)
        Me.rbnweiterf_WE.Name = "rbnweiterf_WE"
        Me.rbnweiterf_WE.Size = New System.Drawing.Size(178, 17)
        Me.rbnweiterf_WE.TabIndex = 3
        Me.rbnweiterf_WE.TabStop = True
        Me.rbnweiterf_WE.Text = "weiterführen zum Wareneingang"
        Me.rbnweiterf_WE.UseVisualStyleBackColor = True
        '
        'rbnpruefen_LS
        '
        Me.rbnpruefen_LS.AutoSize = True
        Me.rbnpruefen_LS.Location = New System.Drawing.Point(22, 86)
        Me.rbnpruefen_LS.Name = "rbnpruefen_LS"
        Me.rbnpruefen_LS.Size = New System.Drawing.Size(196, 17)
        Me.rbnpruefen_LS.TabIndex = 2
        Me.rbnpruefen_LS.TabStop = True
        Me.rbnpruefen_LS.Text = "Lieferschein prüfen und abschließen"
        Me.rbnpruefen_LS.UseVisualStyleBackColor = True
        '
        'rbnpruefen_RG
        '
        Me.rbnpruefen_RG.AutoSize = True
        Me.rbnpruefen_RG.Location = New System.Drawing.Point(22, 108)
        Me.rbnpruefen_RG.Name = "rbnpruefen_RG"
        Me.rbnpruefen_RG.Size = New System.Drawing.Size(189, 17)
        Me.rbnpruefen_RG.TabIndex = 1
        Me.rbnpruefen_RG.TabStop = True
        Me.rbnpruefen_RG.Text = "Rechnung prüfen und abschließen"
        Me.rbnpruefen_RG.UseVisualStyleBackColor = True
        '
        'rbnweiterf_LS
        '
        Me.rbnweiterf_LS.AutoSize = True
        Me.rbnweiterf_LS.Location = New System.Drawing.Point(22, 20)
        Me.rbnweiterf_LS.Name = "rbnweiterf_LS"
        Me.rbnweiterf_LS.Size = New System.Drawing.Size(165, 17)
        Me.rbnweiterf_LS.TabIndex = 0
        Me.rbnweiterf_LS.TabStop = True
        Me.rbnweiterf_LS.Text = "weiterführen zum Lieferschein"
        Me.rbnweiterf_LS.UseVisualStyleBackColor = True
        '
        'grpRGOptionen
        '
        Me.grpRGOptionen.Controls.Add(Me.Label13)
        Me.grpRGOptionen.Controls.Add(Me.btnAuftragsexportRGDir)
        Me.grpRGOptionen.Controls.Add(Me.txtAuftragExPDFRGDir)
        Me.grpRGOptionen.Controls.Add(Me.chkAuftragRG_drucken)
        Me.grpRGOptionen.Enabled = False
        Me.grpRGOptionen.Location = New System.Drawing.Point(273, 228)
        Me.grpRGOptionen.Name = "grpRGOptionen"
        Me.grpRGOptionen.Size = New System.Drawing.Size(296, 93)
        Me.grpRGOptionen.TabIndex = 1
        Me.grpRGOptionen.TabStop = False
        Me.grpRGOptionen.Text = "Rechnungsoptionen"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(14, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(179, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Ablageverzeichnis der Rechnungen:"
        '
        'btnAuftragsexportRGDir
        '
        Me.btnAuftragsexportRGDir.Location = New System.Drawing.Point(242, 57)
        Me.btnAuftragsexportRGDir.Name = "btnAuftragsexportRGDir"
        Me.btnAuftragsexportRGDir.Size = New System.Drawing.Size(34, 23)
        Me.btnAuftragsexportRGDir.TabIndex = 9
        Me.btnAuftragsexportRGDir.Text = "..."
        Me.btnAuftragsexportRGDir.UseVisualStyleBackColor = True
        '
        'txtAuftragExPDFRGDir
        '
        Me.txtAuftragExPDFRGDir.Location = New System.Drawing.Point(14, 59)
        Me.txtAuftragExPDFRGDir.Name = "txtAuftragExPDFRGDir"
        Me.txtAuftragExPDFRGDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAuftragExPDFRGDir.Size = New System.Drawing.Size(222, 20)
        Me.txtAuftragExPDFRGDir.TabIndex = 8
        '
        'chkAuftragRG_drucken
        '
        Me.chkAuftragRG_drucken.AutoSize = True
        Me.chkAuftragRG_drucken.Location = New System.Drawing.Point(17, 21)
        Me.chkAuftragRG_drucken.Name = "chkAuftragRG_drucken"
        Me.chkAuftragRG_drucken.Size = New System.Drawing.Size(108, 17)
        Me.chkAuftragRG_drucken.TabIndex = 1
        Me.chkAuftragRG_drucken.Text = "RG PDF erstellen"
        Me.chkAuftragRG_drucken.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.chkWfNLonlyone)
        Me.GroupBox9.Controls.Add(Me.chkmitNullPosition)
        Me.GroupBox9.Controls.Add(Me.chkmit_Nichtlagerartikel)
        Me.GroupBox9.Controls.Add(Me.chkBestätigungsdialg)
        Me.GroupBox9.Controls.Add(Me.chkTeilweiterführung)
        Me.GroupBox9.Controls.Add(Me.chkMitNeuemBestandWeiterfuehren)
        Me.GroupBox9.Controls.Add(Me.chkAbbruchBeiFalschemArtikel)
        Me.GroupBox9.Location = New System.Drawing.Point(6, 283)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(261, 158)
        Me.GroupBox9.TabIndex = 2
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Bedingungen zum Weiterführen"
        '
        'chkWfNLonlyone
        '
        Me.chkWfNLonlyone.AutoSize = True
        Me.chkWfNLonlyone.Location = New System.Drawing.Point(20, 138)
        Me.chkWfNLonlyone.Name = "chkWfNLonlyone"
        Me.chkWfNLonlyone.Size = New System.Drawing.Size(187, 17)
        Me.chkWfNLonlyone.TabIndex = 15
        Me.chkWfNLonlyone.Text = "Nebenleistung nur 1x weiterführen"
        Me.chkWfNLonlyone.UseVisualStyleBackColor = True
        '
        'chkmitNullPosition
        '
        Me.chkmitNullPosition.AutoSize = True
        Me.chkmitNullPosition.Location = New System.Drawing.Point(20, 118)
        Me.chkmitNullPosition.Name = "chkmitNullPosition"
        Me.chkmitNullPosition.Size = New System.Drawing.Size(186, 17)
        Me.chkmitNullPosition.TabIndex = 14
        Me.chkmitNullPosition.Text = "Positionsmenge 0 mit weiterführen"
        Me.chkmitNullPosition.UseVisualStyleBackColor = True
        '
        'chkmit_Nichtlagerartikel
        '
        Me.chkmit_Nichtlagerartikel.AutoSize = True
        Me.chkmit_Nichtlagerartikel.Location = New System.Drawing.Point(20, 98)
        Me.chkmit_Nichtlagerartikel.Name = "chkmit_Nichtlagerartikel"
        Me.chkmit_Nichtlagerartikel.Size = New System.Drawing.Size(186, 17)
        Me.chkmit_Nichtlagerartikel.TabIndex = 13
        Me.chkmit_Nichtlagerartikel.Text = "Artikel ohne Lagerstatus anzeigen"
        Me.chkmit_Nichtlagerartikel.UseVisualStyleBackColor = True
        '
        'chkBestätigungsdialg
        '
        Me.chkBestätigungsdialg.AutoSize = True
        Me.chkBestätigungsdialg.Location = New System.Drawing.Point(20, 78)
        Me.chkBestätigungsdialg.Name = "chkBestätigungsdialg"
        Me.chkBestätigungsdialg.Size = New System.Drawing.Size(240, 17)
        Me.chkBestätigungsdialg.TabIndex = 13
        Me.chkBestätigungsdialg.Text = "Bestätigungsdialog bei Abweichung anzeigen"
        Me.chkBestätigungsdialg.UseVisualStyleBackColor = True
        '
        'chkTeilweiterführung
        '
        Me.chkTeilweiterführung.AutoSize = True
        Me.chkTeilweiterführung.Location = New System.Drawing.Point(20, 58)
        Me.chkTeilweiterführung.Name = "chkTeilweiterführung"
        Me.chkTeilweiterführung.Size = New System.Drawing.Size(151, 17)
        Me.chkTeilweiterführung.TabIndex = 2
        Me.chkTeilweiterführung.Text = "Teilweiterführung erlauben"
        Me.chkTeilweiterführung.UseVisualStyleBackColor = True
        '
        'chkMitNeuemBestandWeiterfuehren
        '
        Me.chkMitNeuemBestandWeiterfuehren.AutoSize = True
        Me.chkMitNeuemBestandWeiterfuehren.Location = New System.Drawing.Point(20, 38)
        Me.chkMitNeuemBestandWeiterfuehren.Name = "chkMitNeuemBestandWeiterfuehren"
        Me.chkMitNeuemBestandWeiterfuehren.Size = New System.Drawing.Size(177, 17)
        Me.chkMitNeuemBestandWeiterfuehren.TabIndex = 1
        Me.chkMitNeuemBestandWeiterfuehren.Text = "mit neuem Bestand weiterführen"
        Me.chkMitNeuemBestandWeiterfuehren.UseVisualStyleBackColor = True
        '
        'chkAbbruchBeiFalschemArtikel
        '
        Me.chkAbbruchBeiFalschemArtikel.AutoSize = True
        Me.chkAbbruchBeiFalschemArtikel.Location = New System.Drawing.Point(20, 18)
        Me.chkAbbruchBeiFalschemArtikel.Name = "chkAbbruchBeiFalschemArtikel"
        Me.chkAbbruchBeiFalschemArtikel.Size = New System.Drawing.Size(160, 17)
        Me.chkAbbruchBeiFalschemArtikel.TabIndex = 0
        Me.chkAbbruchBeiFalschemArtikel.Text = "Abbruch bei falschem Artikel"
        Me.chkAbbruchBeiFalschemArtikel.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txt_erlaubte_Abweichung_neg)
        Me.GroupBox5.Controls.Add(Me.txt_erlaubte_Abweichung_pos)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 208)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(261, 75)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "erlaubte Abweichung der Mengen"
        '
        'txt_erlaubte_Abweichung_neg
        '
        Me.txt_erlaubte_Abweichung_neg.Location = New System.Drawing.Point(159, 46)
        Me.txt_erlaubte_Abweichung_neg.Name = "txt_erlaubte_Abweichung_neg"
        Me.txt_erlaubte_Abweichung_neg.Size = New System.Drawing.Size(84, 20)
        Me.txt_erlaubte_Abweichung_neg.TabIndex = 3
        Me.txt_erlaubte_Abweichung_neg.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txt_erlaubte_Abweichung_pos
        '
        Me.txt_erlaubte_Abweichung_pos.Location = New System.Drawing.Point(159, 21)
        Me.txt_erlaubte_Abweichung_pos.Name = "txt_erlaubte_Abweichung_pos"
        Me.txt_erlaubte_Abweichung_pos.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txt_erlaubte_Abweichung_pos.Size = New System.Drawing.Size(84, 20)
        Me.txt_erlaubte_Abweichung_pos.TabIndex = 2
        Me.txt_erlaubte_Abweichung_pos.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Abweichung - in Prozent"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Abweichung + in Prozent"
        '
        'chkABschließen
        '
        Me.chkABschließen.AutoSize = True
        Me.chkABschließen.Location = New System.Drawing.Point(10, 483)
        Me.chkABschließen.Name = "chkABschließen"
        Me.chkABschließen.Size = New System.Drawing.Size(207, 17)
        Me.chkABschließen.TabIndex = 0
        Me.chkABschließen.Text = "AB beim Weiterführen immer schließen"
        Me.chkABschließen.UseVisualStyleBackColor = True
        Me.chkABschließen.Visible = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Controls.Add(Me.GroupBox11)
        Me.TabPage3.Controls.Add(Me.GroupBox2)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(578, 447)
        Me.TabPage3.TabIndex = 1
        Me.TabPage3.Text = "Druck & Dokumente"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbFormularzuweisungUeber)
        Me.GroupBox1.Controls.Add(Me.Label29)
        Me.GroupBox1.Controls.Add(Me.btnDruckvorlagedelete)
        Me.GroupBox1.Controls.Add(Me.ListViewDruckvorlagenmatrix)
        Me.GroupBox1.Controls.Add(Me.btnDruckvorlageAdd)
        Me.GroupBox1.Controls.Add(Me.cmbFormularzuweisungOrt)
        Me.GroupBox1.Controls.Add(Me.cmbVorlage)
        Me.GroupBox1.Controls.Add(Me.cmbAuftragsart)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(561, 165)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "erweiterte Druckvorlagenzuweisung"
        '
        'cmbFormularzuweisungUeber
        '
        Me.cmbFormularzuweisungUeber.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormularzuweisungUeber.DropDownWidth = 150
        Me.cmbFormularzuweisungUeber.FormattingEnabled = True
        Me.cmbFormularzuweisungUeber.Items.AddRange(New Object() {"Auftrag - Land", "Auftragsfreifeld 1", "Auftragsfreifeld 2", "Auftragsfreifeld 3", "Auftragsfreifeld 4", "Auftragsfreifeld 5", "Auftragsfreifeld 6", "Auftragsfreifeld 2+4+Land", "Auftragsfreifeld 2+4", "Kundengruppe"})
        Me.cmbFormularzuweisungUeber.Location = New System.Drawing.Point(176, 21)
        Me.cmbFormularzuweisungUeber.Name = "cmbFormularzuweisungUeber"
        Me.cmbFormularzuweisungUeber.Size = New System.Drawing.Size(150, 21)
        Me.cmbFormularzuweisungUeber.TabIndex = 7
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(12, 24)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(124, 13)
        Me.Label29.TabIndex = 6
        Me.Label29.Text = "Formularzuweisung über:"
        '
        'btnDruckvorlagedelete
        '
        Me.btnDruckvorlagedelete.Location = New System.Drawing.Point(497, 19)
        Me.btnDruckvorlagedelete.Name = "btnDruckvorlagedelete"
        Me.btnDruckvorlagedelete.Size = New System.Drawing.Size(48, 23)
        Me.btnDruckvorlagedelete.TabIndex = 5
        Me.btnDruckvorlagedelete.Text = "entf"
        Me.btnDruckvorlagedelete.UseVisualStyleBackColor = True
        '
        'ListViewDruckvorlagenmatrix
        '
        Me.ListViewDruckvorlagenmatrix.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Land, Me.Auftragsart, Me.Druckvorlage})
        Me.ListViewDruckvorlagenmatrix.FullRowSelect = True
        Me.ListViewDruckvorlagenmatrix.GridLines = True
        Me.ListViewDruckvorlagenmatrix.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListViewDruckvorlagenmatrix.HideSelection = False
        Me.ListViewDruckvorlagenmatrix.Location = New System.Drawing.Point(15, 81)
        Me.ListViewDruckvorlagenmatrix.MultiSelect = False
        Me.ListViewDruckvorlagenmatrix.Name = "ListViewDruckvorlagenmatrix"
        Me.ListViewDruckvorlagenmatrix.Size = New System.Drawing.Size(530, 78)
        Me.ListViewDruckvorlagenmatrix.TabIndex = 4
        Me.ListViewDruckvorlagenmatrix.UseCompatibleStateImageBehavior = False
        Me.ListViewDruckvorlagenmatrix.View = System.Windows.Forms.View.Details
        '
        'Land
        '
        Me.Land.Text = "Land"
        Me.Land.Width = 168
        '
        'Auftragsart
        '
        Me.Auftragsart.Text = "Auftragsart"
        Me.Auftragsart.Width = 168
        '
        'Druckvorlage
        '
        Me.Druckvorlage.Text = "Druckvorlage"
        Me.Druckvorlage.Width = 168
        '
        'btnDruckvorlageAdd
        '
        Me.btnDruckvorlageAdd.Location = New System.Drawing.Point(497, 52)
        Me.btnDruckvorlageAdd.Name = "btnDruckvorlageAdd"
        Me.btnDruckvorlageAdd.Size = New System.Drawing.Size(48, 23)
        Me.btnDruckvorlageAdd.TabIndex = 3
        Me.btnDruckvorlageAdd.Text = "add"
        Me.btnDruckvorlageAdd.UseVisualStyleBackColor = True
        '
        'cmbFormularzuweisungOrt
        '
        Me.cmbFormularzuweisungOrt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormularzuweisungOrt.DropDownWidth = 200
        Me.cmbFormularzuweisungOrt.FormattingEnabled = True
        Me.cmbFormularzuweisungOrt.Location = New System.Drawing.Point(15, 54)
        Me.cmbFormularzuweisungOrt.Name = "cmbFormularzuweisungOrt"
        Me.cmbFormularzuweisungOrt.Size = New System.Drawing.Size(150, 21)
        Me.cmbFormularzuweisungOrt.TabIndex = 2
        '
        'cmbVorlage
        '
        Me.cmbVorlage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVorlage.DropDownWidth = 200
        Me.cmbVorlage.FormattingEnabled = True
        Me.cmbVorlage.Location = New System.Drawing.Point(337, 54)
        Me.cmbVorlage.Name = "cmbVorlage"
        Me.cmbVorlage.Size = New System.Drawing.Size(150, 21)
        Me.cmbVorlage.TabIndex = 1
        '
        'cmbAuftragsart
        '
        Me.cmbAuftragsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuftragsart.FormattingEnabled = True
        Me.cmbAuftragsart.Location = New System.Drawing.Point(176, 54)
        Me.cmbAuftragsart.Name = "cmbAuftragsart"
        Me.cmbAuftragsart.Size = New System.Drawing.Size(150, 21)
        Me.cmbAuftragsart.TabIndex = 0
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkPDF2BestellNr)
        Me.GroupBox11.Controls.Add(Me.btnFiles2Order)
        Me.GroupBox11.Controls.Add(Me.txtFiles2Order)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 357)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(561, 82)
        Me.GroupBox11.TabIndex = 6
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "weitere Auftragsdateien"
        '
        'chkPDF2BestellNr
        '
        Me.chkPDF2BestellNr.AutoSize = True
        Me.chkPDF2BestellNr.Location = New System.Drawing.Point(15, 25)
        Me.chkPDF2BestellNr.Name = "chkPDF2BestellNr"
        Me.chkPDF2BestellNr.Size = New System.Drawing.Size(337, 17)
        Me.chkPDF2BestellNr.TabIndex = 8
        Me.chkPDF2BestellNr.Text = "über Bestellnummer zum Auftrag gehörende PDF Dateien drucken"
        Me.chkPDF2BestellNr.UseVisualStyleBackColor = True
        '
        'btnFiles2Order
        '
        Me.btnFiles2Order.Enabled = False
        Me.btnFiles2Order.Location = New System.Drawing.Point(511, 47)
        Me.btnFiles2Order.Name = "btnFiles2Order"
        Me.btnFiles2Order.Size = New System.Drawing.Size(34, 23)
        Me.btnFiles2Order.TabIndex = 7
        Me.btnFiles2Order.Text = "..."
        Me.btnFiles2Order.UseVisualStyleBackColor = True
        '
        'txtFiles2Order
        '
        Me.txtFiles2Order.Enabled = False
        Me.txtFiles2Order.Location = New System.Drawing.Point(15, 49)
        Me.txtFiles2Order.Name = "txtFiles2Order"
        Me.txtFiles2Order.Size = New System.Drawing.Size(476, 20)
        Me.txtFiles2Order.TabIndex = 6
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbAnzahlAusdruckAFF)
        Me.GroupBox2.Controls.Add(Me.chkAnzahlAusdruckAFF)
        Me.GroupBox2.Controls.Add(Me.chkDocumentAutoopen)
        Me.GroupBox2.Controls.Add(Me.chkAutoprint)
        Me.GroupBox2.Controls.Add(Me.cmbPrinter)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(561, 116)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Druckerauswahl und Dokumente"
        '
        'cmbAnzahlAusdruckAFF
        '
        Me.cmbAnzahlAusdruckAFF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAnzahlAusdruckAFF.Enabled = False
        Me.cmbAnzahlAusdruckAFF.FormattingEnabled = True
        Me.cmbAnzahlAusdruckAFF.Items.AddRange(New Object() {"Auftragsfreifeld 1", "Auftragsfreifeld 2", "Auftragsfreifeld 3", "Auftragsfreifeld 4", "Auftragsfreifeld 5", "Auftragsfreifeld 6"})
        Me.cmbAnzahlAusdruckAFF.Location = New System.Drawing.Point(278, 81)
        Me.cmbAnzahlAusdruckAFF.Name = "cmbAnzahlAusdruckAFF"
        Me.cmbAnzahlAusdruckAFF.Size = New System.Drawing.Size(267, 21)
        Me.cmbAnzahlAusdruckAFF.TabIndex = 11
        '
        'chkAnzahlAusdruckAFF
        '
        Me.chkAnzahlAusdruckAFF.AutoSize = True
        Me.chkAnzahlAusdruckAFF.Location = New System.Drawing.Point(15, 83)
        Me.chkAnzahlAusdruckAFF.Name = "chkAnzahlAusdruckAFF"
        Me.chkAnzahlAusdruckAFF.Size = New System.Drawing.Size(164, 17)
        Me.chkAnzahlAusdruckAFF.TabIndex = 10
        Me.chkAnzahlAusdruckAFF.Text = "Freifeld für Anzahl Ausdrucke"
        Me.chkAnzahlAusdruckAFF.UseVisualStyleBackColor = True
        '
        'chkDocumentAutoopen
        '
        Me.chkDocumentAutoopen.AutoSize = True
        Me.chkDocumentAutoopen.Location = New System.Drawing.Point(15, 56)
        Me.chkDocumentAutoopen.Name = "chkDocumentAutoopen"
        Me.chkDocumentAutoopen.Size = New System.Drawing.Size(238, 17)
        Me.chkDocumentAutoopen.TabIndex = 6
        Me.chkDocumentAutoopen.Text = "Dokument nach Erstellen automatisch öffnen"
        Me.chkDocumentAutoopen.UseVisualStyleBackColor = True
        '
        'chkAutoprint
        '
        Me.chkAutoprint.AutoSize = True
        Me.chkAutoprint.Location = New System.Drawing.Point(15, 29)
        Me.chkAutoprint.Name = "chkAutoprint"
        Me.chkAutoprint.Size = New System.Drawing.Size(247, 17)
        Me.chkAutoprint.TabIndex = 5
        Me.chkAutoprint.Text = "Dokument nach Erstellen automatisch drucken"
        Me.chkAutoprint.UseVisualStyleBackColor = True
        '
        'cmbPrinter
        '
        Me.cmbPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinter.FormattingEnabled = True
        Me.cmbPrinter.Location = New System.Drawing.Point(278, 27)
        Me.cmbPrinter.Name = "cmbPrinter"
        Me.cmbPrinter.Size = New System.Drawing.Size(267, 21)
        Me.cmbPrinter.TabIndex = 4
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.btnAcrobatlocation)
        Me.GroupBox3.Controls.Add(Me.txtAcrobatDir)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 287)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(561, 70)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pfad zu Adobe Acrobat AcroRd32.exe oder SumatraPDF"
        '
        'btnAcrobatlocation
        '
        Me.btnAcrobatlocation.Location = New System.Drawing.Point(511, 27)
        Me.btnAcrobatlocation.Name = "btnAcrobatlocation"
        Me.btnAcrobatlocation.Size = New System.Drawing.Size(34, 23)
        Me.btnAcrobatlocation.TabIndex = 5
        Me.btnAcrobatlocation.Text = "..."
        Me.btnAcrobatlocation.UseVisualStyleBackColor = True
        '
        'txtAcrobatDir
        '
        Me.txtAcrobatDir.Location = New System.Drawing.Point(15, 29)
        Me.txtAcrobatDir.Name = "txtAcrobatDir"
        Me.txtAcrobatDir.Size = New System.Drawing.Size(476, 20)
        Me.txtAcrobatDir.TabIndex = 4
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabVersand)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(586, 473)
        Me.TabControl1.TabIndex = 6
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.grpMengeÜbernehmen)
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(578, 447)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Importoptionen"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'grpMengeÜbernehmen
        '
        Me.grpMengeÜbernehmen.Controls.Add(Me.chkMengeÜbernehmen)
        Me.grpMengeÜbernehmen.Enabled = False
        Me.grpMengeÜbernehmen.Location = New System.Drawing.Point(349, 97)
        Me.grpMengeÜbernehmen.Name = "grpMengeÜbernehmen"
        Me.grpMengeÜbernehmen.Size = New System.Drawing.Size(223, 67)
        Me.grpMengeÜbernehmen.TabIndex = 3
        Me.grpMengeÜbernehmen.TabStop = False
        Me.grpMengeÜbernehmen.Text = "Auftragstabelle Mengenübernahme"
        '
        'chkMengeÜbernehmen
        '
        Me.chkMengeÜbernehmen.AutoSize = True
        Me.chkMengeÜbernehmen.Location = New System.Drawing.Point(25, 28)
        Me.chkMengeÜbernehmen.Name = "chkMengeÜbernehmen"
        Me.chkMengeÜbernehmen.Size = New System.Drawing.Size(175, 17)
        Me.chkMengeÜbernehmen.TabIndex = 0
        Me.chkMengeÜbernehmen.Text = "Menge aus Auftrag übenehmen"
        Me.chkMengeÜbernehmen.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label16)
        Me.GroupBox8.Controls.Add(Me.cmbMengenumrechnung)
        Me.GroupBox8.Location = New System.Drawing.Point(349, 6)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(223, 85)
        Me.GroupBox8.TabIndex = 2
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Umrechnung der Artikelmenge bei Einheit"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(22, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(68, 13)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Artikelmenge"
        '
        'cmbMengenumrechnung
        '
        Me.cmbMengenumrechnung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMengenumrechnung.FormattingEnabled = True
        Me.cmbMengenumrechnung.Location = New System.Drawing.Point(25, 44)
        Me.cmbMengenumrechnung.Name = "cmbMengenumrechnung"
        Me.cmbMengenumrechnung.Size = New System.Drawing.Size(177, 21)
        Me.cmbMengenumrechnung.TabIndex = 31
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ClbWarenGrpList)
        Me.GroupBox7.Controls.Add(Me.Label31)
        Me.GroupBox7.Controls.Add(Me.pnlmitCharge_im_Lagerort)
        Me.GroupBox7.Controls.Add(Me.chkmitCharge_im_Lagerort)
        Me.GroupBox7.Controls.Add(Me.cmbmitChargenvoreinstellungFormat)
        Me.GroupBox7.Controls.Add(Me.chkmitChargenvoreinstellung)
        Me.GroupBox7.Controls.Add(Me.chkmitCharge)
        Me.GroupBox7.Controls.Add(Me.chkmitZusatzangaben)
        Me.GroupBox7.Controls.Add(Me.txtArtikelliste)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.chkDirektimportAmerikaTastatur)
        Me.GroupBox7.Controls.Add(Me.chkPosnichtzusammenfassen)
        Me.GroupBox7.Controls.Add(Me.chkDateneingabe_zeilenweise)
        Me.GroupBox7.Controls.Add(Me.chkmitStck)
        Me.GroupBox7.Controls.Add(Me.lblTrennzeichen)
        Me.GroupBox7.Controls.Add(Me.cmbTrennzeichen)
        Me.GroupBox7.Controls.Add(Me.lblAuftragstyp)
        Me.GroupBox7.Controls.Add(Me.cmbAuftragstyp)
        Me.GroupBox7.Controls.Add(Me.lblArtikelkennung)
        Me.GroupBox7.Controls.Add(Me.cmbArtikelkennung)
        Me.GroupBox7.Location = New System.Drawing.Point(6, 170)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(566, 271)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Importdaten Optionen"
        '
        'ClbWarenGrpList
        '
        Me.ClbWarenGrpList.FormattingEnabled = True
        Me.ClbWarenGrpList.Location = New System.Drawing.Point(291, 216)
        Me.ClbWarenGrpList.Name = "ClbWarenGrpList"
        Me.ClbWarenGrpList.Size = New System.Drawing.Size(269, 49)
        Me.ClbWarenGrpList.TabIndex = 17
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(288, 199)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(211, 13)
        Me.Label31.TabIndex = 16
        Me.Label31.Text = "automatisch übernommene Warengruppen:"
        '
        'pnlmitCharge_im_Lagerort
        '
        Me.pnlmitCharge_im_Lagerort.Controls.Add(Me.rbmitCharge_im_eBay)
        Me.pnlmitCharge_im_Lagerort.Controls.Add(Me.rbmitCharge_im_Lagerort)
        Me.pnlmitCharge_im_Lagerort.Location = New System.Drawing.Point(420, 97)
        Me.pnlmitCharge_im_Lagerort.Name = "pnlmitCharge_im_Lagerort"
        Me.pnlmitCharge_im_Lagerort.Size = New System.Drawing.Size(140, 23)
        Me.pnlmitCharge_im_Lagerort.TabIndex = 15
        '
        'rbmitCharge_im_eBay
        '
        Me.rbmitCharge_im_eBay.AutoSize = True
        Me.rbmitCharge_im_eBay.Enabled = False
        Me.rbmitCharge_im_eBay.Location = New System.Drawing.Point(79, 4)
        Me.rbmitCharge_im_eBay.Name = "rbmitCharge_im_eBay"
        Me.rbmitCharge_im_eBay.Size = New System.Drawing.Size(49, 17)
        Me.rbmitCharge_im_eBay.TabIndex = 1
        Me.rbmitCharge_im_eBay.Text = "eBay"
        Me.rbmitCharge_im_eBay.UseVisualStyleBackColor = True
        '
        'rbmitCharge_im_Lagerort
        '
        Me.rbmitCharge_im_Lagerort.AutoSize = True
        Me.rbmitCharge_im_Lagerort.Checked = True
        Me.rbmitCharge_im_Lagerort.Enabled = False
        Me.rbmitCharge_im_Lagerort.Location = New System.Drawing.Point(3, 4)
        Me.rbmitCharge_im_Lagerort.Name = "rbmitCharge_im_Lagerort"
        Me.rbmitCharge_im_Lagerort.Size = New System.Drawing.Size(64, 17)
        Me.rbmitCharge_im_Lagerort.TabIndex = 0
        Me.rbmitCharge_im_Lagerort.TabStop = True
        Me.rbmitCharge_im_Lagerort.Text = "Lagerort"
        Me.rbmitCharge_im_Lagerort.UseVisualStyleBackColor = True
        '
        'chkmitCharge_im_Lagerort
        '
        Me.chkmitCharge_im_Lagerort.AutoSize = True
        Me.chkmitCharge_im_Lagerort.Enabled = False
        Me.chkmitCharge_im_Lagerort.Location = New System.Drawing.Point(300, 102)
        Me.chkmitCharge_im_Lagerort.Name = "chkmitCharge_im_Lagerort"
        Me.chkmitCharge_im_Lagerort.Size = New System.Drawing.Size(106, 17)
        Me.chkmitCharge_im_Lagerort.TabIndex = 14
        Me.chkmitCharge_im_Lagerort.Text = "Lagerangaben in"
        Me.chkmitCharge_im_Lagerort.UseVisualStyleBackColor = True
        '
        'cmbmitChargenvoreinstellungFormat
        '
        Me.cmbmitChargenvoreinstellungFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbmitChargenvoreinstellungFormat.Enabled = False
        Me.cmbmitChargenvoreinstellungFormat.FormattingEnabled = True
        Me.cmbmitChargenvoreinstellungFormat.Items.AddRange(New Object() {"yyMMddHHmm", "yyyyMMddHHmm", "yyMMddHHmmss", "yyyyMMddHHmmss", "yyMMddHH", "yyyyMMddHH", "yyMMdd", "yyyyMMdd"})
        Me.cmbmitChargenvoreinstellungFormat.Location = New System.Drawing.Point(446, 124)
        Me.cmbmitChargenvoreinstellungFormat.Name = "cmbmitChargenvoreinstellungFormat"
        Me.cmbmitChargenvoreinstellungFormat.Size = New System.Drawing.Size(102, 21)
        Me.cmbmitChargenvoreinstellungFormat.TabIndex = 13
        '
        'chkmitChargenvoreinstellung
        '
        Me.chkmitChargenvoreinstellung.AutoSize = True
        Me.chkmitChargenvoreinstellung.Enabled = False
        Me.chkmitChargenvoreinstellung.Location = New System.Drawing.Point(203, 126)
        Me.chkmitChargenvoreinstellung.Name = "chkmitChargenvoreinstellung"
        Me.chkmitChargenvoreinstellung.Size = New System.Drawing.Size(238, 17)
        Me.chkmitChargenvoreinstellung.TabIndex = 12
        Me.chkmitChargenvoreinstellung.Text = "autom. Vergabe der ChargenNr nach Format:"
        Me.chkmitChargenvoreinstellung.UseVisualStyleBackColor = True
        '
        'chkmitCharge
        '
        Me.chkmitCharge.AutoSize = True
        Me.chkmitCharge.Location = New System.Drawing.Point(203, 102)
        Me.chkmitCharge.Name = "chkmitCharge"
        Me.chkmitCharge.Size = New System.Drawing.Size(76, 17)
        Me.chkmitCharge.TabIndex = 11
        Me.chkmitCharge.Text = "mit Charge"
        Me.chkmitCharge.UseVisualStyleBackColor = True
        '
        'chkmitZusatzangaben
        '
        Me.chkmitZusatzangaben.AutoSize = True
        Me.chkmitZusatzangaben.Enabled = False
        Me.chkmitZusatzangaben.Location = New System.Drawing.Point(203, 79)
        Me.chkmitZusatzangaben.Name = "chkmitZusatzangaben"
        Me.chkmitZusatzangaben.Size = New System.Drawing.Size(306, 17)
        Me.chkmitZusatzangaben.TabIndex = 10
        Me.chkmitZusatzangaben.Text = "Positionszusatz ab Spalte 3 (Ch-Nr/Ser.Nr), Spalte 4 Zusatz"
        Me.chkmitZusatzangaben.UseVisualStyleBackColor = True
        '
        'txtArtikelliste
        '
        Me.txtArtikelliste.Location = New System.Drawing.Point(19, 245)
        Me.txtArtikelliste.Name = "txtArtikelliste"
        Me.txtArtikelliste.Size = New System.Drawing.Size(239, 20)
        Me.txtArtikelliste.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 223)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(248, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "automatisch übernommene Artikel, kommagetrennt:"
        '
        'chkDirektimportAmerikaTastatur
        '
        Me.chkDirektimportAmerikaTastatur.AutoSize = True
        Me.chkDirektimportAmerikaTastatur.Location = New System.Drawing.Point(19, 198)
        Me.chkDirektimportAmerikaTastatur.Name = "chkDirektimportAmerikaTastatur"
        Me.chkDirektimportAmerikaTastatur.Size = New System.Drawing.Size(214, 17)
        Me.chkDirektimportAmerikaTastatur.TabIndex = 7
        Me.chkDirektimportAmerikaTastatur.Text = "Direktimport mit deutschem Zeichensatz"
        Me.chkDirektimportAmerikaTastatur.UseVisualStyleBackColor = True
        '
        'chkPosnichtzusammenfassen
        '
        Me.chkPosnichtzusammenfassen.AutoSize = True
        Me.chkPosnichtzusammenfassen.Location = New System.Drawing.Point(19, 154)
        Me.chkPosnichtzusammenfassen.Name = "chkPosnichtzusammenfassen"
        Me.chkPosnichtzusammenfassen.Size = New System.Drawing.Size(335, 17)
        Me.chkPosnichtzusammenfassen.TabIndex = 6
        Me.chkPosnichtzusammenfassen.Text = "Auftragspositionen nicht zusammenfassen / mengengenau prüfen"
        Me.chkPosnichtzusammenfassen.UseVisualStyleBackColor = True
        '
        'chkDateneingabe_zeilenweise
        '
        Me.chkDateneingabe_zeilenweise.AutoSize = True
        Me.chkDateneingabe_zeilenweise.Location = New System.Drawing.Point(19, 175)
        Me.chkDateneingabe_zeilenweise.Name = "chkDateneingabe_zeilenweise"
        Me.chkDateneingabe_zeilenweise.Size = New System.Drawing.Size(340, 17)
        Me.chkDateneingabe_zeilenweise.TabIndex = 5
        Me.chkDateneingabe_zeilenweise.Text = "Dateneingabe zeilenweise mit automatischer Trennzeichensetzung"
        Me.chkDateneingabe_zeilenweise.UseVisualStyleBackColor = True
        '
        'chkmitStck
        '
        Me.chkmitStck.AutoSize = True
        Me.chkmitStck.Location = New System.Drawing.Point(19, 79)
        Me.chkmitStck.Name = "chkmitStck"
        Me.chkmitStck.Size = New System.Drawing.Size(177, 17)
        Me.chkmitStck.TabIndex = 4
        Me.chkmitStck.Text = "Eingabe enthält Positionsmenge"
        Me.chkmitStck.UseVisualStyleBackColor = True
        '
        'lblTrennzeichen
        '
        Me.lblTrennzeichen.AutoSize = True
        Me.lblTrennzeichen.Location = New System.Drawing.Point(306, 27)
        Me.lblTrennzeichen.Name = "lblTrennzeichen"
        Me.lblTrennzeichen.Size = New System.Drawing.Size(124, 13)
        Me.lblTrennzeichen.TabIndex = 2
        Me.lblTrennzeichen.Text = "Trennzeichen (txt, direkt)"
        '
        'cmbTrennzeichen
        '
        Me.cmbTrennzeichen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrennzeichen.FormattingEnabled = True
        Me.cmbTrennzeichen.Items.AddRange(New Object() {"Komma", "Semikolon", "Tab"})
        Me.cmbTrennzeichen.Location = New System.Drawing.Point(446, 24)
        Me.cmbTrennzeichen.Name = "cmbTrennzeichen"
        Me.cmbTrennzeichen.Size = New System.Drawing.Size(102, 21)
        Me.cmbTrennzeichen.TabIndex = 3
        '
        'lblAuftragstyp
        '
        Me.lblAuftragstyp.AutoSize = True
        Me.lblAuftragstyp.Location = New System.Drawing.Point(16, 52)
        Me.lblAuftragstyp.Name = "lblAuftragstyp"
        Me.lblAuftragstyp.Size = New System.Drawing.Size(60, 13)
        Me.lblAuftragstyp.TabIndex = 2
        Me.lblAuftragstyp.Text = "Auftragstyp"
        '
        'cmbAuftragstyp
        '
        Me.cmbAuftragstyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAuftragstyp.FormattingEnabled = True
        Me.cmbAuftragstyp.Items.AddRange(New Object() {"VK erste Zeile Belegnummer", "VK erste Zeile Bestellnummer", "VK manuelle Belegnummereingabe", "VK manuelle Bestellnummereingabe", "EK erste Zeile Belegnummer", "EK erste Zeile Bestellnummer", "EK manuelle Belegnummereingabe", "EK manuelle Bestellnummereingabe"})
        Me.cmbAuftragstyp.Location = New System.Drawing.Point(123, 49)
        Me.cmbAuftragstyp.Name = "cmbAuftragstyp"
        Me.cmbAuftragstyp.Size = New System.Drawing.Size(168, 21)
        Me.cmbAuftragstyp.TabIndex = 2
        '
        'lblArtikelkennung
        '
        Me.lblArtikelkennung.AutoSize = True
        Me.lblArtikelkennung.Location = New System.Drawing.Point(16, 27)
        Me.lblArtikelkennung.Name = "lblArtikelkennung"
        Me.lblArtikelkennung.Size = New System.Drawing.Size(98, 13)
        Me.lblArtikelkennung.TabIndex = 1
        Me.lblArtikelkennung.Text = "Artikelkennung aus"
        '
        'cmbArtikelkennung
        '
        Me.cmbArtikelkennung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbArtikelkennung.FormattingEnabled = True
        Me.cmbArtikelkennung.Items.AddRange(New Object() {"Artikelnummer", "EAN", "Artikelfreifeld 1", "Artikelfreifeld 2", "Artikelfreifeld 3", "Artikelfreifeld 4", "Artikelfreifeld 5", "Artikelfreifeld 6", "Artikelnummer & EAN"})
        Me.cmbArtikelkennung.Location = New System.Drawing.Point(123, 24)
        Me.cmbArtikelkennung.Name = "cmbArtikelkennung"
        Me.cmbArtikelkennung.Size = New System.Drawing.Size(168, 21)
        Me.cmbArtikelkennung.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ChkImportTxtfilesAutoOpen)
        Me.GroupBox4.Controls.Add(Me.ChkImportTxtfiles)
        Me.GroupBox4.Controls.Add(Me.cmbDatensammlerimportTyp)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.cmbFiletype)
        Me.GroupBox4.Controls.Add(Me.rbnDirektimportInAuftragstabelle)
        Me.GroupBox4.Controls.Add(Me.rbnImportDirektAuto)
        Me.GroupBox4.Controls.Add(Me.btnImportFolderBrowser)
        Me.GroupBox4.Controls.Add(Me.txtImportFolder)
        Me.GroupBox4.Controls.Add(Me.rbnImportTxtfiles)
        Me.GroupBox4.Controls.Add(Me.rbnImportDirekt)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(337, 158)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Importverzeichnis"
        '
        'ChkImportTxtfilesAutoOpen
        '
        Me.ChkImportTxtfilesAutoOpen.AutoSize = True
        Me.ChkImportTxtfilesAutoOpen.Enabled = False
        Me.ChkImportTxtfilesAutoOpen.Location = New System.Drawing.Point(221, 46)
        Me.ChkImportTxtfilesAutoOpen.Name = "ChkImportTxtfilesAutoOpen"
        Me.ChkImportTxtfilesAutoOpen.Size = New System.Drawing.Size(100, 17)
        Me.ChkImportTxtfilesAutoOpen.TabIndex = 10
        Me.ChkImportTxtfilesAutoOpen.Text = "+ autom. öffnen"
        Me.ChkImportTxtfilesAutoOpen.UseVisualStyleBackColor = True
        '
        'ChkImportTxtfiles
        '
        Me.ChkImportTxtfiles.AutoSize = True
        Me.ChkImportTxtfiles.Location = New System.Drawing.Point(19, 46)
        Me.ChkImportTxtfiles.Name = "ChkImportTxtfiles"
        Me.ChkImportTxtfiles.Size = New System.Drawing.Size(196, 17)
        Me.ChkImportTxtfiles.TabIndex = 9
        Me.ChkImportTxtfiles.Text = "Import über Dateien aus Verzeichnis"
        Me.ChkImportTxtfiles.UseVisualStyleBackColor = True
        '
        'cmbDatensammlerimportTyp
        '
        Me.cmbDatensammlerimportTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDatensammlerimportTyp.DropDownWidth = 300
        Me.cmbDatensammlerimportTyp.FormattingEnabled = True
        Me.cmbDatensammlerimportTyp.Items.AddRange(New Object() {"ArtikelNr, Menge, Charge, Lager", "ArtikelNr, Charge, Menge, Lager", "ArtikelNr, Charge, Datum, Menge, Lager", "ArtikelNr, Charge | MHD | *, Menge, Lager | Lagerort", "ArtikelNr, Menge, Lager, Charge", "ArtikelNr, Menge, Lager", "ArtikelNr, Menge", "Profilzuweisung", "ArtikelNr, Menge, Charge, LagerID, Lagerort"})
        Me.cmbDatensammlerimportTyp.Location = New System.Drawing.Point(166, 22)
        Me.cmbDatensammlerimportTyp.Name = "cmbDatensammlerimportTyp"
        Me.cmbDatensammlerimportTyp.Size = New System.Drawing.Size(155, 21)
        Me.cmbDatensammlerimportTyp.TabIndex = 8
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(149, 120)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(107, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Dateien, Verzeichnis:"
        Me.Label20.Visible = False
        '
        'cmbFiletype
        '
        Me.cmbFiletype.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFiletype.Enabled = False
        Me.cmbFiletype.FormattingEnabled = True
        Me.cmbFiletype.Items.AddRange(New Object() {"txt", "csv", "xml", "edi"})
        Me.cmbFiletype.Location = New System.Drawing.Point(96, 116)
        Me.cmbFiletype.Name = "cmbFiletype"
        Me.cmbFiletype.Size = New System.Drawing.Size(44, 21)
        Me.cmbFiletype.TabIndex = 6
        Me.cmbFiletype.Visible = False
        '
        'rbnDirektimportInAuftragstabelle
        '
        Me.rbnDirektimportInAuftragstabelle.AutoSize = True
        Me.rbnDirektimportInAuftragstabelle.Location = New System.Drawing.Point(152, 142)
        Me.rbnDirektimportInAuftragstabelle.Name = "rbnDirektimportInAuftragstabelle"
        Me.rbnDirektimportInAuftragstabelle.Size = New System.Drawing.Size(176, 17)
        Me.rbnDirektimportInAuftragstabelle.TabIndex = 5
        Me.rbnDirektimportInAuftragstabelle.TabStop = True
        Me.rbnDirektimportInAuftragstabelle.Text = "Dateneingabe in Auftragstabelle"
        Me.rbnDirektimportInAuftragstabelle.UseVisualStyleBackColor = True
        Me.rbnDirektimportInAuftragstabelle.Visible = False
        '
        'rbnImportDirektAuto
        '
        Me.rbnImportDirektAuto.AutoSize = True
        Me.rbnImportDirektAuto.Location = New System.Drawing.Point(12, 143)
        Me.rbnImportDirektAuto.Name = "rbnImportDirektAuto"
        Me.rbnImportDirektAuto.Size = New System.Drawing.Size(267, 17)
        Me.rbnImportDirektAuto.TabIndex = 4
        Me.rbnImportDirektAuto.TabStop = True
        Me.rbnImportDirektAuto.Text = "Dateneingabe in Textbox + automatisches Einlesen"
        Me.rbnImportDirektAuto.UseVisualStyleBackColor = True
        Me.rbnImportDirektAuto.Visible = False
        '
        'btnImportFolderBrowser
        '
        Me.btnImportFolderBrowser.Enabled = False
        Me.btnImportFolderBrowser.Location = New System.Drawing.Point(291, 67)
        Me.btnImportFolderBrowser.Name = "btnImportFolderBrowser"
        Me.btnImportFolderBrowser.Size = New System.Drawing.Size(31, 23)
        Me.btnImportFolderBrowser.TabIndex = 3
        Me.btnImportFolderBrowser.Text = "..."
        Me.btnImportFolderBrowser.UseVisualStyleBackColor = True
        '
        'txtImportFolder
        '
        Me.txtImportFolder.Enabled = False
        Me.txtImportFolder.Location = New System.Drawing.Point(19, 69)
        Me.txtImportFolder.Name = "txtImportFolder"
        Me.txtImportFolder.Size = New System.Drawing.Size(266, 20)
        Me.txtImportFolder.TabIndex = 2
        '
        'rbnImportTxtfiles
        '
        Me.rbnImportTxtfiles.AutoSize = True
        Me.rbnImportTxtfiles.Location = New System.Drawing.Point(12, 118)
        Me.rbnImportTxtfiles.Name = "rbnImportTxtfiles"
        Me.rbnImportTxtfiles.Size = New System.Drawing.Size(78, 17)
        Me.rbnImportTxtfiles.TabIndex = 1
        Me.rbnImportTxtfiles.TabStop = True
        Me.rbnImportTxtfiles.Text = "Import über"
        Me.rbnImportTxtfiles.UseVisualStyleBackColor = True
        Me.rbnImportTxtfiles.Visible = False
        '
        'rbnImportDirekt
        '
        Me.rbnImportDirekt.AutoSize = True
        Me.rbnImportDirekt.Location = New System.Drawing.Point(19, 23)
        Me.rbnImportDirekt.Name = "rbnImportDirekt"
        Me.rbnImportDirekt.Size = New System.Drawing.Size(144, 17)
        Me.rbnImportDirekt.TabIndex = 0
        Me.rbnImportDirekt.TabStop = True
        Me.rbnImportDirekt.Text = "Dateneingabe in Textbox"
        Me.rbnImportDirekt.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox16)
        Me.TabPage1.Controls.Add(Me.GroupBox15)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(578, 447)
        Me.TabPage1.TabIndex = 7
        Me.TabPage1.Text = "Charge / Packliste"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.chkPacklisteXMLAdd)
        Me.GroupBox16.Controls.Add(Me.chkPacklistebezahlt)
        Me.GroupBox16.Controls.Add(Me.chkPacklisteXMLOnly)
        Me.GroupBox16.Controls.Add(Me.chkPacklistenachLfDnr)
        Me.GroupBox16.Controls.Add(Me.chkPacklisteinklLagerort)
        Me.GroupBox16.Controls.Add(Me.ChkPackEAN)
        Me.GroupBox16.Controls.Add(Me.Label28)
        Me.GroupBox16.Controls.Add(Me.DTPackliste_abDatum)
        Me.GroupBox16.Controls.Add(Me.chkPacklisteopen)
        Me.GroupBox16.Controls.Add(Me.Label27)
        Me.GroupBox16.Controls.Add(Me.txtPacklisteAblageort)
        Me.GroupBox16.Controls.Add(Me.chkPacklisteAblageort)
        Me.GroupBox16.Controls.Add(Me.chkPacklistedrucken)
        Me.GroupBox16.Controls.Add(Me.chkPacklisteinklLager)
        Me.GroupBox16.Controls.Add(Me.chkPacklisteLagerberücksichtigen)
        Me.GroupBox16.Controls.Add(Me.chkPacklistemitMenge)
        Me.GroupBox16.Controls.Add(Me.Label26)
        Me.GroupBox16.Controls.Add(Me.numPacklistensortierungAnzahl)
        Me.GroupBox16.Controls.Add(Me.CheckBox1)
        Me.GroupBox16.Controls.Add(Me.cmbPacklistensortierungOrientierung)
        Me.GroupBox16.Controls.Add(Me.cmbPacklistensortierungÜberTeilstring)
        Me.GroupBox16.Controls.Add(Me.Label25)
        Me.GroupBox16.Location = New System.Drawing.Point(6, 196)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(563, 242)
        Me.GroupBox16.TabIndex = 23
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Packlistenoptionen"
        '
        'chkPacklisteXMLAdd
        '
        Me.chkPacklisteXMLAdd.AutoSize = True
        Me.chkPacklisteXMLAdd.Location = New System.Drawing.Point(382, 148)
        Me.chkPacklisteXMLAdd.Name = "chkPacklisteXMLAdd"
        Me.chkPacklisteXMLAdd.Size = New System.Drawing.Size(145, 17)
        Me.chkPacklisteXMLAdd.TabIndex = 21
        Me.chkPacklisteXMLAdd.Text = "PDF mit xml der Packliste"
        Me.chkPacklisteXMLAdd.UseVisualStyleBackColor = True
        '
        'chkPacklistebezahlt
        '
        Me.chkPacklistebezahlt.AutoSize = True
        Me.chkPacklistebezahlt.Location = New System.Drawing.Point(382, 108)
        Me.chkPacklistebezahlt.Name = "chkPacklistebezahlt"
        Me.chkPacklistebezahlt.Size = New System.Drawing.Size(170, 17)
        Me.chkPacklistebezahlt.TabIndex = 20
        Me.chkPacklistebezahlt.Text = "nur Aufträge mit Status bezahlt"
        Me.chkPacklistebezahlt.UseVisualStyleBackColor = True
        '
        'chkPacklisteXMLOnly
        '
        Me.chkPacklisteXMLOnly.AutoSize = True
        Me.chkPacklisteXMLOnly.Location = New System.Drawing.Point(382, 128)
        Me.chkPacklisteXMLOnly.Name = "chkPacklisteXMLOnly"
        Me.chkPacklisteXMLOnly.Size = New System.Drawing.Size(165, 17)
        Me.chkPacklisteXMLOnly.TabIndex = 19
        Me.chkPacklisteXMLOnly.Text = "nur xml der Packliste erstellen"
        Me.chkPacklisteXMLOnly.UseVisualStyleBackColor = True
        '
        'chkPacklistenachLfDnr
        '
        Me.chkPacklistenachLfDnr.AutoSize = True
        Me.chkPacklistenachLfDnr.Location = New System.Drawing.Point(18, 88)
        Me.chkPacklistenachLfDnr.Name = "chkPacklistenachLfDnr"
        Me.chkPacklistenachLfDnr.Size = New System.Drawing.Size(221, 17)
        Me.chkPacklistenachLfDnr.TabIndex = 18
        Me.chkPacklistenachLfDnr.Text = "Lexware Positionsreihenfolge beibehalten"
        Me.chkPacklistenachLfDnr.UseVisualStyleBackColor = True
        '
        'chkPacklisteinklLagerort
        '
        Me.chkPacklisteinklLagerort.AutoSize = True
        Me.chkPacklisteinklLagerort.Location = New System.Drawing.Point(77, 168)
        Me.chkPacklisteinklLagerort.Name = "chkPacklisteinklLagerort"
        Me.chkPacklisteinklLagerort.Size = New System.Drawing.Size(231, 17)
        Me.chkPacklisteinklLagerort.TabIndex = 17
        Me.chkPacklisteinklLagerort.Text = "Lagerort zu Lagerplatz / Charge hinzufügen"
        Me.chkPacklisteinklLagerort.UseVisualStyleBackColor = True
        '
        'ChkPackEAN
        '
        Me.ChkPackEAN.AutoSize = True
        Me.ChkPackEAN.Location = New System.Drawing.Point(18, 189)
        Me.ChkPackEAN.Name = "ChkPackEAN"
        Me.ChkPackEAN.Size = New System.Drawing.Size(202, 17)
        Me.ChkPackEAN.TabIndex = 16
        Me.ChkPackEAN.Text = "Packliste mit EAN statt Artikelnummer"
        Me.ChkPackEAN.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(15, 20)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(166, 13)
        Me.Label28.TabIndex = 15
        Me.Label28.Text = "alle möglichen Aufträge ab Datum"
        '
        'DTPackliste_abDatum
        '
        Me.DTPackliste_abDatum.Location = New System.Drawing.Point(185, 17)
        Me.DTPackliste_abDatum.Name = "DTPackliste_abDatum"
        Me.DTPackliste_abDatum.Size = New System.Drawing.Size(186, 20)
        Me.DTPackliste_abDatum.TabIndex = 14
        '
        'chkPacklisteopen
        '
        Me.chkPacklisteopen.AutoSize = True
        Me.chkPacklisteopen.Checked = True
        Me.chkPacklisteopen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPacklisteopen.Location = New System.Drawing.Point(382, 169)
        Me.chkPacklisteopen.Name = "chkPacklisteopen"
        Me.chkPacklisteopen.Size = New System.Drawing.Size(102, 17)
        Me.chkPacklisteopen.TabIndex = 13
        Me.chkPacklisteopen.Text = "Packliste öffnen"
        Me.chkPacklisteopen.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(15, 216)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(146, 13)
        Me.Label27.TabIndex = 12
        Me.Label27.Text = "Ablageort erstellter Packlisten"
        '
        'txtPacklisteAblageort
        '
        Me.txtPacklisteAblageort.Location = New System.Drawing.Point(185, 213)
        Me.txtPacklisteAblageort.Name = "txtPacklisteAblageort"
        Me.txtPacklisteAblageort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPacklisteAblageort.Size = New System.Drawing.Size(260, 20)
        Me.txtPacklisteAblageort.TabIndex = 10
        '
        'chkPacklisteAblageort
        '
        Me.chkPacklisteAblageort.Location = New System.Drawing.Point(451, 211)
        Me.chkPacklisteAblageort.Name = "chkPacklisteAblageort"
        Me.chkPacklisteAblageort.Size = New System.Drawing.Size(34, 23)
        Me.chkPacklisteAblageort.TabIndex = 11
        Me.chkPacklisteAblageort.Text = "..."
        Me.chkPacklisteAblageort.UseVisualStyleBackColor = True
        '
        'chkPacklistedrucken
        '
        Me.chkPacklistedrucken.AutoSize = True
        Me.chkPacklistedrucken.Checked = True
        Me.chkPacklistedrucken.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPacklistedrucken.Location = New System.Drawing.Point(382, 189)
        Me.chkPacklistedrucken.Name = "chkPacklistedrucken"
        Me.chkPacklistedrucken.Size = New System.Drawing.Size(111, 17)
        Me.chkPacklistedrucken.TabIndex = 9
        Me.chkPacklistedrucken.Text = "Packliste drucken"
        Me.chkPacklistedrucken.UseVisualStyleBackColor = True
        '
        'chkPacklisteinklLager
        '
        Me.chkPacklisteinklLager.AutoSize = True
        Me.chkPacklisteinklLager.Location = New System.Drawing.Point(18, 169)
        Me.chkPacklisteinklLager.Name = "chkPacklisteinklLager"
        Me.chkPacklisteinklLager.Size = New System.Drawing.Size(61, 17)
        Me.chkPacklisteinklLager.TabIndex = 8
        Me.chkPacklisteinklLager.Text = "Lager /"
        Me.chkPacklisteinklLager.UseVisualStyleBackColor = True
        '
        'chkPacklisteLagerberücksichtigen
        '
        Me.chkPacklisteLagerberücksichtigen.AutoSize = True
        Me.chkPacklisteLagerberücksichtigen.Location = New System.Drawing.Point(18, 148)
        Me.chkPacklisteLagerberücksichtigen.Name = "chkPacklisteLagerberücksichtigen"
        Me.chkPacklisteLagerberücksichtigen.Size = New System.Drawing.Size(224, 17)
        Me.chkPacklisteLagerberücksichtigen.TabIndex = 7
        Me.chkPacklisteLagerberücksichtigen.Text = "Lagerangabe aus Auftrag berücksichtigen"
        Me.chkPacklisteLagerberücksichtigen.UseVisualStyleBackColor = True
        '
        'chkPacklistemitMenge
        '
        Me.chkPacklistemitMenge.AutoSize = True
        Me.chkPacklistemitMenge.Location = New System.Drawing.Point(18, 108)
        Me.chkPacklistemitMenge.Name = "chkPacklistemitMenge"
        Me.chkPacklistemitMenge.Size = New System.Drawing.Size(269, 17)
        Me.chkPacklistemitMenge.TabIndex = 6
        Me.chkPacklistemitMenge.Text = "zu Lagerplatz / Charge verfügbare Menge angeben"
        Me.chkPacklistemitMenge.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(15, 66)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(231, 13)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "maximale Anzahl der Ausgabe der Vorsortierung"
        '
        'numPacklistensortierungAnzahl
        '
        Me.numPacklistensortierungAnzahl.Location = New System.Drawing.Point(277, 64)
        Me.numPacklistensortierungAnzahl.Maximum = New Decimal(New Integer() {20, 0, 0, 0})
        Me.numPacklistensortierungAnzahl.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPacklistensortierungAnzahl.Name = "numPacklistensortierungAnzahl"
        Me.numPacklistensortierungAnzahl.Size = New System.Drawing.Size(41, 20)
        Me.numPacklistensortierungAnzahl.TabIndex = 4
        Me.numPacklistensortierungAnzahl.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(18, 128)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(358, 17)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "markieren von gedruckten Packlisten im Auftrag über 'Status gedruckt'"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'cmbPacklistensortierungOrientierung
        '
        Me.cmbPacklistensortierungOrientierung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPacklistensortierungOrientierung.FormattingEnabled = True
        Me.cmbPacklistensortierungOrientierung.Items.AddRange(New Object() {"aufsteigend", "absteigend"})
        Me.cmbPacklistensortierungOrientierung.Location = New System.Drawing.Point(324, 40)
        Me.cmbPacklistensortierungOrientierung.Name = "cmbPacklistensortierungOrientierung"
        Me.cmbPacklistensortierungOrientierung.Size = New System.Drawing.Size(121, 21)
        Me.cmbPacklistensortierungOrientierung.TabIndex = 2
        '
        'cmbPacklistensortierungÜberTeilstring
        '
        Me.cmbPacklistensortierungÜberTeilstring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPacklistensortierungÜberTeilstring.FormattingEnabled = True
        Me.cmbPacklistensortierungÜberTeilstring.Items.AddRange(New Object() {"ersten Teil der Chargenangabe", "zweiten Teil der Chargenangabe", "dritten Teil der Chargenangabe"})
        Me.cmbPacklistensortierungÜberTeilstring.Location = New System.Drawing.Point(185, 40)
        Me.cmbPacklistensortierungÜberTeilstring.Name = "cmbPacklistensortierungÜberTeilstring"
        Me.cmbPacklistensortierungÜberTeilstring.Size = New System.Drawing.Size(133, 21)
        Me.cmbPacklistensortierungÜberTeilstring.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(15, 43)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(169, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Sortierung der Chargen nach dem "
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.chkChargenPrüfungTeil4)
        Me.GroupBox15.Controls.Add(Me.cmbChargengererierung4)
        Me.GroupBox15.Controls.Add(Me.Label30)
        Me.GroupBox15.Controls.Add(Me.ChkWAChargenWildcardAutozuweisung)
        Me.GroupBox15.Controls.Add(Me.chkChargenPrüfungTeil3)
        Me.GroupBox15.Controls.Add(Me.chkChargenPrüfungTeil2)
        Me.GroupBox15.Controls.Add(Me.chkChargenPrüfungTeil1)
        Me.GroupBox15.Controls.Add(Me.Label24)
        Me.GroupBox15.Controls.Add(Me.cmbChargengererierungDatum)
        Me.GroupBox15.Controls.Add(Me.Label23)
        Me.GroupBox15.Controls.Add(Me.txtChargengenerierungTrennzeichen)
        Me.GroupBox15.Controls.Add(Me.cmbChargengererierung3)
        Me.GroupBox15.Controls.Add(Me.cmbChargengererierung2)
        Me.GroupBox15.Controls.Add(Me.cmbChargengererierung1)
        Me.GroupBox15.Controls.Add(Me.Label22)
        Me.GroupBox15.Controls.Add(Me.Label21)
        Me.GroupBox15.Controls.Add(Me.Label3)
        Me.GroupBox15.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(563, 191)
        Me.GroupBox15.TabIndex = 22
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Chargengenerierung"
        '
        'chkChargenPrüfungTeil4
        '
        Me.chkChargenPrüfungTeil4.AutoSize = True
        Me.chkChargenPrüfungTeil4.Location = New System.Drawing.Point(324, 95)
        Me.chkChargenPrüfungTeil4.Name = "chkChargenPrüfungTeil4"
        Me.chkChargenPrüfungTeil4.Size = New System.Drawing.Size(186, 17)
        Me.chkChargenPrüfungTeil4.TabIndex = 39
        Me.chkChargenPrüfungTeil4.Text = "inkl. Prüfung in Verkaufsaufträgen"
        Me.chkChargenPrüfungTeil4.UseVisualStyleBackColor = True
        '
        'cmbChargengererierung4
        '
        Me.cmbChargengererierung4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChargengererierung4.FormattingEnabled = True
        Me.cmbChargengererierung4.Items.AddRange(New Object() {"Charge/SerienNr", "Datum", "Lager", "-", "Seriennummer"})
        Me.cmbChargengererierung4.Location = New System.Drawing.Point(185, 93)
        Me.cmbChargengererierung4.Name = "cmbChargengererierung4"
        Me.cmbChargengererierung4.Size = New System.Drawing.Size(133, 21)
        Me.cmbChargengererierung4.TabIndex = 38
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(15, 96)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(111, 13)
        Me.Label30.TabIndex = 37
        Me.Label30.Text = "vierter Teil der Charge"
        '
        'ChkWAChargenWildcardAutozuweisung
        '
        Me.ChkWAChargenWildcardAutozuweisung.AutoSize = True
        Me.ChkWAChargenWildcardAutozuweisung.Location = New System.Drawing.Point(18, 166)
        Me.ChkWAChargenWildcardAutozuweisung.Name = "ChkWAChargenWildcardAutozuweisung"
        Me.ChkWAChargenWildcardAutozuweisung.Size = New System.Drawing.Size(420, 17)
        Me.ChkWAChargenWildcardAutozuweisung.TabIndex = 36
        Me.ChkWAChargenWildcardAutozuweisung.Text = "Chargen bei Abfragen ohne Teilprüfung in Verkaufsaufträgen automatisch zuweisen"
        Me.ChkWAChargenWildcardAutozuweisung.UseVisualStyleBackColor = True
        '
        'chkChargenPrüfungTeil3
        '
        Me.chkChargenPrüfungTeil3.AutoSize = True
        Me.chkChargenPrüfungTeil3.Location = New System.Drawing.Point(324, 70)
        Me.chkChargenPrüfungTeil3.Name = "chkChargenPrüfungTeil3"
        Me.chkChargenPrüfungTeil3.Size = New System.Drawing.Size(186, 17)
        Me.chkChargenPrüfungTeil3.TabIndex = 35
        Me.chkChargenPrüfungTeil3.Text = "inkl. Prüfung in Verkaufsaufträgen"
        Me.chkChargenPrüfungTeil3.UseVisualStyleBackColor = True
        '
        'chkChargenPrüfungTeil2
        '
        Me.chkChargenPrüfungTeil2.AutoSize = True
        Me.chkChargenPrüfungTeil2.Location = New System.Drawing.Point(324, 45)
        Me.chkChargenPrüfungTeil2.Name = "chkChargenPrüfungTeil2"
        Me.chkChargenPrüfungTeil2.Size = New System.Drawing.Size(186, 17)
        Me.chkChargenPrüfungTeil2.TabIndex = 34
        Me.chkChargenPrüfungTeil2.Text = "inkl. Prüfung in Verkaufsaufträgen"
        Me.chkChargenPrüfungTeil2.UseVisualStyleBackColor = True
        '
        'chkChargenPrüfungTeil1
        '
        Me.chkChargenPrüfungTeil1.AutoSize = True
        Me.chkChargenPrüfungTeil1.Location = New System.Drawing.Point(324, 20)
        Me.chkChargenPrüfungTeil1.Name = "chkChargenPrüfungTeil1"
        Me.chkChargenPrüfungTeil1.Size = New System.Drawing.Size(186, 17)
        Me.chkChargenPrüfungTeil1.TabIndex = 33
        Me.chkChargenPrüfungTeil1.Text = "inkl. Prüfung in Verkaufsaufträgen"
        Me.chkChargenPrüfungTeil1.UseVisualStyleBackColor = True
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(15, 121)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(179, 13)
        Me.Label24.TabIndex = 32
        Me.Label24.Text = "Datumsformat, falls nicht angegeben"
        '
        'cmbChargengererierungDatum
        '
        Me.cmbChargengererierungDatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChargengererierungDatum.FormattingEnabled = True
        Me.cmbChargengererierungDatum.Items.AddRange(New Object() {"yyMMdd", "yyyyMMdd", "yyMMddHH", "yyyyMMddHH", "yyMM", "yyyyMM"})
        Me.cmbChargengererierungDatum.Location = New System.Drawing.Point(216, 118)
        Me.cmbChargengererierungDatum.Name = "cmbChargengererierungDatum"
        Me.cmbChargengererierungDatum.Size = New System.Drawing.Size(102, 21)
        Me.cmbChargengererierungDatum.TabIndex = 31
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(15, 146)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(196, 13)
        Me.Label23.TabIndex = 29
        Me.Label23.Text = "Trennzeichen der Chargeninformationen"
        '
        'txtChargengenerierungTrennzeichen
        '
        Me.txtChargengenerierungTrennzeichen.Location = New System.Drawing.Point(277, 143)
        Me.txtChargengenerierungTrennzeichen.Name = "txtChargengenerierungTrennzeichen"
        Me.txtChargengenerierungTrennzeichen.Size = New System.Drawing.Size(41, 20)
        Me.txtChargengenerierungTrennzeichen.TabIndex = 28
        Me.txtChargengenerierungTrennzeichen.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cmbChargengererierung3
        '
        Me.cmbChargengererierung3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChargengererierung3.FormattingEnabled = True
        Me.cmbChargengererierung3.Items.AddRange(New Object() {"Charge/SerienNr", "Datum", "Lager", "-", "Seriennummer"})
        Me.cmbChargengererierung3.Location = New System.Drawing.Point(185, 68)
        Me.cmbChargengererierung3.Name = "cmbChargengererierung3"
        Me.cmbChargengererierung3.Size = New System.Drawing.Size(133, 21)
        Me.cmbChargengererierung3.TabIndex = 27
        '
        'cmbChargengererierung2
        '
        Me.cmbChargengererierung2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChargengererierung2.FormattingEnabled = True
        Me.cmbChargengererierung2.Items.AddRange(New Object() {"Charge/SerienNr", "Datum", "Lager", "-", "Seriennummer"})
        Me.cmbChargengererierung2.Location = New System.Drawing.Point(185, 43)
        Me.cmbChargengererierung2.Name = "cmbChargengererierung2"
        Me.cmbChargengererierung2.Size = New System.Drawing.Size(133, 21)
        Me.cmbChargengererierung2.TabIndex = 26
        '
        'cmbChargengererierung1
        '
        Me.cmbChargengererierung1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChargengererierung1.FormattingEnabled = True
        Me.cmbChargengererierung1.Items.AddRange(New Object() {"Charge/SerienNr", "Datum", "Lager", "-", "Seriennummer"})
        Me.cmbChargengererierung1.Location = New System.Drawing.Point(185, 18)
        Me.cmbChargengererierung1.Name = "cmbChargengererierung1"
        Me.cmbChargengererierung1.Size = New System.Drawing.Size(133, 21)
        Me.cmbChargengererierung1.TabIndex = 25
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(15, 71)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(108, 13)
        Me.Label22.TabIndex = 24
        Me.Label22.Text = "dritter Teil der Charge"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(15, 46)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(115, 13)
        Me.Label21.TabIndex = 23
        Me.Label21.Text = "zweiter Teil der Charge"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 22
        Me.Label3.Text = "erster Teil der Charge"
        '
        'TabVersand
        '
        Me.TabVersand.Controls.Add(Me.chkPack_Pakanzahl_in_NB)
        Me.TabVersand.Controls.Add(Me.chkPack2Etikett)
        Me.TabVersand.Controls.Add(Me.chkPack2Versand)
        Me.TabVersand.Location = New System.Drawing.Point(4, 22)
        Me.TabVersand.Name = "TabVersand"
        Me.TabVersand.Padding = New System.Windows.Forms.Padding(3)
        Me.TabVersand.Size = New System.Drawing.Size(578, 447)
        Me.TabVersand.TabIndex = 6
        Me.TabVersand.Text = "Versand & Etikett"
        Me.TabVersand.UseVisualStyleBackColor = True
        '
        'chkPack_Pakanzahl_in_NB
        '
        Me.chkPack_Pakanzahl_in_NB.AutoSize = True
        Me.chkPack_Pakanzahl_in_NB.Enabled = False
        Me.chkPack_Pakanzahl_in_NB.Location = New System.Drawing.Point(71, 78)
        Me.chkPack_Pakanzahl_in_NB.Name = "chkPack_Pakanzahl_in_NB"
        Me.chkPack_Pakanzahl_in_NB.Size = New System.Drawing.Size(320, 17)
        Me.chkPack_Pakanzahl_in_NB.TabIndex = 2
        Me.chkPack_Pakanzahl_in_NB.Text = "voreingestellte Anzahl Pakete in Nachbemerkungen schreiben"
        Me.chkPack_Pakanzahl_in_NB.UseVisualStyleBackColor = True
        '
        'chkPack2Etikett
        '
        Me.chkPack2Etikett.AutoSize = True
        Me.chkPack2Etikett.Location = New System.Drawing.Point(33, 117)
        Me.chkPack2Etikett.Name = "chkPack2Etikett"
        Me.chkPack2Etikett.Size = New System.Drawing.Size(377, 17)
        Me.chkPack2Etikett.TabIndex = 1
        Me.chkPack2Etikett.Text = "weitergeführten oder abgeschlossenen Auftrag ins Etikettmodul übergeben"
        Me.chkPack2Etikett.UseVisualStyleBackColor = True
        '
        'chkPack2Versand
        '
        Me.chkPack2Versand.AutoSize = True
        Me.chkPack2Versand.Location = New System.Drawing.Point(33, 38)
        Me.chkPack2Versand.Name = "chkPack2Versand"
        Me.chkPack2Versand.Size = New System.Drawing.Size(386, 17)
        Me.chkPack2Versand.TabIndex = 0
        Me.chkPack2Versand.Text = "weitergeführten oder abgeschlossenen Auftrag ins Versandmodul übergeben"
        Me.chkPack2Versand.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.GroupBox12)
        Me.TabPage5.Controls.Add(Me.grpUPS)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(578, 447)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "UPS"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.UPSWorldshipXMLCreate)
        Me.GroupBox12.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(561, 45)
        Me.GroupBox12.TabIndex = 2
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "UPS XML Aktivierung"
        '
        'UPSWorldshipXMLCreate
        '
        Me.UPSWorldshipXMLCreate.AutoSize = True
        Me.UPSWorldshipXMLCreate.Location = New System.Drawing.Point(97, 18)
        Me.UPSWorldshipXMLCreate.Name = "UPSWorldshipXMLCreate"
        Me.UPSWorldshipXMLCreate.Size = New System.Drawing.Size(170, 17)
        Me.UPSWorldshipXMLCreate.TabIndex = 0
        Me.UPSWorldshipXMLCreate.Text = "XML aus Lieferschein erstellen"
        Me.UPSWorldshipXMLCreate.UseVisualStyleBackColor = True
        '
        'grpUPS
        '
        Me.grpUPS.Controls.Add(Me.txtDescriptionOfGoods)
        Me.grpUPS.Controls.Add(Me.Label15)
        Me.grpUPS.Controls.Add(Me.Label14)
        Me.grpUPS.Controls.Add(Me.txtUPSServiceLevel)
        Me.grpUPS.Controls.Add(Me.cmbUPSServiceLevel)
        Me.grpUPS.Controls.Add(Me.cmbUPSPaketAnzahlAFF)
        Me.grpUPS.Controls.Add(Me.chkUPSPaketAnzahlChk)
        Me.grpUPS.Controls.Add(Me.lbUPSLieferart)
        Me.grpUPS.Controls.Add(Me.Label11)
        Me.grpUPS.Controls.Add(Me.txtUPSMessage)
        Me.grpUPS.Controls.Add(Me.txtUPSCompanyName)
        Me.grpUPS.Controls.Add(Me.Label10)
        Me.grpUPS.Controls.Add(Me.Label9)
        Me.grpUPS.Enabled = False
        Me.grpUPS.Location = New System.Drawing.Point(8, 57)
        Me.grpUPS.Name = "grpUPS"
        Me.grpUPS.Size = New System.Drawing.Size(561, 384)
        Me.grpUPS.TabIndex = 1
        Me.grpUPS.TabStop = False
        Me.grpUPS.Text = "Worldship XML Einstellungen"
        '
        'txtDescriptionOfGoods
        '
        Me.txtDescriptionOfGoods.Location = New System.Drawing.Point(96, 346)
        Me.txtDescriptionOfGoods.Name = "txtDescriptionOfGoods"
        Me.txtDescriptionOfGoods.Size = New System.Drawing.Size(450, 20)
        Me.txtDescriptionOfGoods.TabIndex = 14
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 342)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(72, 26)
        Me.Label15.TabIndex = 13
        Me.Label15.Text = "Beschreibung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "der Waren"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 296)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(65, 26)
        Me.Label14.TabIndex = 12
        Me.Label14.Text = "Servicelevel" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Kennungen"
        '
        'txtUPSServiceLevel
        '
        Me.txtUPSServiceLevel.Location = New System.Drawing.Point(309, 298)
        Me.txtUPSServiceLevel.Name = "txtUPSServiceLevel"
        Me.txtUPSServiceLevel.Size = New System.Drawing.Size(237, 20)
        Me.txtUPSServiceLevel.TabIndex = 11
        '
        'cmbUPSServiceLevel
        '
        Me.cmbUPSServiceLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUPSServiceLevel.FormattingEnabled = True
        Me.cmbUPSServiceLevel.Location = New System.Drawing.Point(96, 298)
        Me.cmbUPSServiceLevel.Name = "cmbUPSServiceLevel"
        Me.cmbUPSServiceLevel.Size = New System.Drawing.Size(207, 21)
        Me.cmbUPSServiceLevel.TabIndex = 10
        '
        'cmbUPSPaketAnzahlAFF
        '
        Me.cmbUPSPaketAnzahlAFF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUPSPaketAnzahlAFF.Enabled = False
        Me.cmbUPSPaketAnzahlAFF.FormattingEnabled = True
        Me.cmbUPSPaketAnzahlAFF.Items.AddRange(New Object() {"Auftragsfreifeld 1", "Auftragsfreifeld 2", "Auftragsfreifeld 3", "Auftragsfreifeld 4", "Auftragsfreifeld 5", "Auftragsfreifeld 6"})
        Me.cmbUPSPaketAnzahlAFF.Location = New System.Drawing.Point(310, 27)
        Me.cmbUPSPaketAnzahlAFF.Name = "cmbUPSPaketAnzahlAFF"
        Me.cmbUPSPaketAnzahlAFF.Size = New System.Drawing.Size(236, 21)
        Me.cmbUPSPaketAnzahlAFF.TabIndex = 9
        '
        'chkUPSPaketAnzahlChk
        '
        Me.chkUPSPaketAnzahlChk.AutoSize = True
        Me.chkUPSPaketAnzahlChk.Location = New System.Drawing.Point(97, 29)
        Me.chkUPSPaketAnzahlChk.Name = "chkUPSPaketAnzahlChk"
        Me.chkUPSPaketAnzahlChk.Size = New System.Drawing.Size(137, 17)
        Me.chkUPSPaketAnzahlChk.TabIndex = 8
        Me.chkUPSPaketAnzahlChk.Text = "Freifeld für Paketanzahl"
        Me.chkUPSPaketAnzahlChk.UseVisualStyleBackColor = True
        '
        'lbUPSLieferart
        '
        Me.lbUPSLieferart.FormattingEnabled = True
        Me.lbUPSLieferart.Location = New System.Drawing.Point(97, 205)
        Me.lbUPSLieferart.Name = "lbUPSLieferart"
        Me.lbUPSLieferart.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbUPSLieferart.Size = New System.Drawing.Size(449, 69)
        Me.lbUPSLieferart.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 205)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(88, 39)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Lexware " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Lieferart für UPS " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Worldship Export"
        '
        'txtUPSMessage
        '
        Me.txtUPSMessage.Location = New System.Drawing.Point(97, 112)
        Me.txtUPSMessage.Multiline = True
        Me.txtUPSMessage.Name = "txtUPSMessage"
        Me.txtUPSMessage.Size = New System.Drawing.Size(449, 64)
        Me.txtUPSMessage.TabIndex = 4
        '
        'txtUPSCompanyName
        '
        Me.txtUPSCompanyName.Location = New System.Drawing.Point(97, 67)
        Me.txtUPSCompanyName.Name = "txtUPSCompanyName"
        Me.txtUPSCompanyName.Size = New System.Drawing.Size(449, 20)
        Me.txtUPSCompanyName.TabIndex = 3
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(9, 115)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(64, 26)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Message" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Länge 150)"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 26)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Company Name" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Länge 35)"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox14)
        Me.TabPage6.Controls.Add(Me.GroupBox13)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(578, 447)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "DHL"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.chkEasylogAblageTrack)
        Me.GroupBox14.Controls.Add(Me.Label18)
        Me.GroupBox14.Controls.Add(Me.btnEasylogAblageTrack)
        Me.GroupBox14.Controls.Add(Me.txtEasylogAblageTrack)
        Me.GroupBox14.Location = New System.Drawing.Point(6, 311)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(563, 133)
        Me.GroupBox14.TabIndex = 1
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Trackingnummer"
        '
        'chkEasylogAblageTrack
        '
        Me.chkEasylogAblageTrack.AutoSize = True
        Me.chkEasylogAblageTrack.Location = New System.Drawing.Point(23, 43)
        Me.chkEasylogAblageTrack.Name = "chkEasylogAblageTrack"
        Me.chkEasylogAblageTrack.Size = New System.Drawing.Size(279, 17)
        Me.chkEasylogAblageTrack.TabIndex = 15
        Me.chkEasylogAblageTrack.Text = "DHL EasyLog Import der Trackingnummern aktivieren"
        Me.chkEasylogAblageTrack.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(20, 81)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(132, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "easylog Ablageverzeichnis"
        '
        'btnEasylogAblageTrack
        '
        Me.btnEasylogAblageTrack.Enabled = False
        Me.btnEasylogAblageTrack.Location = New System.Drawing.Point(511, 76)
        Me.btnEasylogAblageTrack.Name = "btnEasylogAblageTrack"
        Me.btnEasylogAblageTrack.Size = New System.Drawing.Size(34, 23)
        Me.btnEasylogAblageTrack.TabIndex = 13
        Me.btnEasylogAblageTrack.Text = "..."
        Me.btnEasylogAblageTrack.UseVisualStyleBackColor = True
        '
        'txtEasylogAblageTrack
        '
        Me.txtEasylogAblageTrack.Enabled = False
        Me.txtEasylogAblageTrack.Location = New System.Drawing.Point(164, 79)
        Me.txtEasylogAblageTrack.Name = "txtEasylogAblageTrack"
        Me.txtEasylogAblageTrack.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtEasylogAblageTrack.Size = New System.Drawing.Size(331, 20)
        Me.txtEasylogAblageTrack.TabIndex = 12
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.chkEditPaketanzahl)
        Me.GroupBox13.Controls.Add(Me.Label19)
        Me.GroupBox13.Controls.Add(Me.lbDHLLieferart)
        Me.GroupBox13.Controls.Add(Me.cmbDHLAFFPaketanzahl)
        Me.GroupBox13.Controls.Add(Me.chkDHLPaketAnzahl)
        Me.GroupBox13.Controls.Add(Me.Label17)
        Me.GroupBox13.Controls.Add(Me.btnDHLAblageVz)
        Me.GroupBox13.Controls.Add(Me.txtDHLAblageVz)
        Me.GroupBox13.Controls.Add(Me.chkDHLExport)
        Me.GroupBox13.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(563, 302)
        Me.GroupBox13.TabIndex = 0
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Easylog Export"
        '
        'chkEditPaketanzahl
        '
        Me.chkEditPaketanzahl.AutoSize = True
        Me.chkEditPaketanzahl.Location = New System.Drawing.Point(23, 230)
        Me.chkEditPaketanzahl.Name = "chkEditPaketanzahl"
        Me.chkEditPaketanzahl.Size = New System.Drawing.Size(131, 17)
        Me.chkEditPaketanzahl.TabIndex = 21
        Me.chkEditPaketanzahl.Text = "Paketanzahl editierbar"
        Me.chkEditPaketanzahl.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(20, 107)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(112, 13)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Lieferarten für Easylog"
        '
        'lbDHLLieferart
        '
        Me.lbDHLLieferart.FormattingEnabled = True
        Me.lbDHLLieferart.Location = New System.Drawing.Point(164, 107)
        Me.lbDHLLieferart.Name = "lbDHLLieferart"
        Me.lbDHLLieferart.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.lbDHLLieferart.Size = New System.Drawing.Size(381, 69)
        Me.lbDHLLieferart.TabIndex = 19
        '
        'cmbDHLAFFPaketanzahl
        '
        Me.cmbDHLAFFPaketanzahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDHLAFFPaketanzahl.Enabled = False
        Me.cmbDHLAFFPaketanzahl.FormattingEnabled = True
        Me.cmbDHLAFFPaketanzahl.Items.AddRange(New Object() {"Auftragsfreifeld 1", "Auftragsfreifeld 2", "Auftragsfreifeld 3", "Auftragsfreifeld 4", "Auftragsfreifeld 5", "Auftragsfreifeld 6"})
        Me.cmbDHLAFFPaketanzahl.Location = New System.Drawing.Point(299, 196)
        Me.cmbDHLAFFPaketanzahl.Name = "cmbDHLAFFPaketanzahl"
        Me.cmbDHLAFFPaketanzahl.Size = New System.Drawing.Size(246, 21)
        Me.cmbDHLAFFPaketanzahl.TabIndex = 18
        '
        'chkDHLPaketAnzahl
        '
        Me.chkDHLPaketAnzahl.AutoSize = True
        Me.chkDHLPaketAnzahl.Location = New System.Drawing.Point(23, 198)
        Me.chkDHLPaketAnzahl.Name = "chkDHLPaketAnzahl"
        Me.chkDHLPaketAnzahl.Size = New System.Drawing.Size(201, 17)
        Me.chkDHLPaketAnzahl.TabIndex = 17
        Me.chkDHLPaketAnzahl.Text = "Auftragsfreifeld für Anzahl der Pakete"
        Me.chkDHLPaketAnzahl.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(20, 67)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 13)
        Me.Label17.TabIndex = 14
        Me.Label17.Text = "Ablagevezeichnis"
        '
        'btnDHLAblageVz
        '
        Me.btnDHLAblageVz.Enabled = False
        Me.btnDHLAblageVz.Location = New System.Drawing.Point(511, 61)
        Me.btnDHLAblageVz.Name = "btnDHLAblageVz"
        Me.btnDHLAblageVz.Size = New System.Drawing.Size(34, 23)
        Me.btnDHLAblageVz.TabIndex = 11
        Me.btnDHLAblageVz.Text = "..."
        Me.btnDHLAblageVz.UseVisualStyleBackColor = True
        '
        'txtDHLAblageVz
        '
        Me.txtDHLAblageVz.Enabled = False
        Me.txtDHLAblageVz.Location = New System.Drawing.Point(164, 64)
        Me.txtDHLAblageVz.Name = "txtDHLAblageVz"
        Me.txtDHLAblageVz.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDHLAblageVz.Size = New System.Drawing.Size(331, 20)
        Me.txtDHLAblageVz.TabIndex = 10
        '
        'chkDHLExport
        '
        Me.chkDHLExport.AutoSize = True
        Me.chkDHLExport.Location = New System.Drawing.Point(23, 29)
        Me.chkDHLExport.Name = "chkDHLExport"
        Me.chkDHLExport.Size = New System.Drawing.Size(174, 17)
        Me.chkDHLExport.TabIndex = 0
        Me.chkDHLExport.Text = "DHL EasyLog Export aktivieren"
        Me.chkDHLExport.UseVisualStyleBackColor = True
        '
        'chkImportinTab
        '
        Me.chkImportinTab.AutoSize = True
        Me.chkImportinTab.Location = New System.Drawing.Point(224, 483)
        Me.chkImportinTab.Name = "chkImportinTab"
        Me.chkImportinTab.Size = New System.Drawing.Size(104, 17)
        Me.chkImportinTab.TabIndex = 12
        Me.chkImportinTab.Text = "Import in Tabelle"
        Me.chkImportinTab.UseVisualStyleBackColor = True
        Me.chkImportinTab.Visible = False
        '
        'frmSelect
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 514)
        Me.Controls.Add(Me.chkImportinTab)
        Me.Controls.Add(Me.chkABschließen)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelect"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen Pack"
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.grpPruefoptionen.ResumeLayout(False)
        Me.grpPruefoptionen.PerformLayout()
        Me.grpLSOptionen.ResumeLayout(False)
        Me.grpLSOptionen.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.grpRGOptionen.ResumeLayout(False)
        Me.grpRGOptionen.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.grpMengeÜbernehmen.ResumeLayout(False)
        Me.grpMengeÜbernehmen.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.pnlmitCharge_im_Lagerort.ResumeLayout(False)
        Me.pnlmitCharge_im_Lagerort.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        CType(Me.numPacklistensortierungAnzahl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.TabVersand.ResumeLayout(False)
        Me.TabVersand.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.grpUPS.ResumeLayout(False)
        Me.grpUPS.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
