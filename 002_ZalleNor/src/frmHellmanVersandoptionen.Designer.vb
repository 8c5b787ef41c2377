<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmHellmanVersandoptionen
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
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.cmbFrankatur = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbVerpackung = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbNVE = New System.Windows.Forms.ComboBox
        Me.chkPerTel = New System.Windows.Forms.CheckBox
        Me.txtPerTel = New System.Windows.Forms.TextBox
        Me.txtPerMail = New System.Windows.Forms.TextBox
        Me.chkPerMail = New System.Windows.Forms.CheckBox
        Me.txtFreitextinfo = New System.Windows.Forms.TextBox
        Me.ChkFreitext = New System.Windows.Forms.CheckBox
        Me.chkQuittungOnly = New System.Windows.Forms.CheckBox
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(216, 251)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(87, 27)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "Abbrechen"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(121, 251)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(87, 27)
        Me.btnOk.TabIndex = 9
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'cmbFrankatur
        '
        Me.cmbFrankatur.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFrankatur.FormattingEnabled = True
        Me.cmbFrankatur.Location = New System.Drawing.Point(83, 15)
        Me.cmbFrankatur.Name = "cmbFrankatur"
        Me.cmbFrankatur.Size = New System.Drawing.Size(218, 21)
        Me.cmbFrankatur.TabIndex = 11
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Frankatur"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Verpackung"
        '
        'cmbVerpackung
        '
        Me.cmbVerpackung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVerpackung.FormattingEnabled = True
        Me.cmbVerpackung.Location = New System.Drawing.Point(83, 42)
        Me.cmbVerpackung.Name = "cmbVerpackung"
        Me.cmbVerpackung.Size = New System.Drawing.Size(218, 21)
        Me.cmbVerpackung.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(29, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "NVE"
        '
        'cmbNVE
        '
        Me.cmbNVE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNVE.FormattingEnabled = True
        Me.cmbNVE.Location = New System.Drawing.Point(83, 69)
        Me.cmbNVE.Name = "cmbNVE"
        Me.cmbNVE.Size = New System.Drawing.Size(218, 21)
        Me.cmbNVE.TabIndex = 15
        '
        'chkPerTel
        '
        Me.chkPerTel.AutoSize = True
        Me.chkPerTel.Location = New System.Drawing.Point(15, 125)
        Me.chkPerTel.Name = "chkPerTel"
        Me.chkPerTel.Size = New System.Drawing.Size(135, 17)
        Me.chkPerTel.TabIndex = 20
        Me.chkPerTel.Text = "Avisierung per Telefon:"
        Me.chkPerTel.UseVisualStyleBackColor = True
        '
        'txtPerTel
        '
        Me.txtPerTel.Enabled = False
        Me.txtPerTel.Location = New System.Drawing.Point(172, 123)
        Me.txtPerTel.Name = "txtPerTel"
        Me.txtPerTel.Size = New System.Drawing.Size(129, 20)
        Me.txtPerTel.TabIndex = 21
        '
        'txtPerMail
        '
        Me.txtPerMail.Enabled = False
        Me.txtPerMail.Location = New System.Drawing.Point(172, 149)
        Me.txtPerMail.Name = "txtPerMail"
        Me.txtPerMail.Size = New System.Drawing.Size(129, 20)
        Me.txtPerMail.TabIndex = 23
        '
        'chkPerMail
        '
        Me.chkPerMail.AutoSize = True
        Me.chkPerMail.Location = New System.Drawing.Point(15, 151)
        Me.chkPerMail.Name = "chkPerMail"
        Me.chkPerMail.Size = New System.Drawing.Size(118, 17)
        Me.chkPerMail.TabIndex = 22
        Me.chkPerMail.Text = "Avisierung per Mail:"
        Me.chkPerMail.UseVisualStyleBackColor = True
        '
        'txtFreitextinfo
        '
        Me.txtFreitextinfo.Enabled = False
        Me.txtFreitextinfo.Location = New System.Drawing.Point(15, 200)
        Me.txtFreitextinfo.Name = "txtFreitextinfo"
        Me.txtFreitextinfo.Size = New System.Drawing.Size(286, 20)
        Me.txtFreitextinfo.TabIndex = 25
        '
        'ChkFreitext
        '
        Me.ChkFreitext.AutoSize = True
        Me.ChkFreitext.Location = New System.Drawing.Point(15, 177)
        Me.ChkFreitext.Name = "ChkFreitext"
        Me.ChkFreitext.Size = New System.Drawing.Size(118, 17)
        Me.ChkFreitext.TabIndex = 24
        Me.ChkFreitext.Text = "Freitext-Information:"
        Me.ChkFreitext.UseVisualStyleBackColor = True
        '
        'chkQuittungOnly
        '
        Me.chkQuittungOnly.AutoSize = True
        Me.chkQuittungOnly.Location = New System.Drawing.Point(15, 99)
        Me.chkQuittungOnly.Name = "chkQuittungOnly"
        Me.chkQuittungOnly.Size = New System.Drawing.Size(192, 17)
        Me.chkQuittungOnly.TabIndex = 26
        Me.chkQuittungOnly.Text = "Abstellung ohne Quittung untersagt"
        Me.chkQuittungOnly.UseVisualStyleBackColor = True
        '
        'frmHellmanVersandoptionen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(317, 290)
        Me.Controls.Add(Me.chkQuittungOnly)
        Me.Controls.Add(Me.txtFreitextinfo)
        Me.Controls.Add(Me.ChkFreitext)
        Me.Controls.Add(Me.txtPerMail)
        Me.Controls.Add(Me.chkPerMail)
        Me.Controls.Add(Me.txtPerTel)
        Me.Controls.Add(Me.chkPerTel)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbNVE)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cmbVerpackung)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbFrankatur)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Name = "frmHellmanVersandoptionen"
        Me.Text = "Hellman Versandeinstellungen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents btnCancel As System.Windows.Forms.Button
    Private WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents cmbFrankatur As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbVerpackung As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbNVE As System.Windows.Forms.ComboBox
    Friend WithEvents chkPerTel As System.Windows.Forms.CheckBox
    Friend WithEvents txtPerTel As System.Windows.Forms.TextBox
    Friend WithEvents txtPerMail As System.Windows.Forms.TextBox
    Friend WithEvents chkPerMail As System.Windows.Forms.CheckBox
    Friend WithEvents txtFreitextinfo As System.Windows.Forms.TextBox
    Friend WithEvents ChkFreitext As System.Windows.Forms.CheckBox
    Friend WithEvents chkQuittungOnly As System.Windows.Forms.CheckBox
End Class
