Partial Class frmSelectVersand
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tabGLOBAL = New System.Windows.Forms.TabPage()
        Me.GrpBv_Notiz = New System.Windows.Forms.GroupBox()
        Me.chk_v_NoNotiz = New System.Windows.Forms.CheckBox()
        Me.grp_V_TelNr = New System.Windows.Forms.GroupBox()
        Me.chkTelNrTransfer = New System.Windows.Forms.CheckBox()
        Me.GroupBox26 = New System.Windows.Forms.GroupBox()
        Me.chkVersandNoEmail = New System.Windows.Forms.CheckBox()
        Me.chkVersandRGEmail = New System.Windows.Forms.CheckBox()
        Me.chkVersand2teRGEmail = New System.Windows.Forms.CheckBox()
        Me.GroupBox25 = New System.Windows.Forms.GroupBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.cmbAbsenderIstKunde = New System.Windows.Forms.ComboBox()
        Me.chkAbsenderIstKunde = New System.Windows.Forms.CheckBox()
        Me.btnAbsender = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkfehlenderLiefernameAnsprechpartner = New System.Windows.Forms.CheckBox()
        Me.chkersteLieferadresse = New System.Windows.Forms.CheckBox()
        Me.GroupBox20 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbLieferdatum = New System.Windows.Forms.ComboBox()
        Me.chkSatisWorkingday = New System.Windows.Forms.CheckBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.Label48AAAA = New System.Windows.Forms.Label()
        Me.rb_Gewicht_proAuftragAAAA = New System.Windows.Forms.RadioButton()
        Me.rb_Gewicht_proPaketAAAA = New System.Windows.Forms.RadioButton()
        Me.rb_Gewicht_proAuftrag = New System.Windows.Forms.RadioButton()
        Me.rb_Gewicht_proPaket = New System.Windows.Forms.RadioButton()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.cmb_Versandabschluss_printer = New System.Windows.Forms.ComboBox()
        Me.chk_Versandabschluss_druck = New System.Windows.Forms.CheckBox()
        Me.chk_Versandabschluss_aktiv = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chk_v_AFF_PaketanzahlZuweisung = New System.Windows.Forms.CheckBox()
        Me.cmbAFF_PaketanzahlZuweisung = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.chk_v_mitPräfiximFF = New System.Windows.Forms.CheckBox()
        Me.cmbTrackingNrFF = New System.Windows.Forms.ComboBox()
        Me.chkTrackingNrFF = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.btnPaketmarkeFolder = New System.Windows.Forms.Button()
        Me.txtPaketmarkeFolder = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chk_v_AFF_Zuweisung = New System.Windows.Forms.CheckBox()
        Me.cmbAFF_Zuweisung = New System.Windows.Forms.ComboBox()
        Me.tabGLOBALext = New System.Windows.Forms.TabPage()
        Me.GroupBox31 = New System.Windows.Forms.GroupBox()
        Me.RbTextRG = New System.Windows.Forms.RadioButton()
        Me.RBTextLS = New System.Windows.Forms.RadioButton()
        Me.GroupBox21 = New System.Windows.Forms.GroupBox()
        Me.ChkDirektAuftragsNr = New System.Windows.Forms.CheckBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.chkInfoLS = New System.Windows.Forms.CheckBox()
        Me.chkMail2LS = New System.Windows.Forms.CheckBox()
        Me.chkMailLS = New System.Windows.Forms.CheckBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.ClbAnhänge = New System.Windows.Forms.CheckedListBox()
        Me.chkMailOrPrint = New System.Windows.Forms.CheckBox()
        Me.TxtVersandHtm = New System.Windows.Forms.TextBox()
        Me.BtnVersandHtm = New System.Windows.Forms.Button()
        Me.ChkVersandHtm = New System.Windows.Forms.CheckBox()
        Me.btnMailTest = New System.Windows.Forms.Button()
        Me.chkMailPDFOpen = New System.Windows.Forms.CheckBox()
        Me.chkMail2 = New System.Windows.Forms.CheckBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtsmtpMailContent = New System.Windows.Forms.TextBox()
        Me.txtMailfrom = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkSSL = New System.Windows.Forms.CheckBox()
        Me.txtsmtpBetreff = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.chkMail = New System.Windows.Forms.CheckBox()
        Me.txtsmtpPort = New System.Windows.Forms.TextBox()
        Me.txtsmtpServer = New System.Windows.Forms.TextBox()
        Me.txtsmtpPass = New System.Windows.Forms.TextBox()
        Me.txtsmtpUser = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txt_v_Festgewicht = New System.Windows.Forms.TextBox()
        Me.chk_v_Festgewicht = New System.Windows.Forms.CheckBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.lbleRG = New System.Windows.Forms.Label()
        Me.cmbZugferdoption = New System.Windows.Forms.ComboBox()
        Me.chkVersandRGfestschreiben = New System.Windows.Forms.CheckBox()
        Me.chkVersandcreateRGonly = New System.Windows.Forms.CheckBox()
        Me.chk_v_PutRG = New System.Windows.Forms.CheckBox()
        Me.cmbFusstexterstellung = New System.Windows.Forms.ComboBox()
        Me.chk_v_PrintRG = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btnAuftragsexportRGDir = New System.Windows.Forms.Button()
        Me.txtAuftragExPDFRGDir = New System.Windows.Forms.TextBox()
        Me.chkVersandcreateRG = New System.Windows.Forms.CheckBox()
        Me.chkVersandWeiterfRG = New System.Windows.Forms.CheckBox()
        Me.tabDHL = New System.Windows.Forms.TabPage()
        Me.GroupBox29 = New System.Windows.Forms.GroupBox()
        Me.chkDHLLeitcode = New System.Windows.Forms.CheckBox()
        Me.GroupBox23 = New System.Windows.Forms.GroupBox()
        Me.cmbDHLReferenzangabe = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.chkPrintlabelDHL = New System.Windows.Forms.CheckBox()
        Me.cmbDHLLabelformat = New System.Windows.Forms.ComboBox()
        Me.cmbDHLPrinter = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GroupBox22 = New System.Windows.Forms.GroupBox()
        Me.txtEKP = New System.Windows.Forms.TextBox()
        Me.txtVerfahrensNr = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTeilnehmerNr = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Produkteinstellungen = New System.Windows.Forms.GroupBox()
        Me.GroupBox24 = New System.Windows.Forms.GroupBox()
        Me.chkDHLPremium = New System.Windows.Forms.CheckBox()
        Me.NumDHLNachnahmegeb = New System.Windows.Forms.NumericUpDown()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.chkDHLSperrgut = New System.Windows.Forms.CheckBox()
        Me.chkDHLNachnahmeAddFee = New System.Windows.Forms.CheckBox()
        Me.chkDHLNachnahme = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txt_DHL_Kennung = New System.Windows.Forms.TextBox()
        Me.LabelDHL = New System.Windows.Forms.Label()
        Me.clbVersandartDHL = New System.Windows.Forms.CheckedListBox()
        Me.chkDHLProdaktiv = New System.Windows.Forms.CheckBox()
        Me.cmbDHLVersandarten = New System.Windows.Forms.ComboBox()
        Me.tabDPD = New System.Windows.Forms.TabPage()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.txtDPDUser = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.txtDPDPass = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.ChkDPDFood = New System.Windows.Forms.CheckBox()
        Me.cmbDPDReferenzangabe = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.chkVersandDPDMitTelefonnummer = New System.Windows.Forms.CheckBox()
        Me.chkVersandDPDSingleTransfer = New System.Windows.Forms.CheckBox()
        Me.cmbDPDLabelformat = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDPDAPIToken = New System.Windows.Forms.TextBox()
        Me.lblDPDAPIToken = New System.Windows.Forms.Label()
        Me.Service = New System.Windows.Forms.Label()
        Me.cmb_DPD_Service = New System.Windows.Forms.ComboBox()
        Me.txtDPDAPIName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cmbDPDPrinter = New System.Windows.Forms.ComboBox()
        Me.chkPrintlabelDPD = New System.Windows.Forms.CheckBox()
        Me.txt_DPD_Kennung = New System.Windows.Forms.TextBox()
        Me.LabelDPD = New System.Windows.Forms.Label()
        Me.clbVersandartDPD = New System.Windows.Forms.CheckedListBox()
        Me.chkDPDProdaktiv = New System.Windows.Forms.CheckBox()
        Me.cmbDPDVersandarten = New System.Windows.Forms.ComboBox()
        Me.tabDPDPrint = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.txt_DPDPrint_Kennung = New System.Windows.Forms.TextBox()
        Me.clbVersandartDPDDelisprint = New System.Windows.Forms.CheckedListBox()
        Me.LabelDPDPrint = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnDPDDelisprintImportdir = New System.Windows.Forms.Button()
        Me.txtDPDDelisprintImportdir = New System.Windows.Forms.TextBox()
        Me.btnDPDDelisprintExportdir = New System.Windows.Forms.Button()
        Me.txtDPDDelisprintExportdir = New System.Windows.Forms.TextBox()
        Me.chkDPDDelisprintProdaktiv = New System.Windows.Forms.CheckBox()
        Me.cmbDPDPrintVersandarten = New System.Windows.Forms.ComboBox()
        Me.tabGLS = New System.Windows.Forms.TabPage()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.txtGLSPass = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtGLSUser = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.chkGLSEinzelPaketeGewicht = New System.Windows.Forms.CheckBox()
        Me.chkShipItApi = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Cmb_GLS_Incoterm = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.txtGLSShipperID = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.clbVersandartGLS = New System.Windows.Forms.CheckedListBox()
        Me.txt_GLS_Kennung = New System.Windows.Forms.TextBox()
        Me.LabelGLS = New System.Windows.Forms.Label()
        Me.cmbGLSPrinter = New System.Windows.Forms.ComboBox()
        Me.chkGLSProdaktiv = New System.Windows.Forms.CheckBox()
        Me.chkPrintlabelGLS = New System.Windows.Forms.CheckBox()
        Me.cmbGLSVersandarten = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tabUPS = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.txtUPSAbsenderTelNr = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbUPSPrinter = New System.Windows.Forms.ComboBox()
        Me.chkPrintlabelUPS = New System.Windows.Forms.CheckBox()
        Me.txt_UPS_Kennung = New System.Windows.Forms.TextBox()
        Me.LabelUPS = New System.Windows.Forms.Label()
        Me.clbVersandartUPS = New System.Windows.Forms.CheckedListBox()
        Me.chkUPSProdaktiv = New System.Windows.Forms.CheckBox()
        Me.cmbUPSVersandarten = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.txtUPSShippernumber = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.txtAccesslicNumber = New System.Windows.Forms.TextBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.txtUPSUSer = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.txtUPSPass = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TabExp = New System.Windows.Forms.TabPage()
        Me.GroupBox28 = New System.Windows.Forms.GroupBox()
        Me.cmbEXPPrinter = New System.Windows.Forms.ComboBox()
        Me.chkPrintlabelEXP = New System.Windows.Forms.CheckBox()
        Me.txt_EXP_Kennung = New System.Windows.Forms.TextBox()
        Me.clbVersandartEXP = New System.Windows.Forms.CheckedListBox()
        Me.LabelEXP = New System.Windows.Forms.Label()
        Me.GroupBox27 = New System.Windows.Forms.GroupBox()
        Me.BtnExpErweiterteEinstellungen = New System.Windows.Forms.Button()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.btnEXPImportdir = New System.Windows.Forms.Button()
        Me.txtEXPImportdir = New System.Windows.Forms.TextBox()
        Me.btnEXPExportdir = New System.Windows.Forms.Button()
        Me.txtEXPExportdir = New System.Windows.Forms.TextBox()
        Me.chkEXPProdaktiv = New System.Windows.Forms.CheckBox()
        Me.cmbEXPVersandarten = New System.Windows.Forms.ComboBox()
        Me.tabRGonly = New System.Windows.Forms.TabPage()
        Me.GroupBox30 = New System.Windows.Forms.GroupBox()
        Me.txt_ohne_Kennung = New System.Windows.Forms.TextBox()
        Me.clbVersandartOhne = New System.Windows.Forms.CheckedListBox()
        Me.LabelOhne = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.tabGLOBAL.SuspendLayout()
        Me.GrpBv_Notiz.SuspendLayout()
        Me.grp_V_TelNr.SuspendLayout()
        Me.GroupBox26.SuspendLayout()
        Me.GroupBox25.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.tabGLOBALext.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.tabDHL.SuspendLayout()
        Me.GroupBox29.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Produkteinstellungen.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        CType(Me.NumDHLNachnahmegeb, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDPD.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.tabDPDPrint.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.tabGLS.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.tabUPS.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabExp.SuspendLayout()
        Me.GroupBox28.SuspendLayout()
        Me.GroupBox27.SuspendLayout()
        Me.tabRGonly.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabGLOBAL)
        Me.TabControl1.Controls.Add(Me.tabGLOBALext)
        Me.TabControl1.Controls.Add(Me.tabDHL)
        Me.TabControl1.Controls.Add(Me.tabDPD)
        Me.TabControl1.Controls.Add(Me.tabDPDPrint)
        Me.TabControl1.Controls.Add(Me.tabGLS)
        Me.TabControl1.Controls.Add(Me.tabUPS)
        Me.TabControl1.Controls.Add(Me.TabExp)
        Me.TabControl1.Controls.Add(Me.tabRGonly)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(800, 423)
        Me.TabControl1.TabIndex = 0
        '
        'tabGLOBAL
        '
        Me.tabGLOBAL.Controls.Add(Me.GrpBv_Notiz)
        Me.tabGLOBAL.Controls.Add(Me.grp_V_TelNr)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox26)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox25)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox6)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox20)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox19)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox15)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox8)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox7)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox4)
        Me.tabGLOBAL.Controls.Add(Me.GroupBox1)
        Me.tabGLOBAL.Location = New System.Drawing.Point(4, 22)
        Me.tabGLOBAL.Name = "tabGLOBAL"
        Me.tabGLOBAL.Size = New System.Drawing.Size(792, 397)
        Me.tabGLOBAL.TabIndex = 2
        Me.tabGLOBAL.Text = "Grundeinstellungen"
        Me.tabGLOBAL.UseVisualStyleBackColor = True
        '
        'GrpBv_Notiz
        '
        Me.GrpBv_Notiz.Controls.Add(Me.chk_v_NoNotiz)
        Me.GrpBv_Notiz.Location = New System.Drawing.Point(399, 329)
        Me.GrpBv_Notiz.Name = "GrpBv_Notiz"
        Me.GrpBv_Notiz.Size = New System.Drawing.Size(385, 61)
        Me.GrpBv_Notiz.TabIndex = 31
        Me.GrpBv_Notiz.TabStop = False
        Me.GrpBv_Notiz.Text = "Notizfunktion / nur zu Verwenden, wenn keine Folgefunktion benutzt wird"
        '
        'chk_v_NoNotiz
        '
        Me.chk_v_NoNotiz.AutoSize = True
        Me.chk_v_NoNotiz.Location = New System.Drawing.Point(32, 28)
        Me.chk_v_NoNotiz.Name = "chk_v_NoNotiz"
        Me.chk_v_NoNotiz.Size = New System.Drawing.Size(296, 17)
        Me.chk_v_NoNotiz.TabIndex = 0
        Me.chk_v_NoNotiz.Text = "Versandlabeleintrag unter den Auftragsnotizen verhindern"
        Me.chk_v_NoNotiz.UseVisualStyleBackColor = True
        '
        'grp_V_TelNr
        '
        Me.grp_V_TelNr.BackColor = System.Drawing.Color.White
        Me.grp_V_TelNr.Controls.Add(Me.chkTelNrTransfer)
        Me.grp_V_TelNr.Location = New System.Drawing.Point(8, 87)
        Me.grp_V_TelNr.Name = "grp_V_TelNr"
        Me.grp_V_TelNr.Size = New System.Drawing.Size(385, 58)
        Me.grp_V_TelNr.TabIndex = 30
        Me.grp_V_TelNr.TabStop = False
        Me.grp_V_TelNr.Text = "Übertragung Telefonnummer"
        '
        'chkTelNrTransfer
        '
        Me.chkTelNrTransfer.AutoSize = True
        Me.chkTelNrTransfer.Location = New System.Drawing.Point(32, 25)
        Me.chkTelNrTransfer.Name = "chkTelNrTransfer"
        Me.chkTelNrTransfer.Size = New System.Drawing.Size(248, 17)
        Me.chkTelNrTransfer.TabIndex = 22
        Me.chkTelNrTransfer.Text = "Telefonnummer des Empfängers mit übertragen"
        Me.chkTelNrTransfer.UseVisualStyleBackColor = True
        '
        'GroupBox26
        '
        Me.GroupBox26.Controls.Add(Me.chkVersandNoEmail)
        Me.GroupBox26.Controls.Add(Me.chkVersandRGEmail)
        Me.GroupBox26.Controls.Add(Me.chkVersand2teRGEmail)
        Me.GroupBox26.Location = New System.Drawing.Point(399, 69)
        Me.GroupBox26.Name = "GroupBox26"
        Me.GroupBox26.Size = New System.Drawing.Size(385, 76)
        Me.GroupBox26.TabIndex = 11
        Me.GroupBox26.TabStop = False
        Me.GroupBox26.Text = "Emailadressen"
        '
        'chkVersandNoEmail
        '
        Me.chkVersandNoEmail.AutoSize = True
        Me.chkVersandNoEmail.Location = New System.Drawing.Point(13, 56)
        Me.chkVersandNoEmail.Name = "chkVersandNoEmail"
        Me.chkVersandNoEmail.Size = New System.Drawing.Size(177, 17)
        Me.chkVersandNoEmail.TabIndex = 11
        Me.chkVersandNoEmail.Text = "keine Emailadressen übergeben"
        Me.chkVersandNoEmail.UseVisualStyleBackColor = True
        '
        'chkVersandRGEmail
        '
        Me.chkVersandRGEmail.AutoSize = True
        Me.chkVersandRGEmail.Location = New System.Drawing.Point(13, 16)
        Me.chkVersandRGEmail.Name = "chkVersandRGEmail"
        Me.chkVersandRGEmail.Size = New System.Drawing.Size(198, 17)
        Me.chkVersandRGEmail.TabIndex = 10
        Me.chkVersandRGEmail.Text = "erste Kundenmailadresse übergeben"
        Me.chkVersandRGEmail.UseVisualStyleBackColor = True
        '
        'chkVersand2teRGEmail
        '
        Me.chkVersand2teRGEmail.AutoSize = True
        Me.chkVersand2teRGEmail.Location = New System.Drawing.Point(13, 36)
        Me.chkVersand2teRGEmail.Name = "chkVersand2teRGEmail"
        Me.chkVersand2teRGEmail.Size = New System.Drawing.Size(255, 17)
        Me.chkVersand2teRGEmail.TabIndex = 8
        Me.chkVersand2teRGEmail.Text = "bevorzugt zweite Kundenmailadresse übergeben"
        Me.chkVersand2teRGEmail.UseVisualStyleBackColor = True
        '
        'GroupBox25
        '
        Me.GroupBox25.Controls.Add(Me.Label44)
        Me.GroupBox25.Controls.Add(Me.Label41)
        Me.GroupBox25.Controls.Add(Me.cmbAbsenderIstKunde)
        Me.GroupBox25.Controls.Add(Me.chkAbsenderIstKunde)
        Me.GroupBox25.Controls.Add(Me.btnAbsender)
        Me.GroupBox25.Location = New System.Drawing.Point(8, 2)
        Me.GroupBox25.Name = "GroupBox25"
        Me.GroupBox25.Size = New System.Drawing.Size(385, 79)
        Me.GroupBox25.TabIndex = 29
        Me.GroupBox25.TabStop = False
        Me.GroupBox25.Text = "Absenderadresse"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(132, 45)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(33, 13)
        Me.Label44.TabIndex = 5
        Me.Label44.Text = "wenn"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(273, 47)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(60, 13)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "markiert ist."
        '
        'cmbAbsenderIstKunde
        '
        Me.cmbAbsenderIstKunde.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAbsenderIstKunde.Enabled = False
        Me.cmbAbsenderIstKunde.FormattingEnabled = True
        Me.cmbAbsenderIstKunde.Items.AddRange(New Object() {"Freifeld 1", "Freifeld 2", "Freifeld 3", "Freifeld 4", "Freifeld 5", "Freifeld 6"})
        Me.cmbAbsenderIstKunde.Location = New System.Drawing.Point(171, 44)
        Me.cmbAbsenderIstKunde.Name = "cmbAbsenderIstKunde"
        Me.cmbAbsenderIstKunde.Size = New System.Drawing.Size(93, 21)
        Me.cmbAbsenderIstKunde.TabIndex = 3
        '
        'chkAbsenderIstKunde
        '
        Me.chkAbsenderIstKunde.AutoSize = True
        Me.chkAbsenderIstKunde.Location = New System.Drawing.Point(135, 24)
        Me.chkAbsenderIstKunde.Name = "chkAbsenderIstKunde"
        Me.chkAbsenderIstKunde.Size = New System.Drawing.Size(220, 17)
        Me.chkAbsenderIstKunde.TabIndex = 2
        Me.chkAbsenderIstKunde.Text = "Kundenadresse als Absender verwenden"
        Me.chkAbsenderIstKunde.UseVisualStyleBackColor = True
        '
        'btnAbsender
        '
        Me.btnAbsender.Location = New System.Drawing.Point(17, 24)
        Me.btnAbsender.Name = "btnAbsender"
        Me.btnAbsender.Size = New System.Drawing.Size(99, 41)
        Me.btnAbsender.TabIndex = 1
        Me.btnAbsender.Text = "Absender" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "festlegen"
        Me.btnAbsender.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.White
        Me.GroupBox6.Controls.Add(Me.chkfehlenderLiefernameAnsprechpartner)
        Me.GroupBox6.Controls.Add(Me.chkersteLieferadresse)
        Me.GroupBox6.Location = New System.Drawing.Point(399, 2)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(385, 65)
        Me.GroupBox6.TabIndex = 25
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Lieferadressen"
        '
        'chkfehlenderLiefernameAnsprechpartner
        '
        Me.chkfehlenderLiefernameAnsprechpartner.AutoSize = True
        Me.chkfehlenderLiefernameAnsprechpartner.Location = New System.Drawing.Point(13, 42)
        Me.chkfehlenderLiefernameAnsprechpartner.Name = "chkfehlenderLiefernameAnsprechpartner"
        Me.chkfehlenderLiefernameAnsprechpartner.Size = New System.Drawing.Size(288, 17)
        Me.chkfehlenderLiefernameAnsprechpartner.TabIndex = 6
        Me.chkfehlenderLiefernameAnsprechpartner.Text = "bei fehlenden Liefernamen Ansprechpartner verwenden"
        Me.chkfehlenderLiefernameAnsprechpartner.UseVisualStyleBackColor = True
        '
        'chkersteLieferadresse
        '
        Me.chkersteLieferadresse.AutoSize = True
        Me.chkersteLieferadresse.Location = New System.Drawing.Point(13, 20)
        Me.chkersteLieferadresse.Name = "chkersteLieferadresse"
        Me.chkersteLieferadresse.Size = New System.Drawing.Size(258, 17)
        Me.chkersteLieferadresse.TabIndex = 5
        Me.chkersteLieferadresse.Text = "erste Lieferadresse aus Kundendaten verwenden"
        Me.chkersteLieferadresse.UseVisualStyleBackColor = True
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.Label13)
        Me.GroupBox20.Controls.Add(Me.cmbLieferdatum)
        Me.GroupBox20.Controls.Add(Me.chkSatisWorkingday)
        Me.GroupBox20.Location = New System.Drawing.Point(399, 268)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(385, 61)
        Me.GroupBox20.TabIndex = 28
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "Versandtermin für DPD/DHL"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(166, 13)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Labeldatum erhöhen (Arbeitstage)"
        '
        'cmbLieferdatum
        '
        Me.cmbLieferdatum.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLieferdatum.FormattingEnabled = True
        Me.cmbLieferdatum.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.cmbLieferdatum.Location = New System.Drawing.Point(175, 24)
        Me.cmbLieferdatum.Name = "cmbLieferdatum"
        Me.cmbLieferdatum.Size = New System.Drawing.Size(54, 21)
        Me.cmbLieferdatum.TabIndex = 30
        '
        'chkSatisWorkingday
        '
        Me.chkSatisWorkingday.AutoSize = True
        Me.chkSatisWorkingday.Location = New System.Drawing.Point(236, 27)
        Me.chkSatisWorkingday.Name = "chkSatisWorkingday"
        Me.chkSatisWorkingday.Size = New System.Drawing.Size(130, 17)
        Me.chkSatisWorkingday.TabIndex = 31
        Me.chkSatisWorkingday.Text = "Samstag ist Arbeitstag"
        Me.chkSatisWorkingday.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.Label48AAAA)
        Me.GroupBox19.Controls.Add(Me.rb_Gewicht_proAuftragAAAA)
        Me.GroupBox19.Controls.Add(Me.rb_Gewicht_proPaketAAAA)
        Me.GroupBox19.Controls.Add(Me.rb_Gewicht_proAuftrag)
        Me.GroupBox19.Controls.Add(Me.rb_Gewicht_proPaket)
        Me.GroupBox19.Controls.Add(Me.Label35)
        Me.GroupBox19.Location = New System.Drawing.Point(399, 146)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(385, 75)
        Me.GroupBox19.TabIndex = 27
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Einstellung Gewicht"
        '
        'Label48AAAA
        '
        Me.Label48AAAA.AutoSize = True
        Me.Label48AAAA.Location = New System.Drawing.Point(10, 46)
        Me.Label48AAAA.Name = "Label48AAAA"
        Me.Label48AAAA.Size = New System.Drawing.Size(147, 13)
        Me.Label48AAAA.TabIndex = 5
        Me.Label48AAAA.Text = "Gewichtsangabe per Eingabe"
        Me.Label48AAAA.Visible = False
        '
        'rb_Gewicht_proAuftragAAAA
        '
        Me.rb_Gewicht_proAuftragAAAA.AutoSize = True
        Me.rb_Gewicht_proAuftragAAAA.Location = New System.Drawing.Point(277, 44)
        Me.rb_Gewicht_proAuftragAAAA.Name = "rb_Gewicht_proAuftragAAAA"
        Me.rb_Gewicht_proAuftragAAAA.Size = New System.Drawing.Size(77, 17)
        Me.rb_Gewicht_proAuftragAAAA.TabIndex = 4
        Me.rb_Gewicht_proAuftragAAAA.TabStop = True
        Me.rb_Gewicht_proAuftragAAAA.Text = "pro Auftrag"
        Me.rb_Gewicht_proAuftragAAAA.UseVisualStyleBackColor = True
        Me.rb_Gewicht_proAuftragAAAA.Visible = False
        '
        'rb_Gewicht_proPaketAAAA
        '
        Me.rb_Gewicht_proPaketAAAA.AutoSize = True
        Me.rb_Gewicht_proPaketAAAA.Location = New System.Drawing.Point(175, 44)
        Me.rb_Gewicht_proPaketAAAA.Name = "rb_Gewicht_proPaketAAAA"
        Me.rb_Gewicht_proPaketAAAA.Size = New System.Drawing.Size(71, 17)
        Me.rb_Gewicht_proPaketAAAA.TabIndex = 3
        Me.rb_Gewicht_proPaketAAAA.TabStop = True
        Me.rb_Gewicht_proPaketAAAA.Text = "pro Paket"
        Me.rb_Gewicht_proPaketAAAA.UseVisualStyleBackColor = True
        Me.rb_Gewicht_proPaketAAAA.Visible = False
        '
        'rb_Gewicht_proAuftrag
        '
        Me.rb_Gewicht_proAuftrag.AutoSize = True
        Me.rb_Gewicht_proAuftrag.Location = New System.Drawing.Point(277, 22)
        Me.rb_Gewicht_proAuftrag.Name = "rb_Gewicht_proAuftrag"
        Me.rb_Gewicht_proAuftrag.Size = New System.Drawing.Size(77, 17)
        Me.rb_Gewicht_proAuftrag.TabIndex = 2
        Me.rb_Gewicht_proAuftrag.TabStop = True
        Me.rb_Gewicht_proAuftrag.Text = "pro Auftrag"
        Me.rb_Gewicht_proAuftrag.UseVisualStyleBackColor = True
        '
        'rb_Gewicht_proPaket
        '
        Me.rb_Gewicht_proPaket.AutoSize = True
        Me.rb_Gewicht_proPaket.Location = New System.Drawing.Point(175, 22)
        Me.rb_Gewicht_proPaket.Name = "rb_Gewicht_proPaket"
        Me.rb_Gewicht_proPaket.Size = New System.Drawing.Size(71, 17)
        Me.rb_Gewicht_proPaket.TabIndex = 1
        Me.rb_Gewicht_proPaket.TabStop = True
        Me.rb_Gewicht_proPaket.Text = "pro Paket"
        Me.rb_Gewicht_proPaket.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(10, 24)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(147, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Gewichtsangabe automatisch"
        '
        'GroupBox15
        '
        Me.GroupBox15.BackColor = System.Drawing.Color.White
        Me.GroupBox15.Controls.Add(Me.cmb_Versandabschluss_printer)
        Me.GroupBox15.Controls.Add(Me.chk_Versandabschluss_druck)
        Me.GroupBox15.Controls.Add(Me.chk_Versandabschluss_aktiv)
        Me.GroupBox15.Location = New System.Drawing.Point(8, 329)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(385, 61)
        Me.GroupBox15.TabIndex = 24
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Versandabschluss"
        '
        'cmb_Versandabschluss_printer
        '
        Me.cmb_Versandabschluss_printer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_Versandabschluss_printer.Enabled = False
        Me.cmb_Versandabschluss_printer.FormattingEnabled = True
        Me.cmb_Versandabschluss_printer.Location = New System.Drawing.Point(232, 26)
        Me.cmb_Versandabschluss_printer.Name = "cmb_Versandabschluss_printer"
        Me.cmb_Versandabschluss_printer.Size = New System.Drawing.Size(142, 21)
        Me.cmb_Versandabschluss_printer.TabIndex = 28
        '
        'chk_Versandabschluss_druck
        '
        Me.chk_Versandabschluss_druck.AutoSize = True
        Me.chk_Versandabschluss_druck.Enabled = False
        Me.chk_Versandabschluss_druck.Location = New System.Drawing.Point(110, 28)
        Me.chk_Versandabschluss_druck.Name = "chk_Versandabschluss_druck"
        Me.chk_Versandabschluss_druck.Size = New System.Drawing.Size(116, 17)
        Me.chk_Versandabschluss_druck.TabIndex = 1
        Me.chk_Versandabschluss_druck.Text = "Abschluss drucken"
        Me.chk_Versandabschluss_druck.UseVisualStyleBackColor = True
        '
        'chk_Versandabschluss_aktiv
        '
        Me.chk_Versandabschluss_aktiv.AutoSize = True
        Me.chk_Versandabschluss_aktiv.Location = New System.Drawing.Point(32, 28)
        Me.chk_Versandabschluss_aktiv.Name = "chk_Versandabschluss_aktiv"
        Me.chk_Versandabschluss_aktiv.Size = New System.Drawing.Size(72, 17)
        Me.chk_Versandabschluss_aktiv.TabIndex = 0
        Me.chk_Versandabschluss_aktiv.Text = "aktivieren"
        Me.chk_Versandabschluss_aktiv.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.White
        Me.GroupBox8.Controls.Add(Me.chk_v_AFF_PaketanzahlZuweisung)
        Me.GroupBox8.Controls.Add(Me.cmbAFF_PaketanzahlZuweisung)
        Me.GroupBox8.Location = New System.Drawing.Point(399, 222)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(385, 45)
        Me.GroupBox8.TabIndex = 24
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Anzahl Pakete"
        '
        'chk_v_AFF_PaketanzahlZuweisung
        '
        Me.chk_v_AFF_PaketanzahlZuweisung.AutoSize = True
        Me.chk_v_AFF_PaketanzahlZuweisung.Location = New System.Drawing.Point(32, 19)
        Me.chk_v_AFF_PaketanzahlZuweisung.Name = "chk_v_AFF_PaketanzahlZuweisung"
        Me.chk_v_AFF_PaketanzahlZuweisung.Size = New System.Drawing.Size(234, 17)
        Me.chk_v_AFF_PaketanzahlZuweisung.TabIndex = 22
        Me.chk_v_AFF_PaketanzahlZuweisung.Text = "Paketanzahl befindet sich im Auftragsfreifeld"
        Me.chk_v_AFF_PaketanzahlZuweisung.UseVisualStyleBackColor = True
        '
        'cmbAFF_PaketanzahlZuweisung
        '
        Me.cmbAFF_PaketanzahlZuweisung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAFF_PaketanzahlZuweisung.Enabled = False
        Me.cmbAFF_PaketanzahlZuweisung.FormattingEnabled = True
        Me.cmbAFF_PaketanzahlZuweisung.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cmbAFF_PaketanzahlZuweisung.Location = New System.Drawing.Point(320, 17)
        Me.cmbAFF_PaketanzahlZuweisung.Name = "cmbAFF_PaketanzahlZuweisung"
        Me.cmbAFF_PaketanzahlZuweisung.Size = New System.Drawing.Size(34, 21)
        Me.cmbAFF_PaketanzahlZuweisung.TabIndex = 23
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.White
        Me.GroupBox7.Controls.Add(Me.chk_v_mitPräfiximFF)
        Me.GroupBox7.Controls.Add(Me.cmbTrackingNrFF)
        Me.GroupBox7.Controls.Add(Me.chkTrackingNrFF)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 207)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(385, 61)
        Me.GroupBox7.TabIndex = 26
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Freifeld für Trackingnummer"
        '
        'chk_v_mitPräfiximFF
        '
        Me.chk_v_mitPräfiximFF.AutoSize = True
        Me.chk_v_mitPräfiximFF.Enabled = False
        Me.chk_v_mitPräfiximFF.Location = New System.Drawing.Point(198, 26)
        Me.chk_v_mitPräfiximFF.Name = "chk_v_mitPräfiximFF"
        Me.chk_v_mitPräfiximFF.Size = New System.Drawing.Size(68, 17)
        Me.chk_v_mitPräfiximFF.TabIndex = 8
        Me.chk_v_mitPräfiximFF.Text = "mit Präfix"
        Me.chk_v_mitPräfiximFF.UseVisualStyleBackColor = True
        '
        'cmbTrackingNrFF
        '
        Me.cmbTrackingNrFF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTrackingNrFF.Enabled = False
        Me.cmbTrackingNrFF.FormattingEnabled = True
        Me.cmbTrackingNrFF.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cmbTrackingNrFF.Location = New System.Drawing.Point(320, 24)
        Me.cmbTrackingNrFF.Name = "cmbTrackingNrFF"
        Me.cmbTrackingNrFF.Size = New System.Drawing.Size(34, 21)
        Me.cmbTrackingNrFF.TabIndex = 7
        '
        'chkTrackingNrFF
        '
        Me.chkTrackingNrFF.AutoSize = True
        Me.chkTrackingNrFF.Location = New System.Drawing.Point(32, 26)
        Me.chkTrackingNrFF.Name = "chkTrackingNrFF"
        Me.chkTrackingNrFF.Size = New System.Drawing.Size(153, 17)
        Me.chkTrackingNrFF.TabIndex = 6
        Me.chkTrackingNrFF.Text = "Trackingnummer in Freifeld"
        Me.chkTrackingNrFF.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.Color.White
        Me.GroupBox4.Controls.Add(Me.btnPaketmarkeFolder)
        Me.GroupBox4.Controls.Add(Me.txtPaketmarkeFolder)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 146)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(385, 61)
        Me.GroupBox4.TabIndex = 24
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Ausgabeordner der Paketmarken"
        '
        'btnPaketmarkeFolder
        '
        Me.btnPaketmarkeFolder.Location = New System.Drawing.Point(320, 24)
        Me.btnPaketmarkeFolder.Name = "btnPaketmarkeFolder"
        Me.btnPaketmarkeFolder.Size = New System.Drawing.Size(34, 23)
        Me.btnPaketmarkeFolder.TabIndex = 7
        Me.btnPaketmarkeFolder.Text = "..."
        Me.btnPaketmarkeFolder.UseVisualStyleBackColor = True
        '
        'txtPaketmarkeFolder
        '
        Me.txtPaketmarkeFolder.Location = New System.Drawing.Point(32, 26)
        Me.txtPaketmarkeFolder.Name = "txtPaketmarkeFolder"
        Me.txtPaketmarkeFolder.Size = New System.Drawing.Size(234, 20)
        Me.txtPaketmarkeFolder.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.chk_v_AFF_Zuweisung)
        Me.GroupBox1.Controls.Add(Me.cmbAFF_Zuweisung)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 267)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(385, 61)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "alternative Produktzuweisung"
        '
        'chk_v_AFF_Zuweisung
        '
        Me.chk_v_AFF_Zuweisung.AutoSize = True
        Me.chk_v_AFF_Zuweisung.Location = New System.Drawing.Point(32, 26)
        Me.chk_v_AFF_Zuweisung.Name = "chk_v_AFF_Zuweisung"
        Me.chk_v_AFF_Zuweisung.Size = New System.Drawing.Size(269, 17)
        Me.chk_v_AFF_Zuweisung.TabIndex = 22
        Me.chk_v_AFF_Zuweisung.Text = "Produktzuweisung über Kennung im Auftragsfreifeld"
        Me.chk_v_AFF_Zuweisung.UseVisualStyleBackColor = True
        '
        'cmbAFF_Zuweisung
        '
        Me.cmbAFF_Zuweisung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAFF_Zuweisung.Enabled = False
        Me.cmbAFF_Zuweisung.FormattingEnabled = True
        Me.cmbAFF_Zuweisung.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cmbAFF_Zuweisung.Location = New System.Drawing.Point(320, 24)
        Me.cmbAFF_Zuweisung.Name = "cmbAFF_Zuweisung"
        Me.cmbAFF_Zuweisung.Size = New System.Drawing.Size(34, 21)
        Me.cmbAFF_Zuweisung.TabIndex = 23
        '
        'tabGLOBALext
        '
        Me.tabGLOBALext.Controls.Add(Me.GroupBox31)
        Me.tabGLOBALext.Controls.Add(Me.GroupBox21)
        Me.tabGLOBALext.Controls.Add(Me.GroupBox17)
        Me.tabGLOBALext.Controls.Add(Me.GroupBox18)
        Me.tabGLOBALext.Controls.Add(Me.GroupBox16)
        Me.tabGLOBALext.Location = New System.Drawing.Point(4, 22)
        Me.tabGLOBALext.Name = "tabGLOBALext"
        Me.tabGLOBALext.Size = New System.Drawing.Size(792, 397)
        Me.tabGLOBALext.TabIndex = 6
        Me.tabGLOBALext.Text = "erweiterte Einstellungen"
        Me.tabGLOBALext.UseVisualStyleBackColor = True
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.RbTextRG)
        Me.GroupBox31.Controls.Add(Me.RBTextLS)
        Me.GroupBox31.Location = New System.Drawing.Point(485, 95)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(301, 46)
        Me.GroupBox31.TabIndex = 6
        Me.GroupBox31.TabStop = False
        Me.GroupBox31.Text = "Emaitexte Anzeige für"
        '
        'RbTextRG
        '
        Me.RbTextRG.AutoSize = True
        Me.RbTextRG.Location = New System.Drawing.Point(167, 21)
        Me.RbTextRG.Name = "RbTextRG"
        Me.RbTextRG.Size = New System.Drawing.Size(75, 17)
        Me.RbTextRG.TabIndex = 1
        Me.RbTextRG.Text = "Rechnung"
        Me.RbTextRG.UseVisualStyleBackColor = True
        '
        'RBTextLS
        '
        Me.RBTextLS.AutoSize = True
        Me.RBTextLS.Checked = True
        Me.RBTextLS.Location = New System.Drawing.Point(29, 21)
        Me.RBTextLS.Name = "RBTextLS"
        Me.RBTextLS.Size = New System.Drawing.Size(82, 17)
        Me.RBTextLS.TabIndex = 0
        Me.RBTextLS.TabStop = True
        Me.RBTextLS.Text = "Lieferschein"
        Me.RBTextLS.UseVisualStyleBackColor = True
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.ChkDirektAuftragsNr)
        Me.GroupBox21.Location = New System.Drawing.Point(485, 49)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(301, 46)
        Me.GroupBox21.TabIndex = 5
        Me.GroupBox21.TabStop = False
        Me.GroupBox21.Text = "Auftragsnummer"
        '
        'ChkDirektAuftragsNr
        '
        Me.ChkDirektAuftragsNr.AutoSize = True
        Me.ChkDirektAuftragsNr.Location = New System.Drawing.Point(29, 19)
        Me.ChkDirektAuftragsNr.Name = "ChkDirektAuftragsNr"
        Me.ChkDirektAuftragsNr.Size = New System.Drawing.Size(235, 17)
        Me.ChkDirektAuftragsNr.TabIndex = 0
        Me.ChkDirektAuftragsNr.Text = "Direkteingabe der Auftragsnummer anzeigen"
        Me.ChkDirektAuftragsNr.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.chkInfoLS)
        Me.GroupBox17.Controls.Add(Me.chkMail2LS)
        Me.GroupBox17.Controls.Add(Me.chkMailLS)
        Me.GroupBox17.Controls.Add(Me.Label43)
        Me.GroupBox17.Controls.Add(Me.ClbAnhänge)
        Me.GroupBox17.Controls.Add(Me.chkMailOrPrint)
        Me.GroupBox17.Controls.Add(Me.TxtVersandHtm)
        Me.GroupBox17.Controls.Add(Me.BtnVersandHtm)
        Me.GroupBox17.Controls.Add(Me.ChkVersandHtm)
        Me.GroupBox17.Controls.Add(Me.btnMailTest)
        Me.GroupBox17.Controls.Add(Me.chkMailPDFOpen)
        Me.GroupBox17.Controls.Add(Me.chkMail2)
        Me.GroupBox17.Controls.Add(Me.Label33)
        Me.GroupBox17.Controls.Add(Me.txtsmtpMailContent)
        Me.GroupBox17.Controls.Add(Me.txtMailfrom)
        Me.GroupBox17.Controls.Add(Me.Label16)
        Me.GroupBox17.Controls.Add(Me.chkSSL)
        Me.GroupBox17.Controls.Add(Me.txtsmtpBetreff)
        Me.GroupBox17.Controls.Add(Me.Label19)
        Me.GroupBox17.Controls.Add(Me.chkMail)
        Me.GroupBox17.Controls.Add(Me.txtsmtpPort)
        Me.GroupBox17.Controls.Add(Me.txtsmtpServer)
        Me.GroupBox17.Controls.Add(Me.txtsmtpPass)
        Me.GroupBox17.Controls.Add(Me.txtsmtpUser)
        Me.GroupBox17.Controls.Add(Me.Label20)
        Me.GroupBox17.Controls.Add(Me.Label21)
        Me.GroupBox17.Controls.Add(Me.Label26)
        Me.GroupBox17.Controls.Add(Me.Label32)
        Me.GroupBox17.Location = New System.Drawing.Point(5, 142)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(781, 252)
        Me.GroupBox17.TabIndex = 4
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Mailfunktion"
        '
        'chkInfoLS
        '
        Me.chkInfoLS.AutoSize = True
        Me.chkInfoLS.Location = New System.Drawing.Point(95, 56)
        Me.chkInfoLS.Name = "chkInfoLS"
        Me.chkInfoLS.Size = New System.Drawing.Size(243, 17)
        Me.chkInfoLS.TabIndex = 29
        Me.chkInfoLS.Text = "Lieferdaten ohne Lieferschein PDF im Anhang"
        Me.chkInfoLS.UseVisualStyleBackColor = True
        '
        'chkMail2LS
        '
        Me.chkMail2LS.AutoSize = True
        Me.chkMail2LS.Location = New System.Drawing.Point(95, 37)
        Me.chkMail2LS.Name = "chkMail2LS"
        Me.chkMail2LS.Size = New System.Drawing.Size(305, 17)
        Me.chkMail2LS.TabIndex = 28
        Me.chkMail2LS.Text = "Lieferdaten an 2. Mailadresse aus Kundendaten versenden"
        Me.chkMail2LS.UseVisualStyleBackColor = True
        '
        'chkMailLS
        '
        Me.chkMailLS.AutoSize = True
        Me.chkMailLS.Location = New System.Drawing.Point(95, 18)
        Me.chkMailLS.Name = "chkMailLS"
        Me.chkMailLS.Size = New System.Drawing.Size(218, 17)
        Me.chkMailLS.TabIndex = 27
        Me.chkMailLS.Text = "Lieferdaten an 1. Mailadresse versenden"
        Me.chkMailLS.UseVisualStyleBackColor = True
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(413, 188)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(53, 13)
        Me.Label43.TabIndex = 26
        Me.Label43.Text = "Anhänge:"
        '
        'ClbAnhänge
        '
        Me.ClbAnhänge.CheckOnClick = True
        Me.ClbAnhänge.Enabled = False
        Me.ClbAnhänge.FormattingEnabled = True
        Me.ClbAnhänge.Location = New System.Drawing.Point(416, 204)
        Me.ClbAnhänge.Name = "ClbAnhänge"
        Me.ClbAnhänge.Size = New System.Drawing.Size(359, 34)
        Me.ClbAnhänge.TabIndex = 25
        '
        'chkMailOrPrint
        '
        Me.chkMailOrPrint.AutoSize = True
        Me.chkMailOrPrint.Location = New System.Drawing.Point(22, 75)
        Me.chkMailOrPrint.Name = "chkMailOrPrint"
        Me.chkMailOrPrint.Size = New System.Drawing.Size(295, 17)
        Me.chkMailOrPrint.TabIndex = 24
        Me.chkMailOrPrint.Text = "Rechnung drucken, wenn keine Mailadresse angegeben"
        Me.chkMailOrPrint.UseVisualStyleBackColor = True
        '
        'TxtVersandHtm
        '
        Me.TxtVersandHtm.Enabled = False
        Me.TxtVersandHtm.Location = New System.Drawing.Point(416, 39)
        Me.TxtVersandHtm.Name = "TxtVersandHtm"
        Me.TxtVersandHtm.Size = New System.Drawing.Size(290, 20)
        Me.TxtVersandHtm.TabIndex = 23
        '
        'BtnVersandHtm
        '
        Me.BtnVersandHtm.Enabled = False
        Me.BtnVersandHtm.Location = New System.Drawing.Point(712, 37)
        Me.BtnVersandHtm.Name = "BtnVersandHtm"
        Me.BtnVersandHtm.Size = New System.Drawing.Size(63, 23)
        Me.BtnVersandHtm.TabIndex = 22
        Me.BtnVersandHtm.Text = "..."
        Me.BtnVersandHtm.UseVisualStyleBackColor = True
        '
        'ChkVersandHtm
        '
        Me.ChkVersandHtm.AutoSize = True
        Me.ChkVersandHtm.Location = New System.Drawing.Point(467, 16)
        Me.ChkVersandHtm.Name = "ChkVersandHtm"
        Me.ChkVersandHtm.Size = New System.Drawing.Size(94, 17)
        Me.ChkVersandHtm.TabIndex = 21
        Me.ChkVersandHtm.Text = "aus htm Datei:"
        Me.ChkVersandHtm.UseVisualStyleBackColor = True
        '
        'btnMailTest
        '
        Me.btnMailTest.Location = New System.Drawing.Point(712, 12)
        Me.btnMailTest.Name = "btnMailTest"
        Me.btnMailTest.Size = New System.Drawing.Size(63, 23)
        Me.btnMailTest.TabIndex = 20
        Me.btnMailTest.Text = "Test"
        Me.btnMailTest.UseVisualStyleBackColor = True
        '
        'chkMailPDFOpen
        '
        Me.chkMailPDFOpen.AutoSize = True
        Me.chkMailPDFOpen.Location = New System.Drawing.Point(22, 94)
        Me.chkMailPDFOpen.Name = "chkMailPDFOpen"
        Me.chkMailPDFOpen.Size = New System.Drawing.Size(194, 17)
        Me.chkMailPDFOpen.TabIndex = 19
        Me.chkMailPDFOpen.Text = "Rechnung vor Versenden anzeigen"
        Me.chkMailPDFOpen.UseVisualStyleBackColor = True
        '
        'chkMail2
        '
        Me.chkMail2.AutoSize = True
        Me.chkMail2.Location = New System.Drawing.Point(22, 37)
        Me.chkMail2.Name = "chkMail2"
        Me.chkMail2.Size = New System.Drawing.Size(76, 17)
        Me.chkMail2.TabIndex = 18
        Me.chkMail2.Text = "Rechnung"
        Me.chkMail2.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(415, 17)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(46, 13)
        Me.Label33.TabIndex = 17
        Me.Label33.Text = "Mailtext:"
        '
        'txtsmtpMailContent
        '
        Me.txtsmtpMailContent.Location = New System.Drawing.Point(416, 68)
        Me.txtsmtpMailContent.Multiline = True
        Me.txtsmtpMailContent.Name = "txtsmtpMailContent"
        Me.txtsmtpMailContent.Size = New System.Drawing.Size(359, 114)
        Me.txtsmtpMailContent.TabIndex = 16
        '
        'txtMailfrom
        '
        Me.txtMailfrom.Enabled = False
        Me.txtMailfrom.Location = New System.Drawing.Point(101, 197)
        Me.txtMailfrom.Name = "txtMailfrom"
        Me.txtMailfrom.Size = New System.Drawing.Size(285, 20)
        Me.txtMailfrom.TabIndex = 15
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(19, 200)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 13)
        Me.Label16.TabIndex = 14
        Me.Label16.Text = "Absender"
        '
        'chkSSL
        '
        Me.chkSSL.AutoSize = True
        Me.chkSSL.Enabled = False
        Me.chkSSL.Location = New System.Drawing.Point(304, 94)
        Me.chkSSL.Name = "chkSSL"
        Me.chkSSL.Size = New System.Drawing.Size(82, 17)
        Me.chkSSL.TabIndex = 11
        Me.chkSSL.Text = "Enable SSL"
        Me.chkSSL.UseVisualStyleBackColor = True
        '
        'txtsmtpBetreff
        '
        Me.txtsmtpBetreff.Enabled = False
        Me.txtsmtpBetreff.Location = New System.Drawing.Point(101, 223)
        Me.txtsmtpBetreff.Name = "txtsmtpBetreff"
        Me.txtsmtpBetreff.Size = New System.Drawing.Size(285, 20)
        Me.txtsmtpBetreff.TabIndex = 10
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(19, 226)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(38, 13)
        Me.Label19.TabIndex = 9
        Me.Label19.Text = "Betreff"
        '
        'chkMail
        '
        Me.chkMail.AutoSize = True
        Me.chkMail.Location = New System.Drawing.Point(22, 18)
        Me.chkMail.Name = "chkMail"
        Me.chkMail.Size = New System.Drawing.Size(76, 17)
        Me.chkMail.TabIndex = 8
        Me.chkMail.Text = "Rechnung"
        Me.chkMail.UseVisualStyleBackColor = True
        '
        'txtsmtpPort
        '
        Me.txtsmtpPort.Enabled = False
        Me.txtsmtpPort.Location = New System.Drawing.Point(334, 119)
        Me.txtsmtpPort.Name = "txtsmtpPort"
        Me.txtsmtpPort.Size = New System.Drawing.Size(52, 20)
        Me.txtsmtpPort.TabIndex = 7
        '
        'txtsmtpServer
        '
        Me.txtsmtpServer.Enabled = False
        Me.txtsmtpServer.Location = New System.Drawing.Point(101, 119)
        Me.txtsmtpServer.Name = "txtsmtpServer"
        Me.txtsmtpServer.Size = New System.Drawing.Size(194, 20)
        Me.txtsmtpServer.TabIndex = 6
        '
        'txtsmtpPass
        '
        Me.txtsmtpPass.Enabled = False
        Me.txtsmtpPass.Location = New System.Drawing.Point(101, 171)
        Me.txtsmtpPass.Name = "txtsmtpPass"
        Me.txtsmtpPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtsmtpPass.Size = New System.Drawing.Size(285, 20)
        Me.txtsmtpPass.TabIndex = 5
        '
        'txtsmtpUser
        '
        Me.txtsmtpUser.Enabled = False
        Me.txtsmtpUser.Location = New System.Drawing.Point(101, 145)
        Me.txtsmtpUser.Name = "txtsmtpUser"
        Me.txtsmtpUser.Size = New System.Drawing.Size(285, 20)
        Me.txtsmtpUser.TabIndex = 4
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(301, 122)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(26, 13)
        Me.Label20.TabIndex = 3
        Me.Label20.Text = "Port"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(19, 174)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(63, 13)
        Me.Label21.TabIndex = 2
        Me.Label21.Text = "SMTP Pass"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(19, 148)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(62, 13)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "SMTP User"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(19, 122)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(71, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "SMTP Server"
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.Label18)
        Me.GroupBox18.Controls.Add(Me.txt_v_Festgewicht)
        Me.GroupBox18.Controls.Add(Me.chk_v_Festgewicht)
        Me.GroupBox18.Location = New System.Drawing.Point(485, 3)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(301, 46)
        Me.GroupBox18.TabIndex = 3
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Festgewicht"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(239, 20)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(19, 13)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "kg"
        '
        'txt_v_Festgewicht
        '
        Me.txt_v_Festgewicht.Enabled = False
        Me.txt_v_Festgewicht.Location = New System.Drawing.Point(167, 17)
        Me.txt_v_Festgewicht.Name = "txt_v_Festgewicht"
        Me.txt_v_Festgewicht.Size = New System.Drawing.Size(66, 20)
        Me.txt_v_Festgewicht.TabIndex = 1
        '
        'chk_v_Festgewicht
        '
        Me.chk_v_Festgewicht.AutoSize = True
        Me.chk_v_Festgewicht.Location = New System.Drawing.Point(29, 19)
        Me.chk_v_Festgewicht.Name = "chk_v_Festgewicht"
        Me.chk_v_Festgewicht.Size = New System.Drawing.Size(132, 17)
        Me.chk_v_Festgewicht.TabIndex = 0
        Me.chk_v_Festgewicht.Text = "Festgewicht aktivieren"
        Me.chk_v_Festgewicht.UseVisualStyleBackColor = True
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.lbleRG)
        Me.GroupBox16.Controls.Add(Me.cmbZugferdoption)
        Me.GroupBox16.Controls.Add(Me.chkVersandRGfestschreiben)
        Me.GroupBox16.Controls.Add(Me.chkVersandcreateRGonly)
        Me.GroupBox16.Controls.Add(Me.chk_v_PutRG)
        Me.GroupBox16.Controls.Add(Me.cmbFusstexterstellung)
        Me.GroupBox16.Controls.Add(Me.chk_v_PrintRG)
        Me.GroupBox16.Controls.Add(Me.Label34)
        Me.GroupBox16.Controls.Add(Me.btnAuftragsexportRGDir)
        Me.GroupBox16.Controls.Add(Me.txtAuftragExPDFRGDir)
        Me.GroupBox16.Controls.Add(Me.chkVersandcreateRG)
        Me.GroupBox16.Controls.Add(Me.chkVersandWeiterfRG)
        Me.GroupBox16.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(474, 138)
        Me.GroupBox16.TabIndex = 1
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "Rechnungsoptionen"
        '
        'lbleRG
        '
        Me.lbleRG.AutoSize = True
        Me.lbleRG.Location = New System.Drawing.Point(225, 79)
        Me.lbleRG.Name = "lbleRG"
        Me.lbleRG.Size = New System.Drawing.Size(63, 13)
        Me.lbleRG.TabIndex = 17
        Me.lbleRG.Text = "eRechnung"
        Me.lbleRG.Visible = False
        '
        'cmbZugferdoption
        '
        Me.cmbZugferdoption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbZugferdoption.FormattingEnabled = True
        Me.cmbZugferdoption.Items.AddRange(New Object() {"keine", "DE-Firma gefüllt oder Kundenoption", "nur nach Kundenoption", "nur DE-Firma gefüllt"})
        Me.cmbZugferdoption.Location = New System.Drawing.Point(293, 75)
        Me.cmbZugferdoption.Name = "cmbZugferdoption"
        Me.cmbZugferdoption.Size = New System.Drawing.Size(175, 21)
        Me.cmbZugferdoption.TabIndex = 16
        Me.cmbZugferdoption.Visible = False
        '
        'chkVersandRGfestschreiben
        '
        Me.chkVersandRGfestschreiben.AutoSize = True
        Me.chkVersandRGfestschreiben.Location = New System.Drawing.Point(293, 58)
        Me.chkVersandRGfestschreiben.Name = "chkVersandRGfestschreiben"
        Me.chkVersandRGfestschreiben.Size = New System.Drawing.Size(181, 17)
        Me.chkVersandRGfestschreiben.TabIndex = 15
        Me.chkVersandRGfestschreiben.Text = "erstellte Rechnung festschreiben"
        Me.chkVersandRGfestschreiben.UseVisualStyleBackColor = True
        '
        'chkVersandcreateRGonly
        '
        Me.chkVersandcreateRGonly.AutoSize = True
        Me.chkVersandcreateRGonly.Location = New System.Drawing.Point(22, 38)
        Me.chkVersandcreateRGonly.Name = "chkVersandcreateRGonly"
        Me.chkVersandcreateRGonly.Size = New System.Drawing.Size(397, 17)
        Me.chkVersandcreateRGonly.TabIndex = 14
        Me.chkVersandcreateRGonly.Text = "[Button] ausgewählte Aufträge Weiterführen zur Rechnung, ohne Versandlabel"
        Me.chkVersandcreateRGonly.UseVisualStyleBackColor = True
        '
        'chk_v_PutRG
        '
        Me.chk_v_PutRG.AutoSize = True
        Me.chk_v_PutRG.Location = New System.Drawing.Point(142, 58)
        Me.chk_v_PutRG.Name = "chk_v_PutRG"
        Me.chk_v_PutRG.Size = New System.Drawing.Size(141, 17)
        Me.chk_v_PutRG.TabIndex = 13
        Me.chk_v_PutRG.Text = "Message ""RG beilegen"""
        Me.chk_v_PutRG.UseVisualStyleBackColor = True
        '
        'cmbFusstexterstellung
        '
        Me.cmbFusstexterstellung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFusstexterstellung.FormattingEnabled = True
        Me.cmbFusstexterstellung.Items.AddRange(New Object() {"Zahlungsbedingungen", "Freifeld 1", "Freifeld 2", "Freifeld 3", "Freifeld 4", "Freifeld 5", "Freifeld 6"})
        Me.cmbFusstexterstellung.Location = New System.Drawing.Point(287, 16)
        Me.cmbFusstexterstellung.Name = "cmbFusstexterstellung"
        Me.cmbFusstexterstellung.Size = New System.Drawing.Size(99, 21)
        Me.cmbFusstexterstellung.TabIndex = 12
        '
        'chk_v_PrintRG
        '
        Me.chk_v_PrintRG.AutoSize = True
        Me.chk_v_PrintRG.Location = New System.Drawing.Point(22, 77)
        Me.chk_v_PrintRG.Name = "chk_v_PrintRG"
        Me.chk_v_PrintRG.Size = New System.Drawing.Size(118, 17)
        Me.chk_v_PrintRG.TabIndex = 11
        Me.chk_v_PrintRG.Text = "Rechnung drucken"
        Me.chk_v_PrintRG.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(19, 97)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(176, 13)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "Ablageverzeichnis der Rechnungen"
        '
        'btnAuftragsexportRGDir
        '
        Me.btnAuftragsexportRGDir.Location = New System.Drawing.Point(349, 110)
        Me.btnAuftragsexportRGDir.Name = "btnAuftragsexportRGDir"
        Me.btnAuftragsexportRGDir.Size = New System.Drawing.Size(34, 23)
        Me.btnAuftragsexportRGDir.TabIndex = 9
        Me.btnAuftragsexportRGDir.Text = "..."
        Me.btnAuftragsexportRGDir.UseVisualStyleBackColor = True
        '
        'txtAuftragExPDFRGDir
        '
        Me.txtAuftragExPDFRGDir.Location = New System.Drawing.Point(19, 112)
        Me.txtAuftragExPDFRGDir.Name = "txtAuftragExPDFRGDir"
        Me.txtAuftragExPDFRGDir.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAuftragExPDFRGDir.Size = New System.Drawing.Size(324, 20)
        Me.txtAuftragExPDFRGDir.TabIndex = 8
        '
        'chkVersandcreateRG
        '
        Me.chkVersandcreateRG.AutoSize = True
        Me.chkVersandcreateRG.Location = New System.Drawing.Point(22, 58)
        Me.chkVersandcreateRG.Name = "chkVersandcreateRG"
        Me.chkVersandcreateRG.Size = New System.Drawing.Size(114, 17)
        Me.chkVersandcreateRG.TabIndex = 1
        Me.chkVersandcreateRG.Text = "RG - PDF erstellen"
        Me.chkVersandcreateRG.UseVisualStyleBackColor = True
        '
        'chkVersandWeiterfRG
        '
        Me.chkVersandWeiterfRG.AutoSize = True
        Me.chkVersandWeiterfRG.Location = New System.Drawing.Point(22, 18)
        Me.chkVersandWeiterfRG.Name = "chkVersandWeiterfRG"
        Me.chkVersandWeiterfRG.Size = New System.Drawing.Size(265, 17)
        Me.chkVersandWeiterfRG.TabIndex = 0
        Me.chkVersandWeiterfRG.Text = "weiterführen zur Rechnung, Fußtextbausteine über"
        Me.chkVersandWeiterfRG.UseVisualStyleBackColor = True
        '
        'tabDHL
        '
        Me.tabDHL.Controls.Add(Me.GroupBox29)
        Me.tabDHL.Controls.Add(Me.GroupBox23)
        Me.tabDHL.Controls.Add(Me.GroupBox22)
        Me.tabDHL.Controls.Add(Me.GroupBox3)
        Me.tabDHL.Controls.Add(Me.Produkteinstellungen)
        Me.tabDHL.Location = New System.Drawing.Point(4, 22)
        Me.tabDHL.Name = "tabDHL"
        Me.tabDHL.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDHL.Size = New System.Drawing.Size(792, 397)
        Me.tabDHL.TabIndex = 0
        Me.tabDHL.Text = "DHL"
        Me.tabDHL.UseVisualStyleBackColor = True
        '
        'GroupBox29
        '
        Me.GroupBox29.Controls.Add(Me.chkDHLLeitcode)
        Me.GroupBox29.Location = New System.Drawing.Point(508, 330)
        Me.GroupBox29.Name = "GroupBox29"
        Me.GroupBox29.Size = New System.Drawing.Size(281, 64)
        Me.GroupBox29.TabIndex = 34
        Me.GroupBox29.TabStop = False
        Me.GroupBox29.Text = "Leitcodierung"
        '
        'chkDHLLeitcode
        '
        Me.chkDHLLeitcode.AutoSize = True
        Me.chkDHLLeitcode.Location = New System.Drawing.Point(22, 27)
        Me.chkDHLLeitcode.Name = "chkDHLLeitcode"
        Me.chkDHLLeitcode.Size = New System.Drawing.Size(168, 17)
        Me.chkDHLLeitcode.TabIndex = 3
        Me.chkDHLLeitcode.Text = "DHL Adressprüfung aktivieren"
        Me.chkDHLLeitcode.UseVisualStyleBackColor = True
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.cmbDHLReferenzangabe)
        Me.GroupBox23.Controls.Add(Me.Label38)
        Me.GroupBox23.Controls.Add(Me.chkPrintlabelDHL)
        Me.GroupBox23.Controls.Add(Me.cmbDHLLabelformat)
        Me.GroupBox23.Controls.Add(Me.cmbDHLPrinter)
        Me.GroupBox23.Controls.Add(Me.Label37)
        Me.GroupBox23.Location = New System.Drawing.Point(6, 138)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(493, 96)
        Me.GroupBox23.TabIndex = 33
        Me.GroupBox23.TabStop = False
        Me.GroupBox23.Text = "Druckeinstellungen"
        '
        'cmbDHLReferenzangabe
        '
        Me.cmbDHLReferenzangabe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDHLReferenzangabe.FormattingEnabled = True
        Me.cmbDHLReferenzangabe.Items.AddRange(New Object() {"keine", "Belegnummer", "Bestellnummer", "Belegnummer / Auftragsfreifeld 1", "Belegnummer / Auftragsfreifeld 2", "Belegnummer / Auftragsfreifeld 3", "Belegnummer / Auftragsfreifeld 4", "Belegnummer / Auftragsfreifeld 5", "Belegnummer / Auftragsfreifeld 6"})
        Me.cmbDHLReferenzangabe.Location = New System.Drawing.Point(121, 25)
        Me.cmbDHLReferenzangabe.Name = "cmbDHLReferenzangabe"
        Me.cmbDHLReferenzangabe.Size = New System.Drawing.Size(211, 21)
        Me.cmbDHLReferenzangabe.TabIndex = 32
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(19, 28)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(86, 13)
        Me.Label38.TabIndex = 31
        Me.Label38.Text = "Referenzangabe"
        '
        'chkPrintlabelDHL
        '
        Me.chkPrintlabelDHL.AutoSize = True
        Me.chkPrintlabelDHL.Location = New System.Drawing.Point(22, 62)
        Me.chkPrintlabelDHL.Name = "chkPrintlabelDHL"
        Me.chkPrintlabelDHL.Size = New System.Drawing.Size(94, 17)
        Me.chkPrintlabelDHL.TabIndex = 26
        Me.chkPrintlabelDHL.Text = "Label drucken"
        Me.chkPrintlabelDHL.UseVisualStyleBackColor = True
        '
        'cmbDHLLabelformat
        '
        Me.cmbDHLLabelformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDHLLabelformat.FormattingEnabled = True
        Me.cmbDHLLabelformat.Items.AddRange(New Object() {"Standard", "A4", "910-300-700", "910-300-700-oZ", "910-300-600", "910-300-610", "910-300-710", "910-300-400"})
        Me.cmbDHLLabelformat.Location = New System.Drawing.Point(380, 60)
        Me.cmbDHLLabelformat.Name = "cmbDHLLabelformat"
        Me.cmbDHLLabelformat.Size = New System.Drawing.Size(102, 21)
        Me.cmbDHLLabelformat.TabIndex = 30
        '
        'cmbDHLPrinter
        '
        Me.cmbDHLPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDHLPrinter.Enabled = False
        Me.cmbDHLPrinter.FormattingEnabled = True
        Me.cmbDHLPrinter.Location = New System.Drawing.Point(121, 60)
        Me.cmbDHLPrinter.Name = "cmbDHLPrinter"
        Me.cmbDHLPrinter.Size = New System.Drawing.Size(211, 21)
        Me.cmbDHLPrinter.TabIndex = 27
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Enabled = False
        Me.Label37.Location = New System.Drawing.Point(337, 63)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(39, 13)
        Me.Label37.TabIndex = 29
        Me.Label37.Text = "Format"
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.txtEKP)
        Me.GroupBox22.Controls.Add(Me.txtVerfahrensNr)
        Me.GroupBox22.Controls.Add(Me.Label4)
        Me.GroupBox22.Controls.Add(Me.Label5)
        Me.GroupBox22.Controls.Add(Me.txtTeilnehmerNr)
        Me.GroupBox22.Controls.Add(Me.Label3)
        Me.GroupBox22.Location = New System.Drawing.Point(6, 234)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(493, 90)
        Me.GroupBox22.TabIndex = 33
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Zugangsnummern"
        '
        'txtEKP
        '
        Me.txtEKP.Location = New System.Drawing.Point(121, 20)
        Me.txtEKP.Name = "txtEKP"
        Me.txtEKP.Size = New System.Drawing.Size(128, 20)
        Me.txtEKP.TabIndex = 11
        '
        'txtVerfahrensNr
        '
        Me.txtVerfahrensNr.Location = New System.Drawing.Point(339, 56)
        Me.txtVerfahrensNr.Name = "txtVerfahrensNr"
        Me.txtVerfahrensNr.Size = New System.Drawing.Size(60, 20)
        Me.txtVerfahrensNr.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(217, 59)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Verfahrensnummer"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(22, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(93, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "Teilnahmenummer"
        '
        'txtTeilnehmerNr
        '
        Me.txtTeilnehmerNr.Location = New System.Drawing.Point(121, 56)
        Me.txtTeilnehmerNr.Name = "txtTeilnehmerNr"
        Me.txtTeilnehmerNr.Size = New System.Drawing.Size(60, 20)
        Me.txtTeilnehmerNr.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "EKP Nummer"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.txtUser)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.txtPass)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(3, 330)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(496, 64)
        Me.GroupBox3.TabIndex = 22
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "DHL Zugangsdaten"
        '
        'txtUser
        '
        Me.txtUser.Location = New System.Drawing.Point(124, 25)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(128, 20)
        Me.txtUser.TabIndex = 18
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(276, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Passwort"
        '
        'txtPass
        '
        Me.txtPass.Location = New System.Drawing.Point(343, 25)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtPass.Size = New System.Drawing.Size(128, 20)
        Me.txtPass.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(35, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Benutzer"
        '
        'Produkteinstellungen
        '
        Me.Produkteinstellungen.BackColor = System.Drawing.Color.Transparent
        Me.Produkteinstellungen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Produkteinstellungen.Controls.Add(Me.GroupBox24)
        Me.Produkteinstellungen.Controls.Add(Me.Label10)
        Me.Produkteinstellungen.Controls.Add(Me.txt_DHL_Kennung)
        Me.Produkteinstellungen.Controls.Add(Me.LabelDHL)
        Me.Produkteinstellungen.Controls.Add(Me.clbVersandartDHL)
        Me.Produkteinstellungen.Controls.Add(Me.chkDHLProdaktiv)
        Me.Produkteinstellungen.Controls.Add(Me.cmbDHLVersandarten)
        Me.Produkteinstellungen.Dock = System.Windows.Forms.DockStyle.Top
        Me.Produkteinstellungen.Location = New System.Drawing.Point(3, 3)
        Me.Produkteinstellungen.Name = "Produkteinstellungen"
        Me.Produkteinstellungen.Size = New System.Drawing.Size(786, 327)
        Me.Produkteinstellungen.TabIndex = 23
        Me.Produkteinstellungen.TabStop = False
        Me.Produkteinstellungen.Text = "Produkteinstellungen"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.chkDHLPremium)
        Me.GroupBox24.Controls.Add(Me.NumDHLNachnahmegeb)
        Me.GroupBox24.Controls.Add(Me.Label42)
        Me.GroupBox24.Controls.Add(Me.chkDHLSperrgut)
        Me.GroupBox24.Controls.Add(Me.chkDHLNachnahmeAddFee)
        Me.GroupBox24.Controls.Add(Me.chkDHLNachnahme)
        Me.GroupBox24.Location = New System.Drawing.Point(3, 60)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(493, 73)
        Me.GroupBox24.TabIndex = 29
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Zusatzoptionen pro Versandart"
        '
        'chkDHLPremium
        '
        Me.chkDHLPremium.AutoSize = True
        Me.chkDHLPremium.Location = New System.Drawing.Point(370, 42)
        Me.chkDHLPremium.Name = "chkDHLPremium"
        Me.chkDHLPremium.Size = New System.Drawing.Size(66, 17)
        Me.chkDHLPremium.TabIndex = 5
        Me.chkDHLPremium.Text = "Premium"
        Me.chkDHLPremium.UseVisualStyleBackColor = True
        '
        'NumDHLNachnahmegeb
        '
        Me.NumDHLNachnahmegeb.DecimalPlaces = 2
        Me.NumDHLNachnahmegeb.Enabled = False
        Me.NumDHLNachnahmegeb.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.NumDHLNachnahmegeb.Location = New System.Drawing.Point(300, 18)
        Me.NumDHLNachnahmegeb.Name = "NumDHLNachnahmegeb"
        Me.NumDHLNachnahmegeb.Size = New System.Drawing.Size(46, 20)
        Me.NumDHLNachnahmegeb.TabIndex = 4
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(18, 20)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(65, 13)
        Me.Label42.TabIndex = 3
        Me.Label42.Text = "Nachnahme"
        '
        'chkDHLSperrgut
        '
        Me.chkDHLSperrgut.AutoSize = True
        Me.chkDHLSperrgut.Location = New System.Drawing.Point(121, 42)
        Me.chkDHLSperrgut.Name = "chkDHLSperrgut"
        Me.chkDHLSperrgut.Size = New System.Drawing.Size(66, 17)
        Me.chkDHLSperrgut.TabIndex = 2
        Me.chkDHLSperrgut.Text = "Sperrgut"
        Me.chkDHLSperrgut.UseVisualStyleBackColor = True
        '
        'chkDHLNachnahmeAddFee
        '
        Me.chkDHLNachnahmeAddFee.AutoSize = True
        Me.chkDHLNachnahmeAddFee.Enabled = False
        Me.chkDHLNachnahmeAddFee.Location = New System.Drawing.Point(370, 19)
        Me.chkDHLNachnahmeAddFee.Name = "chkDHLNachnahmeAddFee"
        Me.chkDHLNachnahmeAddFee.Size = New System.Drawing.Size(88, 17)
        Me.chkDHLNachnahmeAddFee.TabIndex = 1
        Me.chkDHLNachnahmeAddFee.Text = "COD add fee"
        Me.chkDHLNachnahmeAddFee.UseVisualStyleBackColor = True
        Me.chkDHLNachnahmeAddFee.Visible = False
        '
        'chkDHLNachnahme
        '
        Me.chkDHLNachnahme.AutoSize = True
        Me.chkDHLNachnahme.Location = New System.Drawing.Point(121, 19)
        Me.chkDHLNachnahme.Name = "chkDHLNachnahme"
        Me.chkDHLNachnahme.Size = New System.Drawing.Size(178, 17)
        Me.chkDHLNachnahme.TabIndex = 0
        Me.chkDHLNachnahme.Text = "aktivieren + Nachnahmegebühr:"
        Me.chkDHLNachnahme.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(21, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(69, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "DHL Produkt"
        '
        'txt_DHL_Kennung
        '
        Me.txt_DHL_Kennung.Enabled = False
        Me.txt_DHL_Kennung.Location = New System.Drawing.Point(627, 33)
        Me.txt_DHL_Kennung.Name = "txt_DHL_Kennung"
        Me.txt_DHL_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_DHL_Kennung.TabIndex = 25
        '
        'LabelDHL
        '
        Me.LabelDHL.AutoSize = True
        Me.LabelDHL.Enabled = False
        Me.LabelDHL.Location = New System.Drawing.Point(502, 36)
        Me.LabelDHL.Name = "LabelDHL"
        Me.LabelDHL.Size = New System.Drawing.Size(119, 13)
        Me.LabelDHL.TabIndex = 24
        Me.LabelDHL.Text = "Auftragsfreifeldkennung"
        '
        'clbVersandartDHL
        '
        Me.clbVersandartDHL.FormattingEnabled = True
        Me.clbVersandartDHL.Location = New System.Drawing.Point(505, 70)
        Me.clbVersandartDHL.Name = "clbVersandartDHL"
        Me.clbVersandartDHL.Size = New System.Drawing.Size(275, 244)
        Me.clbVersandartDHL.TabIndex = 20
        '
        'chkDHLProdaktiv
        '
        Me.chkDHLProdaktiv.AutoSize = True
        Me.chkDHLProdaktiv.Location = New System.Drawing.Point(373, 35)
        Me.chkDHLProdaktiv.Name = "chkDHLProdaktiv"
        Me.chkDHLProdaktiv.Size = New System.Drawing.Size(112, 17)
        Me.chkDHLProdaktiv.TabIndex = 21
        Me.chkDHLProdaktiv.Text = "Produkt aktivieren"
        Me.chkDHLProdaktiv.UseVisualStyleBackColor = True
        '
        'cmbDHLVersandarten
        '
        Me.cmbDHLVersandarten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDHLVersandarten.FormattingEnabled = True
        Me.cmbDHLVersandarten.Location = New System.Drawing.Point(124, 33)
        Me.cmbDHLVersandarten.Name = "cmbDHLVersandarten"
        Me.cmbDHLVersandarten.Size = New System.Drawing.Size(211, 21)
        Me.cmbDHLVersandarten.TabIndex = 0
        '
        'tabDPD
        '
        Me.tabDPD.Controls.Add(Me.GroupBox10)
        Me.tabDPD.Controls.Add(Me.GroupBox9)
        Me.tabDPD.Location = New System.Drawing.Point(4, 22)
        Me.tabDPD.Name = "tabDPD"
        Me.tabDPD.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDPD.Size = New System.Drawing.Size(792, 397)
        Me.tabDPD.TabIndex = 4
        Me.tabDPD.Text = "DPD"
        Me.tabDPD.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.txtDPDUser)
        Me.GroupBox10.Controls.Add(Me.Label22)
        Me.GroupBox10.Controls.Add(Me.txtDPDPass)
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox10.Location = New System.Drawing.Point(3, 322)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(786, 72)
        Me.GroupBox10.TabIndex = 25
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "DPD Zugangsdaten"
        '
        'txtDPDUser
        '
        Me.txtDPDUser.Location = New System.Drawing.Point(138, 28)
        Me.txtDPDUser.Name = "txtDPDUser"
        Me.txtDPDUser.Size = New System.Drawing.Size(128, 20)
        Me.txtDPDUser.TabIndex = 18
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(412, 31)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(86, 13)
        Me.Label22.TabIndex = 17
        Me.Label22.Text = "Passwort/Token"
        '
        'txtDPDPass
        '
        Me.txtDPDPass.Location = New System.Drawing.Point(505, 28)
        Me.txtDPDPass.Name = "txtDPDPass"
        Me.txtDPDPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtDPDPass.Size = New System.Drawing.Size(128, 20)
        Me.txtDPDPass.TabIndex = 19
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(35, 31)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(65, 13)
        Me.Label23.TabIndex = 16
        Me.Label23.Text = "Benutzer/ID"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.ChkDPDFood)
        Me.GroupBox9.Controls.Add(Me.cmbDPDReferenzangabe)
        Me.GroupBox9.Controls.Add(Me.Label47)
        Me.GroupBox9.Controls.Add(Me.chkVersandDPDMitTelefonnummer)
        Me.GroupBox9.Controls.Add(Me.chkVersandDPDSingleTransfer)
        Me.GroupBox9.Controls.Add(Me.cmbDPDLabelformat)
        Me.GroupBox9.Controls.Add(Me.Label9)
        Me.GroupBox9.Controls.Add(Me.txtDPDAPIToken)
        Me.GroupBox9.Controls.Add(Me.lblDPDAPIToken)
        Me.GroupBox9.Controls.Add(Me.Service)
        Me.GroupBox9.Controls.Add(Me.cmb_DPD_Service)
        Me.GroupBox9.Controls.Add(Me.txtDPDAPIName)
        Me.GroupBox9.Controls.Add(Me.Label8)
        Me.GroupBox9.Controls.Add(Me.Label17)
        Me.GroupBox9.Controls.Add(Me.cmbDPDPrinter)
        Me.GroupBox9.Controls.Add(Me.chkPrintlabelDPD)
        Me.GroupBox9.Controls.Add(Me.txt_DPD_Kennung)
        Me.GroupBox9.Controls.Add(Me.LabelDPD)
        Me.GroupBox9.Controls.Add(Me.clbVersandartDPD)
        Me.GroupBox9.Controls.Add(Me.chkDPDProdaktiv)
        Me.GroupBox9.Controls.Add(Me.cmbDPDVersandarten)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(786, 319)
        Me.GroupBox9.TabIndex = 24
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Produkteinstellungen"
        '
        'ChkDPDFood
        '
        Me.ChkDPDFood.AutoSize = True
        Me.ChkDPDFood.Location = New System.Drawing.Point(156, 87)
        Me.ChkDPDFood.Name = "ChkDPDFood"
        Me.ChkDPDFood.Size = New System.Drawing.Size(50, 17)
        Me.ChkDPDFood.TabIndex = 41
        Me.ChkDPDFood.Text = "Food"
        Me.ChkDPDFood.UseVisualStyleBackColor = True
        '
        'cmbDPDReferenzangabe
        '
        Me.cmbDPDReferenzangabe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDPDReferenzangabe.FormattingEnabled = True
        Me.cmbDPDReferenzangabe.Items.AddRange(New Object() {"Kundennummer / Bestellnummer", "Belegnummer", "Bestellnummer", "Belegnummer / Auftragsfreifeld 1", "Belegnummer / Auftragsfreifeld 2", "Belegnummer / Auftragsfreifeld 3", "Belegnummer / Auftragsfreifeld 4", "Belegnummer / Auftragsfreifeld 5", "Belegnummer / Auftragsfreifeld 6"})
        Me.cmbDPDReferenzangabe.Location = New System.Drawing.Point(156, 249)
        Me.cmbDPDReferenzangabe.Name = "cmbDPDReferenzangabe"
        Me.cmbDPDReferenzangabe.Size = New System.Drawing.Size(228, 21)
        Me.cmbDPDReferenzangabe.TabIndex = 40
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(36, 252)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(116, 13)
        Me.Label47.TabIndex = 39
        Me.Label47.Text = "Cloud Referenzangabe"
        '
        'chkVersandDPDMitTelefonnummer
        '
        Me.chkVersandDPDMitTelefonnummer.AutoSize = True
        Me.chkVersandDPDMitTelefonnummer.Location = New System.Drawing.Point(38, 282)
        Me.chkVersandDPDMitTelefonnummer.Name = "chkVersandDPDMitTelefonnummer"
        Me.chkVersandDPDMitTelefonnummer.Size = New System.Drawing.Size(195, 17)
        Me.chkVersandDPDMitTelefonnummer.TabIndex = 38
        Me.chkVersandDPDMitTelefonnummer.Text = "erste Telefonnummer mit übertragen"
        Me.chkVersandDPDMitTelefonnummer.UseVisualStyleBackColor = True
        '
        'chkVersandDPDSingleTransfer
        '
        Me.chkVersandDPDSingleTransfer.AutoSize = True
        Me.chkVersandDPDSingleTransfer.Location = New System.Drawing.Point(239, 282)
        Me.chkVersandDPDSingleTransfer.Name = "chkVersandDPDSingleTransfer"
        Me.chkVersandDPDSingleTransfer.Size = New System.Drawing.Size(175, 17)
        Me.chkVersandDPDSingleTransfer.TabIndex = 37
        Me.chkVersandDPDSingleTransfer.Text = "Adressdaten einzeln übertragen"
        Me.chkVersandDPDSingleTransfer.UseVisualStyleBackColor = True
        '
        'cmbDPDLabelformat
        '
        Me.cmbDPDLabelformat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDPDLabelformat.FormattingEnabled = True
        Me.cmbDPDLabelformat.Items.AddRange(New Object() {"A4", "A6"})
        Me.cmbDPDLabelformat.Location = New System.Drawing.Point(156, 217)
        Me.cmbDPDLabelformat.Name = "cmbDPDLabelformat"
        Me.cmbDPDLabelformat.Size = New System.Drawing.Size(53, 21)
        Me.cmbDPDLabelformat.TabIndex = 36
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(35, 220)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(62, 13)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Labelformat"
        '
        'txtDPDAPIToken
        '
        Me.txtDPDAPIToken.Location = New System.Drawing.Point(307, 121)
        Me.txtDPDAPIToken.Name = "txtDPDAPIToken"
        Me.txtDPDAPIToken.Size = New System.Drawing.Size(77, 20)
        Me.txtDPDAPIToken.TabIndex = 34
        Me.txtDPDAPIToken.Visible = False
        '
        'lblDPDAPIToken
        '
        Me.lblDPDAPIToken.AutoSize = True
        Me.lblDPDAPIToken.Location = New System.Drawing.Point(263, 124)
        Me.lblDPDAPIToken.Name = "lblDPDAPIToken"
        Me.lblDPDAPIToken.Size = New System.Drawing.Size(38, 13)
        Me.lblDPDAPIToken.TabIndex = 33
        Me.lblDPDAPIToken.Text = "Token"
        Me.lblDPDAPIToken.Visible = False
        '
        'Service
        '
        Me.Service.AutoSize = True
        Me.Service.Location = New System.Drawing.Point(35, 155)
        Me.Service.Name = "Service"
        Me.Service.Size = New System.Drawing.Size(43, 13)
        Me.Service.TabIndex = 32
        Me.Service.Text = "Service"
        '
        'cmb_DPD_Service
        '
        Me.cmb_DPD_Service.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_DPD_Service.FormattingEnabled = True
        Me.cmb_DPD_Service.Items.AddRange(New Object() {"DPD Cloud Webservice", "DPD Webservices"})
        Me.cmb_DPD_Service.Location = New System.Drawing.Point(156, 152)
        Me.cmb_DPD_Service.Name = "cmb_DPD_Service"
        Me.cmb_DPD_Service.Size = New System.Drawing.Size(228, 21)
        Me.cmb_DPD_Service.TabIndex = 31
        '
        'txtDPDAPIName
        '
        Me.txtDPDAPIName.Location = New System.Drawing.Point(156, 121)
        Me.txtDPDAPIName.Name = "txtDPDAPIName"
        Me.txtDPDAPIName.Size = New System.Drawing.Size(101, 20)
        Me.txtDPDAPIName.TabIndex = 30
        Me.txtDPDAPIName.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(35, 124)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 13)
        Me.Label8.TabIndex = 29
        Me.Label8.Text = "Name API Partners"
        Me.Label8.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(35, 36)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(70, 13)
        Me.Label17.TabIndex = 28
        Me.Label17.Text = "DPD Produkt"
        '
        'cmbDPDPrinter
        '
        Me.cmbDPDPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDPDPrinter.Enabled = False
        Me.cmbDPDPrinter.FormattingEnabled = True
        Me.cmbDPDPrinter.Location = New System.Drawing.Point(156, 184)
        Me.cmbDPDPrinter.Name = "cmbDPDPrinter"
        Me.cmbDPDPrinter.Size = New System.Drawing.Size(228, 21)
        Me.cmbDPDPrinter.TabIndex = 27
        '
        'chkPrintlabelDPD
        '
        Me.chkPrintlabelDPD.AutoSize = True
        Me.chkPrintlabelDPD.Location = New System.Drawing.Point(38, 186)
        Me.chkPrintlabelDPD.Name = "chkPrintlabelDPD"
        Me.chkPrintlabelDPD.Size = New System.Drawing.Size(94, 17)
        Me.chkPrintlabelDPD.TabIndex = 26
        Me.chkPrintlabelDPD.Text = "Label drucken"
        Me.chkPrintlabelDPD.UseVisualStyleBackColor = True
        '
        'txt_DPD_Kennung
        '
        Me.txt_DPD_Kennung.Enabled = False
        Me.txt_DPD_Kennung.Location = New System.Drawing.Point(560, 33)
        Me.txt_DPD_Kennung.Name = "txt_DPD_Kennung"
        Me.txt_DPD_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_DPD_Kennung.TabIndex = 25
        '
        'LabelDPD
        '
        Me.LabelDPD.AutoSize = True
        Me.LabelDPD.Enabled = False
        Me.LabelDPD.Location = New System.Drawing.Point(435, 36)
        Me.LabelDPD.Name = "LabelDPD"
        Me.LabelDPD.Size = New System.Drawing.Size(119, 13)
        Me.LabelDPD.TabIndex = 24
        Me.LabelDPD.Text = "Auftragsfreifeldkennung"
        '
        'clbVersandartDPD
        '
        Me.clbVersandartDPD.FormattingEnabled = True
        Me.clbVersandartDPD.Location = New System.Drawing.Point(438, 70)
        Me.clbVersandartDPD.Name = "clbVersandartDPD"
        Me.clbVersandartDPD.Size = New System.Drawing.Size(342, 229)
        Me.clbVersandartDPD.TabIndex = 20
        '
        'chkDPDProdaktiv
        '
        Me.chkDPDProdaktiv.AutoSize = True
        Me.chkDPDProdaktiv.Location = New System.Drawing.Point(156, 64)
        Me.chkDPDProdaktiv.Name = "chkDPDProdaktiv"
        Me.chkDPDProdaktiv.Size = New System.Drawing.Size(112, 17)
        Me.chkDPDProdaktiv.TabIndex = 21
        Me.chkDPDProdaktiv.Text = "Produkt aktivieren"
        Me.chkDPDProdaktiv.UseVisualStyleBackColor = True
        '
        'cmbDPDVersandarten
        '
        Me.cmbDPDVersandarten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDPDVersandarten.FormattingEnabled = True
        Me.cmbDPDVersandarten.Location = New System.Drawing.Point(156, 33)
        Me.cmbDPDVersandarten.Name = "cmbDPDVersandarten"
        Me.cmbDPDVersandarten.Size = New System.Drawing.Size(228, 21)
        Me.cmbDPDVersandarten.TabIndex = 0
        '
        'tabDPDPrint
        '
        Me.tabDPDPrint.Controls.Add(Me.GroupBox5)
        Me.tabDPDPrint.Controls.Add(Me.GroupBox2)
        Me.tabDPDPrint.Location = New System.Drawing.Point(4, 22)
        Me.tabDPDPrint.Name = "tabDPDPrint"
        Me.tabDPDPrint.Padding = New System.Windows.Forms.Padding(3)
        Me.tabDPDPrint.Size = New System.Drawing.Size(792, 397)
        Me.tabDPDPrint.TabIndex = 1
        Me.tabDPDPrint.Text = "DPD Print"
        Me.tabDPDPrint.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.txt_DPDPrint_Kennung)
        Me.GroupBox5.Controls.Add(Me.clbVersandartDPDDelisprint)
        Me.GroupBox5.Controls.Add(Me.LabelDPDPrint)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 126)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(786, 268)
        Me.GroupBox5.TabIndex = 25
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Lexwareversandart"
        '
        'txt_DPDPrint_Kennung
        '
        Me.txt_DPDPrint_Kennung.Enabled = False
        Me.txt_DPDPrint_Kennung.Location = New System.Drawing.Point(171, 40)
        Me.txt_DPDPrint_Kennung.Name = "txt_DPDPrint_Kennung"
        Me.txt_DPDPrint_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_DPDPrint_Kennung.TabIndex = 27
        '
        'clbVersandartDPDDelisprint
        '
        Me.clbVersandartDPDDelisprint.Dock = System.Windows.Forms.DockStyle.Right
        Me.clbVersandartDPDDelisprint.FormattingEnabled = True
        Me.clbVersandartDPDDelisprint.Location = New System.Drawing.Point(304, 16)
        Me.clbVersandartDPDDelisprint.Name = "clbVersandartDPDDelisprint"
        Me.clbVersandartDPDDelisprint.Size = New System.Drawing.Size(479, 249)
        Me.clbVersandartDPDDelisprint.TabIndex = 20
        '
        'LabelDPDPrint
        '
        Me.LabelDPDPrint.AutoSize = True
        Me.LabelDPDPrint.Enabled = False
        Me.LabelDPDPrint.Location = New System.Drawing.Point(19, 43)
        Me.LabelDPDPrint.Name = "LabelDPDPrint"
        Me.LabelDPDPrint.Size = New System.Drawing.Size(119, 13)
        Me.LabelDPDPrint.TabIndex = 26
        Me.LabelDPDPrint.Text = "Auftragsfreifeldkennung"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.btnDPDDelisprintImportdir)
        Me.GroupBox2.Controls.Add(Me.txtDPDDelisprintImportdir)
        Me.GroupBox2.Controls.Add(Me.btnDPDDelisprintExportdir)
        Me.GroupBox2.Controls.Add(Me.txtDPDDelisprintExportdir)
        Me.GroupBox2.Controls.Add(Me.chkDPDDelisprintProdaktiv)
        Me.GroupBox2.Controls.Add(Me.cmbDPDPrintVersandarten)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(786, 123)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Produkteinstellung"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(301, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(148, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Delisprint Ausgabeverzeichnis"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(301, 35)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(135, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Delisprint Importverzeichnis"
        '
        'btnDPDDelisprintImportdir
        '
        Me.btnDPDDelisprintImportdir.Location = New System.Drawing.Point(723, 67)
        Me.btnDPDDelisprintImportdir.Name = "btnDPDDelisprintImportdir"
        Me.btnDPDDelisprintImportdir.Size = New System.Drawing.Size(31, 23)
        Me.btnDPDDelisprintImportdir.TabIndex = 26
        Me.btnDPDDelisprintImportdir.Text = "..."
        Me.btnDPDDelisprintImportdir.UseVisualStyleBackColor = True
        '
        'txtDPDDelisprintImportdir
        '
        Me.txtDPDDelisprintImportdir.Location = New System.Drawing.Point(463, 69)
        Me.txtDPDDelisprintImportdir.Name = "txtDPDDelisprintImportdir"
        Me.txtDPDDelisprintImportdir.Size = New System.Drawing.Size(254, 20)
        Me.txtDPDDelisprintImportdir.TabIndex = 25
        '
        'btnDPDDelisprintExportdir
        '
        Me.btnDPDDelisprintExportdir.Location = New System.Drawing.Point(723, 30)
        Me.btnDPDDelisprintExportdir.Name = "btnDPDDelisprintExportdir"
        Me.btnDPDDelisprintExportdir.Size = New System.Drawing.Size(31, 23)
        Me.btnDPDDelisprintExportdir.TabIndex = 24
        Me.btnDPDDelisprintExportdir.Text = "..."
        Me.btnDPDDelisprintExportdir.UseVisualStyleBackColor = True
        '
        'txtDPDDelisprintExportdir
        '
        Me.txtDPDDelisprintExportdir.Location = New System.Drawing.Point(463, 32)
        Me.txtDPDDelisprintExportdir.Name = "txtDPDDelisprintExportdir"
        Me.txtDPDDelisprintExportdir.Size = New System.Drawing.Size(254, 20)
        Me.txtDPDDelisprintExportdir.TabIndex = 23
        '
        'chkDPDDelisprintProdaktiv
        '
        Me.chkDPDDelisprintProdaktiv.AutoSize = True
        Me.chkDPDDelisprintProdaktiv.Location = New System.Drawing.Point(22, 71)
        Me.chkDPDDelisprintProdaktiv.Name = "chkDPDDelisprintProdaktiv"
        Me.chkDPDDelisprintProdaktiv.Size = New System.Drawing.Size(112, 17)
        Me.chkDPDDelisprintProdaktiv.TabIndex = 22
        Me.chkDPDDelisprintProdaktiv.Text = "Produkt aktivieren"
        Me.chkDPDDelisprintProdaktiv.UseVisualStyleBackColor = True
        '
        'cmbDPDPrintVersandarten
        '
        Me.cmbDPDPrintVersandarten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDPDPrintVersandarten.FormattingEnabled = True
        Me.cmbDPDPrintVersandarten.Location = New System.Drawing.Point(22, 31)
        Me.cmbDPDPrintVersandarten.Name = "cmbDPDPrintVersandarten"
        Me.cmbDPDPrintVersandarten.Size = New System.Drawing.Size(185, 21)
        Me.cmbDPDPrintVersandarten.TabIndex = 0
        '
        'tabGLS
        '
        Me.tabGLS.Controls.Add(Me.GroupBox14)
        Me.tabGLS.Controls.Add(Me.GroupBox13)
        Me.tabGLS.Location = New System.Drawing.Point(4, 22)
        Me.tabGLS.Name = "tabGLS"
        Me.tabGLS.Padding = New System.Windows.Forms.Padding(3)
        Me.tabGLS.Size = New System.Drawing.Size(792, 397)
        Me.tabGLS.TabIndex = 3
        Me.tabGLS.Text = "GLS"
        Me.tabGLS.UseVisualStyleBackColor = True
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.txtGLSPass)
        Me.GroupBox14.Controls.Add(Me.Label12)
        Me.GroupBox14.Controls.Add(Me.txtGLSUser)
        Me.GroupBox14.Controls.Add(Me.Label11)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox14.Location = New System.Drawing.Point(3, 322)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(786, 72)
        Me.GroupBox14.TabIndex = 40
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "GLS Zugangsdaten"
        '
        'txtGLSPass
        '
        Me.txtGLSPass.Location = New System.Drawing.Point(505, 28)
        Me.txtGLSPass.Name = "txtGLSPass"
        Me.txtGLSPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtGLSPass.Size = New System.Drawing.Size(128, 20)
        Me.txtGLSPass.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(412, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Passwort"
        '
        'txtGLSUser
        '
        Me.txtGLSUser.Location = New System.Drawing.Point(140, 28)
        Me.txtGLSUser.Name = "txtGLSUser"
        Me.txtGLSUser.Size = New System.Drawing.Size(128, 20)
        Me.txtGLSUser.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(35, 31)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Benutzer"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.chkGLSEinzelPaketeGewicht)
        Me.GroupBox13.Controls.Add(Me.chkShipItApi)
        Me.GroupBox13.Controls.Add(Me.Label46)
        Me.GroupBox13.Controls.Add(Me.Cmb_GLS_Incoterm)
        Me.GroupBox13.Controls.Add(Me.Label40)
        Me.GroupBox13.Controls.Add(Me.txtGLSShipperID)
        Me.GroupBox13.Controls.Add(Me.Label15)
        Me.GroupBox13.Controls.Add(Me.clbVersandartGLS)
        Me.GroupBox13.Controls.Add(Me.txt_GLS_Kennung)
        Me.GroupBox13.Controls.Add(Me.LabelGLS)
        Me.GroupBox13.Controls.Add(Me.cmbGLSPrinter)
        Me.GroupBox13.Controls.Add(Me.chkGLSProdaktiv)
        Me.GroupBox13.Controls.Add(Me.chkPrintlabelGLS)
        Me.GroupBox13.Controls.Add(Me.cmbGLSVersandarten)
        Me.GroupBox13.Controls.Add(Me.Label14)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(786, 319)
        Me.GroupBox13.TabIndex = 39
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "Produkteinstellungen"
        '
        'chkGLSEinzelPaketeGewicht
        '
        Me.chkGLSEinzelPaketeGewicht.AutoSize = True
        Me.chkGLSEinzelPaketeGewicht.Location = New System.Drawing.Point(38, 150)
        Me.chkGLSEinzelPaketeGewicht.Name = "chkGLSEinzelPaketeGewicht"
        Me.chkGLSEinzelPaketeGewicht.Size = New System.Drawing.Size(232, 17)
        Me.chkGLSEinzelPaketeGewicht.TabIndex = 43
        Me.chkGLSEinzelPaketeGewicht.Text = "flexibler Paketversand (Einzelpaketversand)"
        Me.chkGLSEinzelPaketeGewicht.UseVisualStyleBackColor = True
        '
        'chkShipItApi
        '
        Me.chkShipItApi.AutoSize = True
        Me.chkShipItApi.Location = New System.Drawing.Point(38, 186)
        Me.chkShipItApi.Name = "chkShipItApi"
        Me.chkShipItApi.Size = New System.Drawing.Size(126, 17)
        Me.chkShipItApi.TabIndex = 42
        Me.chkShipItApi.Text = "ShipIt - API benutzen"
        Me.chkShipItApi.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(175, 292)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(149, 13)
        Me.Label46.TabIndex = 41
        Me.Label46.Text = "'CustomerID' + ' ' + 'ContactID'"
        '
        'Cmb_GLS_Incoterm
        '
        Me.Cmb_GLS_Incoterm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb_GLS_Incoterm.FormattingEnabled = True
        Me.Cmb_GLS_Incoterm.Location = New System.Drawing.Point(140, 105)
        Me.Cmb_GLS_Incoterm.Name = "Cmb_GLS_Incoterm"
        Me.Cmb_GLS_Incoterm.Size = New System.Drawing.Size(226, 21)
        Me.Cmb_GLS_Incoterm.TabIndex = 40
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(35, 108)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(99, 13)
        Me.Label40.TabIndex = 39
        Me.Label40.Text = "Versandartoptionen"
        '
        'txtGLSShipperID
        '
        Me.txtGLSShipperID.Location = New System.Drawing.Point(140, 269)
        Me.txtGLSShipperID.Name = "txtGLSShipperID"
        Me.txtGLSShipperID.Size = New System.Drawing.Size(226, 20)
        Me.txtGLSShipperID.TabIndex = 35
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(35, 272)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(107, 13)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "ShipperID/ContactID"
        '
        'clbVersandartGLS
        '
        Me.clbVersandartGLS.FormattingEnabled = True
        Me.clbVersandartGLS.Location = New System.Drawing.Point(438, 70)
        Me.clbVersandartGLS.Name = "clbVersandartGLS"
        Me.clbVersandartGLS.Size = New System.Drawing.Size(342, 229)
        Me.clbVersandartGLS.TabIndex = 31
        '
        'txt_GLS_Kennung
        '
        Me.txt_GLS_Kennung.Enabled = False
        Me.txt_GLS_Kennung.Location = New System.Drawing.Point(560, 33)
        Me.txt_GLS_Kennung.Name = "txt_GLS_Kennung"
        Me.txt_GLS_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_GLS_Kennung.TabIndex = 38
        '
        'LabelGLS
        '
        Me.LabelGLS.AutoSize = True
        Me.LabelGLS.Enabled = False
        Me.LabelGLS.Location = New System.Drawing.Point(435, 36)
        Me.LabelGLS.Name = "LabelGLS"
        Me.LabelGLS.Size = New System.Drawing.Size(119, 13)
        Me.LabelGLS.TabIndex = 37
        Me.LabelGLS.Text = "Auftragsfreifeldkennung"
        '
        'cmbGLSPrinter
        '
        Me.cmbGLSPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGLSPrinter.Enabled = False
        Me.cmbGLSPrinter.FormattingEnabled = True
        Me.cmbGLSPrinter.Location = New System.Drawing.Point(140, 220)
        Me.cmbGLSPrinter.Name = "cmbGLSPrinter"
        Me.cmbGLSPrinter.Size = New System.Drawing.Size(226, 21)
        Me.cmbGLSPrinter.TabIndex = 34
        '
        'chkGLSProdaktiv
        '
        Me.chkGLSProdaktiv.AutoSize = True
        Me.chkGLSProdaktiv.Location = New System.Drawing.Point(38, 70)
        Me.chkGLSProdaktiv.Name = "chkGLSProdaktiv"
        Me.chkGLSProdaktiv.Size = New System.Drawing.Size(112, 17)
        Me.chkGLSProdaktiv.TabIndex = 32
        Me.chkGLSProdaktiv.Text = "Produkt aktivieren"
        Me.chkGLSProdaktiv.UseVisualStyleBackColor = True
        '
        'chkPrintlabelGLS
        '
        Me.chkPrintlabelGLS.AutoSize = True
        Me.chkPrintlabelGLS.Location = New System.Drawing.Point(38, 222)
        Me.chkPrintlabelGLS.Name = "chkPrintlabelGLS"
        Me.chkPrintlabelGLS.Size = New System.Drawing.Size(94, 17)
        Me.chkPrintlabelGLS.TabIndex = 33
        Me.chkPrintlabelGLS.Text = "Label drucken"
        Me.chkPrintlabelGLS.UseVisualStyleBackColor = True
        '
        'cmbGLSVersandarten
        '
        Me.cmbGLSVersandarten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGLSVersandarten.FormattingEnabled = True
        Me.cmbGLSVersandarten.Location = New System.Drawing.Point(140, 33)
        Me.cmbGLSVersandarten.Name = "cmbGLSVersandarten"
        Me.cmbGLSVersandarten.Size = New System.Drawing.Size(226, 21)
        Me.cmbGLSVersandarten.TabIndex = 29
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(35, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 13)
        Me.Label14.TabIndex = 30
        Me.Label14.Text = "GLS Produkt"
        '
        'tabUPS
        '
        Me.tabUPS.Controls.Add(Me.GroupBox11)
        Me.tabUPS.Controls.Add(Me.GroupBox12)
        Me.tabUPS.Location = New System.Drawing.Point(4, 22)
        Me.tabUPS.Name = "tabUPS"
        Me.tabUPS.Padding = New System.Windows.Forms.Padding(3)
        Me.tabUPS.Size = New System.Drawing.Size(792, 397)
        Me.tabUPS.TabIndex = 5
        Me.tabUPS.Text = "UPS"
        Me.tabUPS.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.txtUPSAbsenderTelNr)
        Me.GroupBox11.Controls.Add(Me.Label36)
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.ComboBox4)
        Me.GroupBox11.Controls.Add(Me.CheckBox4)
        Me.GroupBox11.Controls.Add(Me.Label25)
        Me.GroupBox11.Controls.Add(Me.cmbUPSPrinter)
        Me.GroupBox11.Controls.Add(Me.chkPrintlabelUPS)
        Me.GroupBox11.Controls.Add(Me.txt_UPS_Kennung)
        Me.GroupBox11.Controls.Add(Me.LabelUPS)
        Me.GroupBox11.Controls.Add(Me.clbVersandartUPS)
        Me.GroupBox11.Controls.Add(Me.chkUPSProdaktiv)
        Me.GroupBox11.Controls.Add(Me.cmbUPSVersandarten)
        Me.GroupBox11.Controls.Add(Me.Label27)
        Me.GroupBox11.Controls.Add(Me.TextBox8)
        Me.GroupBox11.Controls.Add(Me.txtUPSShippernumber)
        Me.GroupBox11.Controls.Add(Me.Label28)
        Me.GroupBox11.Controls.Add(Me.Label29)
        Me.GroupBox11.Controls.Add(Me.txtAccesslicNumber)
        Me.GroupBox11.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(786, 316)
        Me.GroupBox11.TabIndex = 25
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Produkteinstellungen"
        '
        'txtUPSAbsenderTelNr
        '
        Me.txtUPSAbsenderTelNr.Enabled = False
        Me.txtUPSAbsenderTelNr.Location = New System.Drawing.Point(294, 99)
        Me.txtUPSAbsenderTelNr.Name = "txtUPSAbsenderTelNr"
        Me.txtUPSAbsenderTelNr.Size = New System.Drawing.Size(105, 20)
        Me.txtUPSAbsenderTelNr.TabIndex = 33
        Me.txtUPSAbsenderTelNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(36, 93)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(256, 26)
        Me.Label36.TabIndex = 32
        Me.Label36.Text = "verwendete Tel.Nr. aus der Absenderadresse der" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Grundeinstellungen für Kunden ohne Telefonnummer"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(35, 277)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(166, 13)
        Me.Label24.TabIndex = 29
        Me.Label24.Text = "Labeldatum erhöhen (Arbeitstage)"
        Me.Label24.Visible = False
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9"})
        Me.ComboBox4.Location = New System.Drawing.Point(211, 274)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(54, 21)
        Me.ComboBox4.TabIndex = 30
        Me.ComboBox4.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(279, 277)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(130, 17)
        Me.CheckBox4.TabIndex = 31
        Me.CheckBox4.Text = "Samstag ist Arbeitstag"
        Me.CheckBox4.UseVisualStyleBackColor = True
        Me.CheckBox4.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(35, 36)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(69, 13)
        Me.Label25.TabIndex = 28
        Me.Label25.Text = "UPS Produkt"
        '
        'cmbUPSPrinter
        '
        Me.cmbUPSPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUPSPrinter.Enabled = False
        Me.cmbUPSPrinter.FormattingEnabled = True
        Me.cmbUPSPrinter.Location = New System.Drawing.Point(171, 237)
        Me.cmbUPSPrinter.Name = "cmbUPSPrinter"
        Me.cmbUPSPrinter.Size = New System.Drawing.Size(228, 21)
        Me.cmbUPSPrinter.TabIndex = 27
        '
        'chkPrintlabelUPS
        '
        Me.chkPrintlabelUPS.AutoSize = True
        Me.chkPrintlabelUPS.Location = New System.Drawing.Point(38, 239)
        Me.chkPrintlabelUPS.Name = "chkPrintlabelUPS"
        Me.chkPrintlabelUPS.Size = New System.Drawing.Size(94, 17)
        Me.chkPrintlabelUPS.TabIndex = 26
        Me.chkPrintlabelUPS.Text = "Label drucken"
        Me.chkPrintlabelUPS.UseVisualStyleBackColor = True
        '
        'txt_UPS_Kennung
        '
        Me.txt_UPS_Kennung.Enabled = False
        Me.txt_UPS_Kennung.Location = New System.Drawing.Point(560, 33)
        Me.txt_UPS_Kennung.Name = "txt_UPS_Kennung"
        Me.txt_UPS_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_UPS_Kennung.TabIndex = 25
        '
        'LabelUPS
        '
        Me.LabelUPS.AutoSize = True
        Me.LabelUPS.Enabled = False
        Me.LabelUPS.Location = New System.Drawing.Point(435, 36)
        Me.LabelUPS.Name = "LabelUPS"
        Me.LabelUPS.Size = New System.Drawing.Size(119, 13)
        Me.LabelUPS.TabIndex = 24
        Me.LabelUPS.Text = "Auftragsfreifeldkennung"
        '
        'clbVersandartUPS
        '
        Me.clbVersandartUPS.FormattingEnabled = True
        Me.clbVersandartUPS.Location = New System.Drawing.Point(438, 70)
        Me.clbVersandartUPS.Name = "clbVersandartUPS"
        Me.clbVersandartUPS.Size = New System.Drawing.Size(342, 229)
        Me.clbVersandartUPS.TabIndex = 20
        '
        'chkUPSProdaktiv
        '
        Me.chkUPSProdaktiv.AutoSize = True
        Me.chkUPSProdaktiv.Location = New System.Drawing.Point(38, 70)
        Me.chkUPSProdaktiv.Name = "chkUPSProdaktiv"
        Me.chkUPSProdaktiv.Size = New System.Drawing.Size(112, 17)
        Me.chkUPSProdaktiv.TabIndex = 21
        Me.chkUPSProdaktiv.Text = "Produkt aktivieren"
        Me.chkUPSProdaktiv.UseVisualStyleBackColor = True
        '
        'cmbUPSVersandarten
        '
        Me.cmbUPSVersandarten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUPSVersandarten.FormattingEnabled = True
        Me.cmbUPSVersandarten.Location = New System.Drawing.Point(171, 33)
        Me.cmbUPSVersandarten.Name = "cmbUPSVersandarten"
        Me.cmbUPSVersandarten.Size = New System.Drawing.Size(228, 21)
        Me.cmbUPSVersandarten.TabIndex = 0
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(35, 135)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(47, 13)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "Client ID"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(239, 201)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(60, 20)
        Me.TextBox8.TabIndex = 15
        Me.TextBox8.Visible = False
        '
        'txtUPSShippernumber
        '
        Me.txtUPSShippernumber.Location = New System.Drawing.Point(171, 132)
        Me.txtUPSShippernumber.Name = "txtUPSShippernumber"
        Me.txtUPSShippernumber.Size = New System.Drawing.Size(228, 20)
        Me.txtUPSShippernumber.TabIndex = 11
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(35, 204)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(93, 13)
        Me.Label28.TabIndex = 14
        Me.Label28.Text = "Teilnahmenummer"
        Me.Label28.Visible = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(35, 169)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(67, 13)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "Client Secret"
        '
        'txtAccesslicNumber
        '
        Me.txtAccesslicNumber.Location = New System.Drawing.Point(171, 166)
        Me.txtAccesslicNumber.Name = "txtAccesslicNumber"
        Me.txtAccesslicNumber.Size = New System.Drawing.Size(228, 20)
        Me.txtAccesslicNumber.TabIndex = 13
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.txtUPSUSer)
        Me.GroupBox12.Controls.Add(Me.Label30)
        Me.GroupBox12.Controls.Add(Me.txtUPSPass)
        Me.GroupBox12.Controls.Add(Me.Label31)
        Me.GroupBox12.Location = New System.Drawing.Point(3, 325)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(786, 66)
        Me.GroupBox12.TabIndex = 26
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "UPS Zugangsdaten"
        '
        'txtUPSUSer
        '
        Me.txtUPSUSer.Location = New System.Drawing.Point(271, 28)
        Me.txtUPSUSer.Name = "txtUPSUSer"
        Me.txtUPSUSer.Size = New System.Drawing.Size(128, 20)
        Me.txtUPSUSer.TabIndex = 18
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(412, 31)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(50, 13)
        Me.Label30.TabIndex = 17
        Me.Label30.Text = "Passwort"
        Me.Label30.Visible = False
        '
        'txtUPSPass
        '
        Me.txtUPSPass.Location = New System.Drawing.Point(505, 28)
        Me.txtUPSPass.Name = "txtUPSPass"
        Me.txtUPSPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(9679)
        Me.txtUPSPass.Size = New System.Drawing.Size(128, 20)
        Me.txtUPSPass.TabIndex = 19
        Me.txtUPSPass.Visible = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(29, 31)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(162, 13)
        Me.Label31.TabIndex = 16
        Me.Label31.Text = "Billing Account number (6-stellig):"
        '
        'TabExp
        '
        Me.TabExp.Controls.Add(Me.GroupBox28)
        Me.TabExp.Controls.Add(Me.GroupBox27)
        Me.TabExp.Location = New System.Drawing.Point(4, 22)
        Me.TabExp.Name = "TabExp"
        Me.TabExp.Size = New System.Drawing.Size(792, 397)
        Me.TabExp.TabIndex = 7
        Me.TabExp.Text = "Dateiexport"
        Me.TabExp.UseVisualStyleBackColor = True
        '
        'GroupBox28
        '
        Me.GroupBox28.Controls.Add(Me.cmbEXPPrinter)
        Me.GroupBox28.Controls.Add(Me.chkPrintlabelEXP)
        Me.GroupBox28.Controls.Add(Me.txt_EXP_Kennung)
        Me.GroupBox28.Controls.Add(Me.clbVersandartEXP)
        Me.GroupBox28.Controls.Add(Me.LabelEXP)
        Me.GroupBox28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox28.Location = New System.Drawing.Point(0, 123)
        Me.GroupBox28.Name = "GroupBox28"
        Me.GroupBox28.Size = New System.Drawing.Size(792, 274)
        Me.GroupBox28.TabIndex = 26
        Me.GroupBox28.TabStop = False
        Me.GroupBox28.Text = "Lexwareversandart"
        '
        'cmbEXPPrinter
        '
        Me.cmbEXPPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEXPPrinter.Enabled = False
        Me.cmbEXPPrinter.FormattingEnabled = True
        Me.cmbEXPPrinter.Location = New System.Drawing.Point(175, 75)
        Me.cmbEXPPrinter.Name = "cmbEXPPrinter"
        Me.cmbEXPPrinter.Size = New System.Drawing.Size(177, 21)
        Me.cmbEXPPrinter.TabIndex = 36
        '
        'chkPrintlabelEXP
        '
        Me.chkPrintlabelEXP.AutoSize = True
        Me.chkPrintlabelEXP.Location = New System.Drawing.Point(19, 77)
        Me.chkPrintlabelEXP.Name = "chkPrintlabelEXP"
        Me.chkPrintlabelEXP.Size = New System.Drawing.Size(157, 17)
        Me.chkPrintlabelEXP.TabIndex = 35
        Me.chkPrintlabelEXP.Text = "Label erstellen und drucken"
        Me.chkPrintlabelEXP.UseVisualStyleBackColor = True
        '
        'txt_EXP_Kennung
        '
        Me.txt_EXP_Kennung.Enabled = False
        Me.txt_EXP_Kennung.Location = New System.Drawing.Point(175, 40)
        Me.txt_EXP_Kennung.Name = "txt_EXP_Kennung"
        Me.txt_EXP_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_EXP_Kennung.TabIndex = 27
        '
        'clbVersandartEXP
        '
        Me.clbVersandartEXP.Dock = System.Windows.Forms.DockStyle.Right
        Me.clbVersandartEXP.FormattingEnabled = True
        Me.clbVersandartEXP.Location = New System.Drawing.Point(358, 16)
        Me.clbVersandartEXP.Name = "clbVersandartEXP"
        Me.clbVersandartEXP.Size = New System.Drawing.Size(431, 255)
        Me.clbVersandartEXP.TabIndex = 20
        '
        'LabelEXP
        '
        Me.LabelEXP.AutoSize = True
        Me.LabelEXP.Enabled = False
        Me.LabelEXP.Location = New System.Drawing.Point(16, 43)
        Me.LabelEXP.Name = "LabelEXP"
        Me.LabelEXP.Size = New System.Drawing.Size(119, 13)
        Me.LabelEXP.TabIndex = 26
        Me.LabelEXP.Text = "Auftragsfreifeldkennung"
        '
        'GroupBox27
        '
        Me.GroupBox27.Controls.Add(Me.BtnExpErweiterteEinstellungen)
        Me.GroupBox27.Controls.Add(Me.Label39)
        Me.GroupBox27.Controls.Add(Me.Label45)
        Me.GroupBox27.Controls.Add(Me.btnEXPImportdir)
        Me.GroupBox27.Controls.Add(Me.txtEXPImportdir)
        Me.GroupBox27.Controls.Add(Me.btnEXPExportdir)
        Me.GroupBox27.Controls.Add(Me.txtEXPExportdir)
        Me.GroupBox27.Controls.Add(Me.chkEXPProdaktiv)
        Me.GroupBox27.Controls.Add(Me.cmbEXPVersandarten)
        Me.GroupBox27.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox27.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox27.Name = "GroupBox27"
        Me.GroupBox27.Size = New System.Drawing.Size(792, 123)
        Me.GroupBox27.TabIndex = 2
        Me.GroupBox27.TabStop = False
        Me.GroupBox27.Text = "Produkteinstellung"
        '
        'BtnExpErweiterteEinstellungen
        '
        Me.BtnExpErweiterteEinstellungen.Location = New System.Drawing.Point(140, 67)
        Me.BtnExpErweiterteEinstellungen.Name = "BtnExpErweiterteEinstellungen"
        Me.BtnExpErweiterteEinstellungen.Size = New System.Drawing.Size(135, 23)
        Me.BtnExpErweiterteEinstellungen.TabIndex = 28
        Me.BtnExpErweiterteEinstellungen.Text = "erweiterte Einstellungen"
        Me.BtnExpErweiterteEinstellungen.UseVisualStyleBackColor = True
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(355, 35)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(102, 13)
        Me.Label39.TabIndex = 28
        Me.Label39.Text = "Ausgabeverzeichnis"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(355, 72)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(89, 13)
        Me.Label45.TabIndex = 27
        Me.Label45.Text = "Importverzeichnis"
        '
        'btnEXPImportdir
        '
        Me.btnEXPImportdir.Location = New System.Drawing.Point(723, 67)
        Me.btnEXPImportdir.Name = "btnEXPImportdir"
        Me.btnEXPImportdir.Size = New System.Drawing.Size(31, 23)
        Me.btnEXPImportdir.TabIndex = 26
        Me.btnEXPImportdir.Text = "..."
        Me.btnEXPImportdir.UseVisualStyleBackColor = True
        '
        'txtEXPImportdir
        '
        Me.txtEXPImportdir.Location = New System.Drawing.Point(463, 69)
        Me.txtEXPImportdir.Name = "txtEXPImportdir"
        Me.txtEXPImportdir.Size = New System.Drawing.Size(254, 20)
        Me.txtEXPImportdir.TabIndex = 25
        '
        'btnEXPExportdir
        '
        Me.btnEXPExportdir.Location = New System.Drawing.Point(723, 30)
        Me.btnEXPExportdir.Name = "btnEXPExportdir"
        Me.btnEXPExportdir.Size = New System.Drawing.Size(31, 23)
        Me.btnEXPExportdir.TabIndex = 24
        Me.btnEXPExportdir.Text = "..."
        Me.btnEXPExportdir.UseVisualStyleBackColor = True
        '
        'txtEXPExportdir
        '
        Me.txtEXPExportdir.Location = New System.Drawing.Point(463, 32)
        Me.txtEXPExportdir.Name = "txtEXPExportdir"
        Me.txtEXPExportdir.Size = New System.Drawing.Size(254, 20)
        Me.txtEXPExportdir.TabIndex = 23
        '
        'chkEXPProdaktiv
        '
        Me.chkEXPProdaktiv.AutoSize = True
        Me.chkEXPProdaktiv.Location = New System.Drawing.Point(22, 71)
        Me.chkEXPProdaktiv.Name = "chkEXPProdaktiv"
        Me.chkEXPProdaktiv.Size = New System.Drawing.Size(112, 17)
        Me.chkEXPProdaktiv.TabIndex = 22
        Me.chkEXPProdaktiv.Text = "Produkt aktivieren"
        Me.chkEXPProdaktiv.UseVisualStyleBackColor = True
        '
        'cmbEXPVersandarten
        '
        Me.cmbEXPVersandarten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEXPVersandarten.FormattingEnabled = True
        Me.cmbEXPVersandarten.Location = New System.Drawing.Point(22, 31)
        Me.cmbEXPVersandarten.Name = "cmbEXPVersandarten"
        Me.cmbEXPVersandarten.Size = New System.Drawing.Size(253, 21)
        Me.cmbEXPVersandarten.TabIndex = 0
        '
        'tabRGonly
        '
        Me.tabRGonly.Controls.Add(Me.GroupBox30)
        Me.tabRGonly.Location = New System.Drawing.Point(4, 22)
        Me.tabRGonly.Name = "tabRGonly"
        Me.tabRGonly.Size = New System.Drawing.Size(792, 397)
        Me.tabRGonly.TabIndex = 8
        Me.tabRGonly.Text = "ohne Versandlabel"
        Me.tabRGonly.UseVisualStyleBackColor = True
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.txt_ohne_Kennung)
        Me.GroupBox30.Controls.Add(Me.clbVersandartOhne)
        Me.GroupBox30.Controls.Add(Me.LabelOhne)
        Me.GroupBox30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox30.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(792, 397)
        Me.GroupBox30.TabIndex = 27
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "Lexwareversandart"
        '
        'txt_ohne_Kennung
        '
        Me.txt_ohne_Kennung.Enabled = False
        Me.txt_ohne_Kennung.Location = New System.Drawing.Point(171, 40)
        Me.txt_ohne_Kennung.Name = "txt_ohne_Kennung"
        Me.txt_ohne_Kennung.Size = New System.Drawing.Size(100, 20)
        Me.txt_ohne_Kennung.TabIndex = 27
        '
        'clbVersandartOhne
        '
        Me.clbVersandartOhne.Dock = System.Windows.Forms.DockStyle.Right
        Me.clbVersandartOhne.FormattingEnabled = True
        Me.clbVersandartOhne.Location = New System.Drawing.Point(310, 16)
        Me.clbVersandartOhne.Name = "clbVersandartOhne"
        Me.clbVersandartOhne.Size = New System.Drawing.Size(479, 378)
        Me.clbVersandartOhne.TabIndex = 20
        '
        'LabelOhne
        '
        Me.LabelOhne.AutoSize = True
        Me.LabelOhne.Enabled = False
        Me.LabelOhne.Location = New System.Drawing.Point(19, 43)
        Me.LabelOhne.Name = "LabelOhne"
        Me.LabelOhne.Size = New System.Drawing.Size(119, 13)
        Me.LabelOhne.TabIndex = 26
        Me.LabelOhne.Text = "Auftragsfreifeldkennung"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(721, 429)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 20
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.Filter = "html-Dateien|*.htm*"
        '
        'frmSelectVersand
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 462)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmSelectVersand"
        Me.Text = "Einstellungen Versand"
        Me.TabControl1.ResumeLayout(False)
        Me.tabGLOBAL.ResumeLayout(False)
        Me.GrpBv_Notiz.ResumeLayout(False)
        Me.GrpBv_Notiz.PerformLayout()
        Me.grp_V_TelNr.ResumeLayout(False)
        Me.grp_V_TelNr.PerformLayout()
        Me.GroupBox26.ResumeLayout(False)
        Me.GroupBox26.PerformLayout()
        Me.GroupBox25.ResumeLayout(False)
        Me.GroupBox25.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox20.ResumeLayout(False)
        Me.GroupBox20.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.tabGLOBALext.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox31.PerformLayout()
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox21.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.tabDHL.ResumeLayout(False)
        Me.GroupBox29.ResumeLayout(False)
        Me.GroupBox29.PerformLayout()
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox23.PerformLayout()
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox22.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Produkteinstellungen.ResumeLayout(False)
        Me.Produkteinstellungen.PerformLayout()
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox24.PerformLayout()
        CType(Me.NumDHLNachnahmegeb, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDPD.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.tabDPDPrint.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.tabGLS.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.tabUPS.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.TabExp.ResumeLayout(False)
        Me.GroupBox28.ResumeLayout(False)
        Me.GroupBox28.PerformLayout()
        Me.GroupBox27.ResumeLayout(False)
        Me.GroupBox27.PerformLayout()
        Me.tabRGonly.ResumeLayout(False)
        Me.GroupBox30.ResumeLayout(False)
        Me.GroupBox30.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
