Partial Class frmSelect
    Inherits System.Windows.Forms.Form

End Class
