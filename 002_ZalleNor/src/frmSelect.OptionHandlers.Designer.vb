Partial Class frmSelect
    Inherits System.Windows.Forms.Form

#Disable Warning
#Enable Warning

End Class
