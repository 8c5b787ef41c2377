<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSelectLager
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkDateiimportLager = New System.Windows.Forms.CheckBox()
        Me.txtDateiimportLagerVerzeichnis = New System.Windows.Forms.TextBox()
        Me.btnDateiimportLagerVerzeichnis = New System.Windows.Forms.Button()
        Me.chkDateiimportLagerAutoOpen = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudImportspalteSeriennummer = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbStandardLager = New System.Windows.Forms.ComboBox()
        Me.chkLagerBuchungsartSpeichern = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.nudLagerMaxChargenlänge = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtUmbuchnungAusCharge = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.chkLagerbuchnungAutoCharge = New System.Windows.Forms.CheckBox()
        Me.txtLagerbuchnungAutoChargeExpDirectory = New System.Windows.Forms.TextBox()
        Me.btnLagerbuchnungAutoChargeExpDirectory = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtChargengererierungStandardLagerort = New System.Windows.Forms.TextBox()
        Me.chkArtikelzuLagerartikel = New System.Windows.Forms.CheckBox()
        Me.chkArtikelzuCharge = New System.Windows.Forms.CheckBox()
        Me.txtArtikelzuChargeChargenbezeichnung = New System.Windows.Forms.TextBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.nudImportspalteSeriennummer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudLagerMaxChargenlänge, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkDateiimportLager)
        Me.GroupBox1.Controls.Add(Me.txtDateiimportLagerVerzeichnis)
        Me.GroupBox1.Controls.Add(Me.btnDateiimportLagerVerzeichnis)
        Me.GroupBox1.Controls.Add(Me.chkDateiimportLagerAutoOpen)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.nudImportspalteSeriennummer)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(456, 125)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Text = "Dateiimport"
        '
        'chkDateiimportLager
        '
        Me.chkDateiimportLager.AutoSize = True
        Me.chkDateiimportLager.Location = New System.Drawing.Point(15, 22)
        Me.chkDateiimportLager.Name = "chkDateiimportLager"
        Me.chkDateiimportLager.TabIndex = 0
        Me.chkDateiimportLager.Text = "Dateiimport im Lagermodul aus Verzeichnis:"
        Me.chkDateiimportLager.UseVisualStyleBackColor = True
        '
        'txtDateiimportLagerVerzeichnis
        '
        Me.txtDateiimportLagerVerzeichnis.Location = New System.Drawing.Point(15, 45)
        Me.txtDateiimportLagerVerzeichnis.Name = "txtDateiimportLagerVerzeichnis"
        Me.txtDateiimportLagerVerzeichnis.Size = New System.Drawing.Size(390, 20)
        Me.txtDateiimportLagerVerzeichnis.TabIndex = 1
        '
        'btnDateiimportLagerVerzeichnis
        '
        Me.btnDateiimportLagerVerzeichnis.Location = New System.Drawing.Point(411, 43)
        Me.btnDateiimportLagerVerzeichnis.Name = "btnDateiimportLagerVerzeichnis"
        Me.btnDateiimportLagerVerzeichnis.Size = New System.Drawing.Size(30, 23)
        Me.btnDateiimportLagerVerzeichnis.TabIndex = 2
        Me.btnDateiimportLagerVerzeichnis.Text = "..."
        Me.btnDateiimportLagerVerzeichnis.UseVisualStyleBackColor = True
        '
        'chkDateiimportLagerAutoOpen
        '
        Me.chkDateiimportLagerAutoOpen.AutoSize = True
        Me.chkDateiimportLagerAutoOpen.Location = New System.Drawing.Point(15, 72)
        Me.chkDateiimportLagerAutoOpen.Name = "chkDateiimportLagerAutoOpen"
        Me.chkDateiimportLagerAutoOpen.TabIndex = 3
        Me.chkDateiimportLagerAutoOpen.Text = "neue Dateien automatisch öffnen und buchen"
        Me.chkDateiimportLagerAutoOpen.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Spalte der Seriennummer (-1 = keine)"
        '
        'nudImportspalteSeriennummer
        '
        Me.nudImportspalteSeriennummer.Location = New System.Drawing.Point(300, 97)
        Me.nudImportspalteSeriennummer.Name = "nudImportspalteSeriennummer"
        Me.nudImportspalteSeriennummer.Size = New System.Drawing.Size(60, 20)
        Me.nudImportspalteSeriennummer.Minimum = New Decimal(New Integer() {1, 0, 0, Integer.MinValue})
        Me.nudImportspalteSeriennummer.TabIndex = 5
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.cmbStandardLager)
        Me.GroupBox2.Controls.Add(Me.chkLagerBuchungsartSpeichern)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.nudLagerMaxChargenlänge)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.txtUmbuchnungAusCharge)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 143)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(456, 125)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.Text = "Buchung"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Standardlager"
        '
        'cmbStandardLager
        '
        Me.cmbStandardLager.Location = New System.Drawing.Point(200, 22)
        Me.cmbStandardLager.Name = "cmbStandardLager"
        Me.cmbStandardLager.Size = New System.Drawing.Size(240, 21)
        Me.cmbStandardLager.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStandardLager.TabIndex = 1
        '
        'chkLagerBuchungsartSpeichern
        '
        Me.chkLagerBuchungsartSpeichern.AutoSize = True
        Me.chkLagerBuchungsartSpeichern.Location = New System.Drawing.Point(15, 50)
        Me.chkLagerBuchungsartSpeichern.Name = "chkLagerBuchungsartSpeichern"
        Me.chkLagerBuchungsartSpeichern.TabIndex = 2
        Me.chkLagerBuchungsartSpeichern.Text = "zuletzt gewählte Buchungsart wieder einstellen"
        Me.chkLagerBuchungsartSpeichern.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 77)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "max. Zeichen Charge/Lagerplatz (0 = ohne Prüfung)"
        '
        'nudLagerMaxChargenlänge
        '
        Me.nudLagerMaxChargenlänge.Location = New System.Drawing.Point(300, 75)
        Me.nudLagerMaxChargenlänge.Name = "nudLagerMaxChargenlänge"
        Me.nudLagerMaxChargenlänge.Size = New System.Drawing.Size(60, 20)
        Me.nudLagerMaxChargenlänge.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.nudLagerMaxChargenlänge.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(15, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Umbuchung aus Charge (leer = aus Datei)"
        '
        'txtUmbuchnungAusCharge
        '
        Me.txtUmbuchnungAusCharge.Location = New System.Drawing.Point(300, 99)
        Me.txtUmbuchnungAusCharge.Name = "txtUmbuchnungAusCharge"
        Me.txtUmbuchnungAusCharge.Size = New System.Drawing.Size(140, 20)
        Me.txtUmbuchnungAusCharge.TabIndex = 6
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkLagerbuchnungAutoCharge)
        Me.GroupBox3.Controls.Add(Me.txtLagerbuchnungAutoChargeExpDirectory)
        Me.GroupBox3.Controls.Add(Me.btnLagerbuchnungAutoChargeExpDirectory)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.txtChargengererierungStandardLagerort)
        Me.GroupBox3.Controls.Add(Me.chkArtikelzuLagerartikel)
        Me.GroupBox3.Controls.Add(Me.chkArtikelzuCharge)
        Me.GroupBox3.Controls.Add(Me.txtArtikelzuChargeChargenbezeichnung)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 274)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(456, 155)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.Text = "Chargen"
        '
        'chkLagerbuchnungAutoCharge
        '
        Me.chkLagerbuchnungAutoCharge.AutoSize = True
        Me.chkLagerbuchnungAutoCharge.Location = New System.Drawing.Point(15, 22)
        Me.chkLagerbuchnungAutoCharge.Name = "chkLagerbuchnungAutoCharge"
        Me.chkLagerbuchnungAutoCharge.TabIndex = 0
        Me.chkLagerbuchnungAutoCharge.Text = "Ausbuchung mit automatischer Chargenwahl, Lagerdatei nach:"
        Me.chkLagerbuchnungAutoCharge.UseVisualStyleBackColor = True
        '
        'txtLagerbuchnungAutoChargeExpDirectory
        '
        Me.txtLagerbuchnungAutoChargeExpDirectory.Location = New System.Drawing.Point(15, 45)
        Me.txtLagerbuchnungAutoChargeExpDirectory.Name = "txtLagerbuchnungAutoChargeExpDirectory"
        Me.txtLagerbuchnungAutoChargeExpDirectory.Size = New System.Drawing.Size(390, 20)
        Me.txtLagerbuchnungAutoChargeExpDirectory.TabIndex = 1
        '
        'btnLagerbuchnungAutoChargeExpDirectory
        '
        Me.btnLagerbuchnungAutoChargeExpDirectory.Location = New System.Drawing.Point(411, 43)
        Me.btnLagerbuchnungAutoChargeExpDirectory.Name = "btnLagerbuchnungAutoChargeExpDirectory"
        Me.btnLagerbuchnungAutoChargeExpDirectory.Size = New System.Drawing.Size(30, 23)
        Me.btnLagerbuchnungAutoChargeExpDirectory.TabIndex = 2
        Me.btnLagerbuchnungAutoChargeExpDirectory.Text = "..."
        Me.btnLagerbuchnungAutoChargeExpDirectory.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(15, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Standardlagerort bei Import ohne Lagerort"
        '
        'txtChargengererierungStandardLagerort
        '
        Me.txtChargengererierungStandardLagerort.Location = New System.Drawing.Point(300, 72)
        Me.txtChargengererierungStandardLagerort.Name = "txtChargengererierungStandardLagerort"
        Me.txtChargengererierungStandardLagerort.Size = New System.Drawing.Size(140, 20)
        Me.txtChargengererierungStandardLagerort.TabIndex = 4
        '
        'chkArtikelzuLagerartikel
        '
        Me.chkArtikelzuLagerartikel.AutoSize = True
        Me.chkArtikelzuLagerartikel.Location = New System.Drawing.Point(15, 100)
        Me.chkArtikelzuLagerartikel.Name = "chkArtikelzuLagerartikel"
        Me.chkArtikelzuLagerartikel.TabIndex = 5
        Me.chkArtikelzuLagerartikel.Text = "Artikel bei der Buchung zum Lagerartikel machen"
        Me.chkArtikelzuLagerartikel.UseVisualStyleBackColor = True
        '
        'chkArtikelzuCharge
        '
        Me.chkArtikelzuCharge.AutoSize = True
        Me.chkArtikelzuCharge.Location = New System.Drawing.Point(15, 125)
        Me.chkArtikelzuCharge.Name = "chkArtikelzuCharge"
        Me.chkArtikelzuCharge.TabIndex = 6
        Me.chkArtikelzuCharge.Text = "Artikel bei der Buchung zum Chargenartikel machen, Charge:"
        Me.chkArtikelzuCharge.UseVisualStyleBackColor = True
        '
        'txtArtikelzuChargeChargenbezeichnung
        '
        Me.txtArtikelzuChargeChargenbezeichnung.Location = New System.Drawing.Point(300, 123)
        Me.txtArtikelzuChargeChargenbezeichnung.Name = "txtArtikelzuChargeChargenbezeichnung"
        Me.txtArtikelzuChargeChargenbezeichnung.Size = New System.Drawing.Size(140, 20)
        Me.txtArtikelzuChargeChargenbezeichnung.TabIndex = 7
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(312, 440)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 3
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Location = New System.Drawing.Point(393, 440)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.TabIndex = 4
        Me.Cancel_Button.Text = "Abbrechen"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'frmSelectLager
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(480, 475)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectLager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Einstellungen Lager"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.nudImportspalteSeriennummer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudLagerMaxChargenlänge, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkDateiimportLager As System.Windows.Forms.CheckBox
    Friend WithEvents txtDateiimportLagerVerzeichnis As System.Windows.Forms.TextBox
    Friend WithEvents btnDateiimportLagerVerzeichnis As System.Windows.Forms.Button
    Friend WithEvents chkDateiimportLagerAutoOpen As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudImportspalteSeriennummer As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbStandardLager As System.Windows.Forms.ComboBox
    Friend WithEvents chkLagerBuchungsartSpeichern As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents nudLagerMaxChargenlänge As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtUmbuchnungAusCharge As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkLagerbuchnungAutoCharge As System.Windows.Forms.CheckBox
    Friend WithEvents txtLagerbuchnungAutoChargeExpDirectory As System.Windows.Forms.TextBox
    Friend WithEvents btnLagerbuchnungAutoChargeExpDirectory As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtChargengererierungStandardLagerort As System.Windows.Forms.TextBox
    Friend WithEvents chkArtikelzuLagerartikel As System.Windows.Forms.CheckBox
    Friend WithEvents chkArtikelzuCharge As System.Windows.Forms.CheckBox
    Friend WithEvents txtArtikelzuChargeChargenbezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
End Class
