<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAbfrageYN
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
        Me.lblFrage = New System.Windows.Forms.Label()
        Me.btnJa = New System.Windows.Forms.Button()
        Me.btnNein = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblFrage
        '
        Me.lblFrage.Location = New System.Drawing.Point(12, 9)
        Me.lblFrage.Name = "lblFrage"
        Me.lblFrage.Size = New System.Drawing.Size(310, 45)
        Me.lblFrage.TabIndex = 0
        '
        'btnJa
        '
        Me.btnJa.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.btnJa.Location = New System.Drawing.Point(166, 62)
        Me.btnJa.Name = "btnJa"
        Me.btnJa.Size = New System.Drawing.Size(75, 23)
        Me.btnJa.TabIndex = 1
        Me.btnJa.Text = "Ja"
        Me.btnJa.UseVisualStyleBackColor = True
        '
        'btnNein
        '
        Me.btnNein.DialogResult = System.Windows.Forms.DialogResult.No
        Me.btnNein.Location = New System.Drawing.Point(247, 62)
        Me.btnNein.Name = "btnNein"
        Me.btnNein.Size = New System.Drawing.Size(75, 23)
        Me.btnNein.TabIndex = 2
        Me.btnNein.Text = "Nein"
        Me.btnNein.UseVisualStyleBackColor = True
        '
        'frmAbfrageYN
        '
        Me.AcceptButton = Me.btnJa
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnNein
        Me.ClientSize = New System.Drawing.Size(334, 97)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnNein)
        Me.Controls.Add(Me.btnJa)
        Me.Controls.Add(Me.lblFrage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAbfrageYN"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Abfrage"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblFrage As System.Windows.Forms.Label
    Friend WithEvents btnJa As System.Windows.Forms.Button
    Friend WithEvents btnNein As System.Windows.Forms.Button
End Class
