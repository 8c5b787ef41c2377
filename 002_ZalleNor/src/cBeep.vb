''' <summary>
''' Acoustic signal of the main window (frmMain.beep). Nothing calls a member of it yet.
''' </summary>
Public Class cBeep
End Class
