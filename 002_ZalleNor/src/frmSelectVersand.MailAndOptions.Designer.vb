Partial Class frmSelectVersand
    Inherits System.Windows.Forms.Form

End Class
