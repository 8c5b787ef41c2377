' The project's resources (My.Resources). lp, the logo handed to the licence check, is a blank placeholder image.
Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Friend ReadOnly Property lp() As Global.System.Drawing.Bitmap
            Get
                Return New Global.System.Drawing.Bitmap(64, 64)
            End Get
        End Property
    End Module
End Namespace
