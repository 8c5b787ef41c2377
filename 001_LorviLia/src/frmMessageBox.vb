''' <summary>
''' Dialog form that MessageBoxEx.Show fills in, shows modally and disposes.
''' </summary>
Public Class frmMessageBox

End Class
