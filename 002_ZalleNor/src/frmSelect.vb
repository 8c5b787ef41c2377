' Replaces the selected profile's log and PDF export directories with defaults under the user's
' application-data folder when they don't exist, and exits the application when login did not
' succeed.
Partial Public Class frmSelect
    Inherits System.Windows.Forms.Form

    Public Sub CheckProfilverzeichnisse()

        ' prüfen der Profileinstellungen ob möglich
        If frmLogin.LoginSuccess Then
            ' An existing directory is kept; only a missing one gets the default.
            If Not IO.Directory.Exists(selectedProfile.Logverzeichnis) Then
                selectedProfile.Logverzeichnis = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor\Log"
            End If

            If Not IO.Directory.Exists(selectedProfile.AuftragsExPDFDir) Then
                selectedProfile.AuftragsExPDFDir = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor"
            End If
            ' This second PDF directory falls back to the same folder as the first one.
            If Not IO.Directory.Exists(selectedProfile.AuftragsExPDFDirRG) Then
                selectedProfile.AuftragsExPDFDirRG = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\TormeLio\ZalleNor"
            End If
        Else
            Application.Exit()
        End If

    End Sub

End Class
