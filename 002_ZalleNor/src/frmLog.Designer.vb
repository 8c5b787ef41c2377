<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLog))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lstLog = New System.Windows.Forms.ListView()
        Me.colIcon = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colModule = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colDesc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colRow = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.imgIcons = New System.Windows.Forms.ImageList(Me.components)
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lstLog)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(800, 450)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Log"
        '
        'lstLog
        '
        Me.lstLog.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colIcon, Me.colModule, Me.colRow, Me.colDesc})
        Me.lstLog.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstLog.FullRowSelect = True
        Me.lstLog.GridLines = True
        Me.lstLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstLog.LargeImageList = Me.imgIcons
        Me.lstLog.Location = New System.Drawing.Point(3, 16)
        Me.lstLog.MultiSelect = False
        Me.lstLog.Name = "lstLog"
        Me.lstLog.RightToLeftLayout = True
        Me.lstLog.Size = New System.Drawing.Size(794, 431)
        Me.lstLog.SmallImageList = Me.imgIcons
        Me.lstLog.TabIndex = 1
        Me.lstLog.UseCompatibleStateImageBehavior = False
        Me.lstLog.View = System.Windows.Forms.View.Details
        '
        'colIcon
        '
        Me.colIcon.Text = ""
        Me.colIcon.Width = 24
        '
        'colModule
        '
        Me.colModule.Text = "Modul"
        Me.colModule.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colModule.Width = 100
        '
        'colDesc
        '
        Me.colDesc.Text = "Ausgabe"
        Me.colDesc.Width = 1000
        '
        'colRow
        '
        Me.colRow.Text = "Zeit/Zeile"
        Me.colRow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.colRow.Width = 100
        '
        'imgIcons
        '
        Me.imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        ' The resx holds no ImageStream: blank placeholder images, one per key below.
        If Me.imgIcons.Images.Count = 0 Then Me.imgIcons.Images.AddRange({New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16), New System.Drawing.Bitmap(16, 16)})
        Me.imgIcons.TransparentColor = System.Drawing.Color.Transparent
        Me.imgIcons.Images.SetKeyName(0, "accept.png")
        Me.imgIcons.Images.SetKeyName(1, "exclamation.png")
        Me.imgIcons.Images.SetKeyName(2, "error.png")
        Me.imgIcons.Images.SetKeyName(3, "information.png")
        '
        'frmLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GroupBox2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmLog"
        Me.Text = "frmLog"
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lstLog As System.Windows.Forms.ListView
    Friend WithEvents colIcon As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRow As System.Windows.Forms.ColumnHeader
    Friend WithEvents colModule As System.Windows.Forms.ColumnHeader
    Friend WithEvents imgIcons As System.Windows.Forms.ImageList
End Class
