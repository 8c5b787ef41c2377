<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectEtiketten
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSelectEtiketten))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmbXSLDatei3 = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbXSLDatei2 = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbXSLDatei = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkEtikettLagerortUpdate = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lbl3Etikett = New System.Windows.Forms.Label()
        Me.cmbEtikettendrucker3 = New System.Windows.Forms.ComboBox()
        Me.lblzweitesEtikett = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbEtikettendrucker = New System.Windows.Forms.ComboBox()
        Me.cmbEtikettendrucker2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkEtikettAuto = New System.Windows.Forms.CheckBox()
        Me.txtEtikettenformat = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.btnOK)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(422, 444)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Chargen/Seriennummern"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Button1)
        Me.GroupBox5.Controls.Add(Me.cmbXSLDatei3)
        Me.GroupBox5.Controls.Add(Me.Label6)
        Me.GroupBox5.Controls.Add(Me.cmbXSLDatei2)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.cmbXSLDatei)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Location = New System.Drawing.Point(6, 229)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(406, 113)
        Me.GroupBox5.TabIndex = 14
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Druckformularzuweisung"
        '
        'cmbXSLDatei3
        '
        Me.cmbXSLDatei3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXSLDatei3.FormattingEnabled = True
        Me.cmbXSLDatei3.Location = New System.Drawing.Point(178, 78)
        Me.cmbXSLDatei3.Name = "cmbXSLDatei3"
        Me.cmbXSLDatei3.Size = New System.Drawing.Size(203, 21)
        Me.cmbXSLDatei3.TabIndex = 16
        Me.cmbXSLDatei3.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 81)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(78, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "drittes Formular"
        Me.Label6.Visible = False
        '
        'cmbXSLDatei2
        '
        Me.cmbXSLDatei2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXSLDatei2.FormattingEnabled = True
        Me.cmbXSLDatei2.Location = New System.Drawing.Point(178, 50)
        Me.cmbXSLDatei2.Name = "cmbXSLDatei2"
        Me.cmbXSLDatei2.Size = New System.Drawing.Size(203, 21)
        Me.cmbXSLDatei2.TabIndex = 14
        Me.cmbXSLDatei2.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(17, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "zweites Formular"
        Me.Label5.Visible = False
        '
        'cmbXSLDatei
        '
        Me.cmbXSLDatei.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbXSLDatei.FormattingEnabled = True
        Me.cmbXSLDatei.Location = New System.Drawing.Point(178, 23)
        Me.cmbXSLDatei.Name = "cmbXSLDatei"
        Me.cmbXSLDatei.Size = New System.Drawing.Size(203, 21)
        Me.cmbXSLDatei.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Standardformular"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkEtikettLagerortUpdate)
        Me.GroupBox4.Location = New System.Drawing.Point(6, 341)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(406, 67)
        Me.GroupBox4.TabIndex = 12
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Lexwarefeld Lagerort aktualisieren"
        '
        'chkEtikettLagerortUpdate
        '
        Me.chkEtikettLagerortUpdate.AutoSize = True
        Me.chkEtikettLagerortUpdate.Location = New System.Drawing.Point(20, 29)
        Me.chkEtikettLagerortUpdate.Name = "chkEtikettLagerortUpdate"
        Me.chkEtikettLagerortUpdate.Size = New System.Drawing.Size(372, 17)
        Me.chkEtikettLagerortUpdate.TabIndex = 0
        Me.chkEtikettLagerortUpdate.Text = "Lagerortangabe beim Erstellen in das jeweilig eingestellte Lager schreiben"
        Me.chkEtikettLagerortUpdate.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lbl3Etikett)
        Me.GroupBox3.Controls.Add(Me.cmbEtikettendrucker3)
        Me.GroupBox3.Controls.Add(Me.lblzweitesEtikett)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.cmbEtikettendrucker)
        Me.GroupBox3.Controls.Add(Me.cmbEtikettendrucker2)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 112)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(406, 118)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Drucker einstellen"
        '
        'lbl3Etikett
        '
        Me.lbl3Etikett.AutoSize = True
        Me.lbl3Etikett.Location = New System.Drawing.Point(17, 87)
        Me.lbl3Etikett.Name = "lbl3Etikett"
        Me.lbl3Etikett.Size = New System.Drawing.Size(134, 13)
        Me.lbl3Etikett.TabIndex = 11
        Me.lbl3Etikett.Text = "Drucker für drittes Formular"
        Me.lbl3Etikett.Visible = False
        '
        'cmbEtikettendrucker3
        '
        Me.cmbEtikettendrucker3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEtikettendrucker3.FormattingEnabled = True
        Me.cmbEtikettendrucker3.Location = New System.Drawing.Point(178, 84)
        Me.cmbEtikettendrucker3.Name = "cmbEtikettendrucker3"
        Me.cmbEtikettendrucker3.Size = New System.Drawing.Size(203, 21)
        Me.cmbEtikettendrucker3.TabIndex = 10
        Me.cmbEtikettendrucker3.Visible = False
        '
        'lblzweitesEtikett
        '
        Me.lblzweitesEtikett.AutoSize = True
        Me.lblzweitesEtikett.Location = New System.Drawing.Point(17, 59)
        Me.lblzweitesEtikett.Name = "lblzweitesEtikett"
        Me.lblzweitesEtikett.Size = New System.Drawing.Size(141, 13)
        Me.lblzweitesEtikett.TabIndex = 9
        Me.lblzweitesEtikett.Text = "Drucker für zweites Formular"
        Me.lblzweitesEtikett.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 31)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(127, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Standardetikettendrucker"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbEtikettendrucker
        '
        Me.cmbEtikettendrucker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEtikettendrucker.FormattingEnabled = True
        Me.cmbEtikettendrucker.Location = New System.Drawing.Point(178, 28)
        Me.cmbEtikettendrucker.Name = "cmbEtikettendrucker"
        Me.cmbEtikettendrucker.Size = New System.Drawing.Size(203, 21)
        Me.cmbEtikettendrucker.TabIndex = 7
        '
        'cmbEtikettendrucker2
        '
        Me.cmbEtikettendrucker2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEtikettendrucker2.FormattingEnabled = True
        Me.cmbEtikettendrucker2.Location = New System.Drawing.Point(178, 56)
        Me.cmbEtikettendrucker2.Name = "cmbEtikettendrucker2"
        Me.cmbEtikettendrucker2.Size = New System.Drawing.Size(203, 21)
        Me.cmbEtikettendrucker2.TabIndex = 8
        Me.cmbEtikettendrucker2.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.chkEtikettAuto)
        Me.GroupBox2.Controls.Add(Me.txtEtikettenformat)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(406, 94)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "automatische Chargenoptionen"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Datumsformat"
        '
        'chkEtikettAuto
        '
        Me.chkEtikettAuto.AutoSize = True
        Me.chkEtikettAuto.Location = New System.Drawing.Point(32, 29)
        Me.chkEtikettAuto.Name = "chkEtikettAuto"
        Me.chkEtikettAuto.Size = New System.Drawing.Size(255, 17)
        Me.chkEtikettAuto.TabIndex = 0
        Me.chkEtikettAuto.Text = "automat. Erstellung der Chargen/Seriennnummer"
        Me.chkEtikettAuto.UseVisualStyleBackColor = True
        '
        'txtEtikettenformat
        '
        Me.txtEtikettenformat.Location = New System.Drawing.Point(111, 58)
        Me.txtEtikettenformat.Name = "txtEtikettenformat"
        Me.txtEtikettenformat.Size = New System.Drawing.Size(136, 20)
        Me.txtEtikettenformat.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(264, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "( z.B. yyyyMMdd )"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(356, 414)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(56, 22)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(152, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(20, 76)
        Me.Button1.TabIndex = 18
        Me.Button1.Text = "add"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "Formular|*.xsl"
        '
        'frmSelectEtiketten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(422, 444)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSelectEtiketten"
        Me.Text = "Optionen Etikett"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents chkEtikettAuto As CheckBox
    Friend WithEvents Label2 As Label
    Friend WithEvents txtEtikettenformat As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnOK As Button
    Friend WithEvents lblzweitesEtikett As Label
    Friend WithEvents cmbEtikettendrucker2 As ComboBox
    Friend WithEvents cmbEtikettendrucker As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chkEtikettLagerortUpdate As CheckBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents cmbXSLDatei As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cmbXSLDatei3 As ComboBox
    Friend WithEvents Label6 As Label
    Friend WithEvents cmbXSLDatei2 As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents lbl3Etikett As Label
    Friend WithEvents cmbEtikettendrucker3 As ComboBox
    Friend WithEvents Button1 As Button
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
End Class
