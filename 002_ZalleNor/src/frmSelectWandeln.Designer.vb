<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectWandeln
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
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbWandelnAuftragsFF = New System.Windows.Forms.ComboBox()
        Me.chkWandelnStapel = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CmbUnterartikelQuelle = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BtnDir = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxtDir = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkWandelnLieferdatum = New System.Windows.Forms.CheckBox()
        Me.chkWandelnAuftragsdatum = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.chkWandelnAllInOne = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.chkWandelnOSS = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.ChkWandelnProjektOnly = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(689, 285)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(17, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(171, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Auftragsfreifeld für Auftragsnummer"
        '
        'cmbWandelnAuftragsFF
        '
        Me.cmbWandelnAuftragsFF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbWandelnAuftragsFF.FormattingEnabled = True
        Me.cmbWandelnAuftragsFF.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6"})
        Me.cmbWandelnAuftragsFF.Location = New System.Drawing.Point(293, 29)
        Me.cmbWandelnAuftragsFF.Name = "cmbWandelnAuftragsFF"
        Me.cmbWandelnAuftragsFF.Size = New System.Drawing.Size(57, 21)
        Me.cmbWandelnAuftragsFF.TabIndex = 12
        '
        'chkWandelnStapel
        '
        Me.chkWandelnStapel.AutoSize = True
        Me.chkWandelnStapel.Location = New System.Drawing.Point(20, 23)
        Me.chkWandelnStapel.Name = "chkWandelnStapel"
        Me.chkWandelnStapel.Size = New System.Drawing.Size(155, 17)
        Me.chkWandelnStapel.TabIndex = 13
        Me.chkWandelnStapel.Text = "Aufträge im Stapel wandeln"
        Me.chkWandelnStapel.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(20, 51)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(319, 17)
        Me.CheckBox1.TabIndex = 14
        Me.CheckBox1.Text = "Aufträge beim weiterführen anhand des Freifeldes abschließen"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CmbUnterartikelQuelle
        '
        Me.CmbUnterartikelQuelle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbUnterartikelQuelle.FormattingEnabled = True
        Me.CmbUnterartikelQuelle.Location = New System.Drawing.Point(208, 28)
        Me.CmbUnterartikelQuelle.Name = "CmbUnterartikelQuelle"
        Me.CmbUnterartikelQuelle.Size = New System.Drawing.Size(142, 21)
        Me.CmbUnterartikelQuelle.TabIndex = 15
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BtnDir)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TxtDir)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.CmbUnterartikelQuelle)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(373, 106)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Unterartikelquelle"
        '
        'BtnDir
        '
        Me.BtnDir.Enabled = False
        Me.BtnDir.Location = New System.Drawing.Point(324, 66)
        Me.BtnDir.Name = "BtnDir"
        Me.BtnDir.Size = New System.Drawing.Size(26, 23)
        Me.BtnDir.TabIndex = 19
        Me.BtnDir.Text = "..."
        Me.BtnDir.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 13)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Verzeichnis"
        '
        'TxtDir
        '
        Me.TxtDir.Enabled = False
        Me.TxtDir.Location = New System.Drawing.Point(84, 68)
        Me.TxtDir.Name = "TxtDir"
        Me.TxtDir.Size = New System.Drawing.Size(234, 20)
        Me.TxtDir.TabIndex = 17
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(17, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Auswahl der Unterartikelquelle"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmbWandelnAuftragsFF)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 124)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(373, 69)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Verknüpfung einzelner Aufträge"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.chkWandelnStapel)
        Me.GroupBox3.Controls.Add(Me.CheckBox1)
        Me.GroupBox3.Location = New System.Drawing.Point(391, 84)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(373, 75)
        Me.GroupBox3.TabIndex = 18
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Unterartikelquelle eBayFeld und Lexware Stückliste / aus Datei pro Quelle"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.chkWandelnLieferdatum)
        Me.GroupBox4.Controls.Add(Me.chkWandelnAuftragsdatum)
        Me.GroupBox4.Location = New System.Drawing.Point(391, 21)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(373, 57)
        Me.GroupBox4.TabIndex = 19
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Datumsangaben aus Originalauftrag übernehmen"
        '
        'chkWandelnLieferdatum
        '
        Me.chkWandelnLieferdatum.AutoSize = True
        Me.chkWandelnLieferdatum.Location = New System.Drawing.Point(195, 27)
        Me.chkWandelnLieferdatum.Name = "chkWandelnLieferdatum"
        Me.chkWandelnLieferdatum.Size = New System.Drawing.Size(81, 17)
        Me.chkWandelnLieferdatum.TabIndex = 15
        Me.chkWandelnLieferdatum.Text = "Lieferdatum"
        Me.chkWandelnLieferdatum.UseVisualStyleBackColor = True
        '
        'chkWandelnAuftragsdatum
        '
        Me.chkWandelnAuftragsdatum.AutoSize = True
        Me.chkWandelnAuftragsdatum.Location = New System.Drawing.Point(20, 27)
        Me.chkWandelnAuftragsdatum.Name = "chkWandelnAuftragsdatum"
        Me.chkWandelnAuftragsdatum.Size = New System.Drawing.Size(94, 17)
        Me.chkWandelnAuftragsdatum.TabIndex = 14
        Me.chkWandelnAuftragsdatum.Text = "Auftragsdatum"
        Me.chkWandelnAuftragsdatum.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.chkWandelnAllInOne)
        Me.GroupBox5.Location = New System.Drawing.Point(391, 165)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(373, 52)
        Me.GroupBox5.TabIndex = 20
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Unterartikelquelle Datei"
        '
        'chkWandelnAllInOne
        '
        Me.chkWandelnAllInOne.AutoSize = True
        Me.chkWandelnAllInOne.Location = New System.Drawing.Point(20, 23)
        Me.chkWandelnAllInOne.Name = "chkWandelnAllInOne"
        Me.chkWandelnAllInOne.Size = New System.Drawing.Size(242, 17)
        Me.chkWandelnAllInOne.TabIndex = 14
        Me.chkWandelnAllInOne.Text = "alle Unterpositionen in einem Auftrag sammeln"
        Me.chkWandelnAllInOne.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chkWandelnOSS)
        Me.GroupBox6.Location = New System.Drawing.Point(391, 223)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(373, 56)
        Me.GroupBox6.TabIndex = 21
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "OSS Einstellung"
        '
        'chkWandelnOSS
        '
        Me.chkWandelnOSS.AutoSize = True
        Me.chkWandelnOSS.Location = New System.Drawing.Point(20, 23)
        Me.chkWandelnOSS.Name = "chkWandelnOSS"
        Me.chkWandelnOSS.Size = New System.Drawing.Size(208, 17)
        Me.chkWandelnOSS.TabIndex = 0
        Me.chkWandelnOSS.Text = "Wandeln mit aktiviertem OSS erlauben"
        Me.chkWandelnOSS.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ChkWandelnProjektOnly)
        Me.GroupBox7.Location = New System.Drawing.Point(12, 199)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(373, 80)
        Me.GroupBox7.TabIndex = 22
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Projekteinstellung"
        '
        'ChkWandelnProjektOnly
        '
        Me.ChkWandelnProjektOnly.AutoSize = True
        Me.ChkWandelnProjektOnly.Location = New System.Drawing.Point(20, 35)
        Me.ChkWandelnProjektOnly.Name = "ChkWandelnProjektOnly"
        Me.ChkWandelnProjektOnly.Size = New System.Drawing.Size(336, 17)
        Me.ChkWandelnProjektOnly.TabIndex = 0
        Me.ChkWandelnProjektOnly.Text = "nur Aufträge mit hinterlegtem Projekt bei Datei als Quelle wandeln."
        Me.ChkWandelnProjektOnly.UseVisualStyleBackColor = True
        '
        'frmSelectWandeln
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(777, 327)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ButtonOK)
        Me.Name = "frmSelectWandeln"
        Me.Text = "Einstellungen Wandelmodul"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ButtonOK As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents cmbWandelnAuftragsFF As ComboBox
    Friend WithEvents chkWandelnStapel As CheckBox
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents CmbUnterartikelQuelle As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents BtnDir As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents TxtDir As TextBox
    Friend WithEvents FolderBrowserDialog1 As FolderBrowserDialog
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents chkWandelnLieferdatum As CheckBox
    Friend WithEvents chkWandelnAuftragsdatum As CheckBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents chkWandelnAllInOne As CheckBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents chkWandelnOSS As CheckBox
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents ChkWandelnProjektOnly As CheckBox
End Class
