' Example host program for LorviLia: registers itself for updates, asks the update server
' (UPDATE_SERVER, or the setting TormeLio\LorviLia\UPDATE_SERVER) for a newer version and shows MessageBoxEx.
<Assembly: Runtime.InteropServices.Guid("6f1b0e1c-2a7d-4c55-9b1e-3d2f8a4c7e10")>

Module Example
    Sub Main()
        Dim upd As New LorviLia.Updater(Reflection.Assembly.GetExecutingAssembly, "LorviLiaExample")
        upd.CheckAndGetUpdate(True)
        LorviLia.MessageBoxEx.Show("LorviLiaExample " & LorviLia.Helper.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly).ToString & " läuft.", "LorviLia", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Module
