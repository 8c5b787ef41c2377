''' <summary>
''' XML order import of the main window (frmMain.xml). The pack module reads no XML yet (its
''' reader skips .xml files), so the class has no members.
''' </summary>
Public Class xmlImport
End Class
