<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPack
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' list throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components
            ' must not be touched. The components field stays Nothing until a component needs the
            ' container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private ordermain As IPluginLP.order
    ''' <summary>
    ''' This is a Visual Basic Collection, so indexes start at 1, not 0.
    ''' </summary>
    Dim orders As Collection

    Public AuftragsKennung As Integer
    Public AuftragsNr As String
End Class
