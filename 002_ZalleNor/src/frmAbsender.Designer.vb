<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAbsender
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
        Me.lblFirma = New System.Windows.Forms.Label()
        Me.txtFirma = New System.Windows.Forms.TextBox()
        Me.lblFirmenzusatz = New System.Windows.Forms.Label()
        Me.txtFirmenzusatz = New System.Windows.Forms.TextBox()
        Me.lblVorname = New System.Windows.Forms.Label()
        Me.txtVorname = New System.Windows.Forms.TextBox()
        Me.lblNachname = New System.Windows.Forms.Label()
        Me.txtNachname = New System.Windows.Forms.TextBox()
        Me.lblKontaktPerson = New System.Windows.Forms.Label()
        Me.txtKontaktPerson = New System.Windows.Forms.TextBox()
        Me.lblStrasse = New System.Windows.Forms.Label()
        Me.txtStrasse = New System.Windows.Forms.TextBox()
        Me.lblHausNr = New System.Windows.Forms.Label()
        Me.txtHausNr = New System.Windows.Forms.TextBox()
        Me.lblPlz = New System.Windows.Forms.Label()
        Me.txtPlz = New System.Windows.Forms.TextBox()
        Me.lblOrt = New System.Windows.Forms.Label()
        Me.txtOrt = New System.Windows.Forms.TextBox()
        Me.lblLand = New System.Windows.Forms.Label()
        Me.txtLand = New System.Windows.Forms.TextBox()
        Me.lblTel = New System.Windows.Forms.Label()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me.lblEMail = New System.Windows.Forms.Label()
        Me.txtEMail = New System.Windows.Forms.TextBox()
        Me.chkEMail_isBCC = New System.Windows.Forms.CheckBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFirma
        '
        Me.lblFirma.AutoSize = True
        Me.lblFirma.Location = New System.Drawing.Point(12, 15)
        Me.lblFirma.Name = "lblFirma"
        Me.lblFirma.TabIndex = 0
        Me.lblFirma.Text = "Firma"
        '
        'txtFirma
        '
        Me.txtFirma.Location = New System.Drawing.Point(110, 12)
        Me.txtFirma.Name = "txtFirma"
        Me.txtFirma.Size = New System.Drawing.Size(262, 20)
        Me.txtFirma.TabIndex = 1
        '
        'lblFirmenzusatz
        '
        Me.lblFirmenzusatz.AutoSize = True
        Me.lblFirmenzusatz.Location = New System.Drawing.Point(12, 41)
        Me.lblFirmenzusatz.Name = "lblFirmenzusatz"
        Me.lblFirmenzusatz.TabIndex = 2
        Me.lblFirmenzusatz.Text = "Firmenzusatz"
        '
        'txtFirmenzusatz
        '
        Me.txtFirmenzusatz.Location = New System.Drawing.Point(110, 38)
        Me.txtFirmenzusatz.Name = "txtFirmenzusatz"
        Me.txtFirmenzusatz.Size = New System.Drawing.Size(262, 20)
        Me.txtFirmenzusatz.TabIndex = 3
        '
        'lblVorname
        '
        Me.lblVorname.AutoSize = True
        Me.lblVorname.Location = New System.Drawing.Point(12, 67)
        Me.lblVorname.Name = "lblVorname"
        Me.lblVorname.TabIndex = 4
        Me.lblVorname.Text = "Vorname"
        '
        'txtVorname
        '
        Me.txtVorname.Location = New System.Drawing.Point(110, 64)
        Me.txtVorname.Name = "txtVorname"
        Me.txtVorname.Size = New System.Drawing.Size(262, 20)
        Me.txtVorname.TabIndex = 5
        '
        'lblNachname
        '
        Me.lblNachname.AutoSize = True
        Me.lblNachname.Location = New System.Drawing.Point(12, 93)
        Me.lblNachname.Name = "lblNachname"
        Me.lblNachname.TabIndex = 6
        Me.lblNachname.Text = "Nachname"
        '
        'txtNachname
        '
        Me.txtNachname.Location = New System.Drawing.Point(110, 90)
        Me.txtNachname.Name = "txtNachname"
        Me.txtNachname.Size = New System.Drawing.Size(262, 20)
        Me.txtNachname.TabIndex = 7
        '
        'lblKontaktPerson
        '
        Me.lblKontaktPerson.AutoSize = True
        Me.lblKontaktPerson.Location = New System.Drawing.Point(12, 119)
        Me.lblKontaktPerson.Name = "lblKontaktPerson"
        Me.lblKontaktPerson.TabIndex = 8
        Me.lblKontaktPerson.Text = "Kontaktperson"
        '
        'txtKontaktPerson
        '
        Me.txtKontaktPerson.Location = New System.Drawing.Point(110, 116)
        Me.txtKontaktPerson.Name = "txtKontaktPerson"
        Me.txtKontaktPerson.Size = New System.Drawing.Size(262, 20)
        Me.txtKontaktPerson.TabIndex = 9
        '
        'lblStrasse
        '
        Me.lblStrasse.AutoSize = True
        Me.lblStrasse.Location = New System.Drawing.Point(12, 145)
        Me.lblStrasse.Name = "lblStrasse"
        Me.lblStrasse.TabIndex = 10
        Me.lblStrasse.Text = "Straße"
        '
        'txtStrasse
        '
        Me.txtStrasse.Location = New System.Drawing.Point(110, 142)
        Me.txtStrasse.Name = "txtStrasse"
        Me.txtStrasse.Size = New System.Drawing.Size(262, 20)
        Me.txtStrasse.TabIndex = 11
        '
        'lblHausNr
        '
        Me.lblHausNr.AutoSize = True
        Me.lblHausNr.Location = New System.Drawing.Point(12, 171)
        Me.lblHausNr.Name = "lblHausNr"
        Me.lblHausNr.TabIndex = 12
        Me.lblHausNr.Text = "Hausnummer"
        '
        'txtHausNr
        '
        Me.txtHausNr.Location = New System.Drawing.Point(110, 168)
        Me.txtHausNr.Name = "txtHausNr"
        Me.txtHausNr.Size = New System.Drawing.Size(262, 20)
        Me.txtHausNr.TabIndex = 13
        '
        'lblPlz
        '
        Me.lblPlz.AutoSize = True
        Me.lblPlz.Location = New System.Drawing.Point(12, 197)
        Me.lblPlz.Name = "lblPlz"
        Me.lblPlz.TabIndex = 14
        Me.lblPlz.Text = "PLZ"
        '
        'txtPlz
        '
        Me.txtPlz.Location = New System.Drawing.Point(110, 194)
        Me.txtPlz.Name = "txtPlz"
        Me.txtPlz.Size = New System.Drawing.Size(262, 20)
        Me.txtPlz.TabIndex = 15
        '
        'lblOrt
        '
        Me.lblOrt.AutoSize = True
        Me.lblOrt.Location = New System.Drawing.Point(12, 223)
        Me.lblOrt.Name = "lblOrt"
        Me.lblOrt.TabIndex = 16
        Me.lblOrt.Text = "Ort"
        '
        'txtOrt
        '
        Me.txtOrt.Location = New System.Drawing.Point(110, 220)
        Me.txtOrt.Name = "txtOrt"
        Me.txtOrt.Size = New System.Drawing.Size(262, 20)
        Me.txtOrt.TabIndex = 17
        '
        'lblLand
        '
        Me.lblLand.AutoSize = True
        Me.lblLand.Location = New System.Drawing.Point(12, 249)
        Me.lblLand.Name = "lblLand"
        Me.lblLand.TabIndex = 18
        Me.lblLand.Text = "Land"
        '
        'txtLand
        '
        Me.txtLand.Location = New System.Drawing.Point(110, 246)
        Me.txtLand.Name = "txtLand"
        Me.txtLand.Size = New System.Drawing.Size(262, 20)
        Me.txtLand.TabIndex = 19
        '
        'lblTel
        '
        Me.lblTel.AutoSize = True
        Me.lblTel.Location = New System.Drawing.Point(12, 275)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.TabIndex = 20
        Me.lblTel.Text = "Telefon"
        '
        'txtTel
        '
        Me.txtTel.Location = New System.Drawing.Point(110, 272)
        Me.txtTel.Name = "txtTel"
        Me.txtTel.Size = New System.Drawing.Size(262, 20)
        Me.txtTel.TabIndex = 21
        '
        'lblEMail
        '
        Me.lblEMail.AutoSize = True
        Me.lblEMail.Location = New System.Drawing.Point(12, 301)
        Me.lblEMail.Name = "lblEMail"
        Me.lblEMail.TabIndex = 22
        Me.lblEMail.Text = "E-Mail"
        '
        'txtEMail
        '
        Me.txtEMail.Location = New System.Drawing.Point(110, 298)
        Me.txtEMail.Name = "txtEMail"
        Me.txtEMail.Size = New System.Drawing.Size(262, 20)
        Me.txtEMail.TabIndex = 23
        '
        'chkEMail_isBCC
        '
        Me.chkEMail_isBCC.AutoSize = True
        Me.chkEMail_isBCC.Location = New System.Drawing.Point(110, 324)
        Me.chkEMail_isBCC.Name = "chkEMail_isBCC"
        Me.chkEMail_isBCC.TabIndex = 24
        Me.chkEMail_isBCC.Text = "jede Versandmail als Blindkopie (BCC) an diese Adresse"
        Me.chkEMail_isBCC.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(216, 354)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 25
        Me.OK_Button.Text = "OK"
        Me.OK_Button.UseVisualStyleBackColor = True
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(297, 354)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 26
        Me.Cancel_Button.Text = "Abbrechen"
        Me.Cancel_Button.UseVisualStyleBackColor = True
        '
        'frmAbsender
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(384, 389)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.chkEMail_isBCC)
        Me.Controls.Add(Me.txtFirma)
        Me.Controls.Add(Me.lblFirma)
        Me.Controls.Add(Me.txtFirmenzusatz)
        Me.Controls.Add(Me.lblFirmenzusatz)
        Me.Controls.Add(Me.txtVorname)
        Me.Controls.Add(Me.lblVorname)
        Me.Controls.Add(Me.txtNachname)
        Me.Controls.Add(Me.lblNachname)
        Me.Controls.Add(Me.txtKontaktPerson)
        Me.Controls.Add(Me.lblKontaktPerson)
        Me.Controls.Add(Me.txtStrasse)
        Me.Controls.Add(Me.lblStrasse)
        Me.Controls.Add(Me.txtHausNr)
        Me.Controls.Add(Me.lblHausNr)
        Me.Controls.Add(Me.txtPlz)
        Me.Controls.Add(Me.lblPlz)
        Me.Controls.Add(Me.txtOrt)
        Me.Controls.Add(Me.lblOrt)
        Me.Controls.Add(Me.txtLand)
        Me.Controls.Add(Me.lblLand)
        Me.Controls.Add(Me.txtTel)
        Me.Controls.Add(Me.lblTel)
        Me.Controls.Add(Me.txtEMail)
        Me.Controls.Add(Me.lblEMail)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbsender"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Absender"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFirma As System.Windows.Forms.Label
    Friend WithEvents txtFirma As System.Windows.Forms.TextBox
    Friend WithEvents lblFirmenzusatz As System.Windows.Forms.Label
    Friend WithEvents txtFirmenzusatz As System.Windows.Forms.TextBox
    Friend WithEvents lblVorname As System.Windows.Forms.Label
    Friend WithEvents txtVorname As System.Windows.Forms.TextBox
    Friend WithEvents lblNachname As System.Windows.Forms.Label
    Friend WithEvents txtNachname As System.Windows.Forms.TextBox
    Friend WithEvents lblKontaktPerson As System.Windows.Forms.Label
    Friend WithEvents txtKontaktPerson As System.Windows.Forms.TextBox
    Friend WithEvents lblStrasse As System.Windows.Forms.Label
    Friend WithEvents txtStrasse As System.Windows.Forms.TextBox
    Friend WithEvents lblHausNr As System.Windows.Forms.Label
    Friend WithEvents txtHausNr As System.Windows.Forms.TextBox
    Friend WithEvents lblPlz As System.Windows.Forms.Label
    Friend WithEvents txtPlz As System.Windows.Forms.TextBox
    Friend WithEvents lblOrt As System.Windows.Forms.Label
    Friend WithEvents txtOrt As System.Windows.Forms.TextBox
    Friend WithEvents lblLand As System.Windows.Forms.Label
    Friend WithEvents txtLand As System.Windows.Forms.TextBox
    Friend WithEvents lblTel As System.Windows.Forms.Label
    Friend WithEvents txtTel As System.Windows.Forms.TextBox
    Friend WithEvents lblEMail As System.Windows.Forms.Label
    Friend WithEvents txtEMail As System.Windows.Forms.TextBox
    Friend WithEvents chkEMail_isBCC As System.Windows.Forms.CheckBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class
