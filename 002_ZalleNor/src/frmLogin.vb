''' <summary>
''' Login against the accounts of the profile (Account: user and pass). CheckProfilverzeichnisse
''' reads LoginSuccess at every start, before anything shows this form, and ends the program when
''' it is False. So a profile with nothing to check (Accountsteuerung off, or no accounts) counts
''' as logged in, and otherwise the first read asks for the login.
''' </summary>
Public Class frmLogin

    Private _LoginSuccess As Boolean

    Public ReadOnly Property LoginSuccess As Boolean
        Get
            If Not selectedProfile.Accountsteuerung OrElse selectedProfile.Account Is Nothing OrElse selectedProfile.Account.Length = 0 Then Return True
            If Not _LoginSuccess AndAlso Not Me.Visible Then Me.ShowDialog()
            Return _LoginSuccess
        End Get
    End Property

    Private Sub frmLogin_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblFehler.Text = ""
        txtPasswort.Clear()
    End Sub

    ''' <summary>
    ''' A wrong user or password keeps the dialog open. The user who logs in becomes the profile's
    ''' user, the name written to the Lexware records.
    ''' </summary>
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        For Each konto As Profile.Accounts In selectedProfile.Account
            If konto.user = txtBenutzer.Text AndAlso konto.pass = txtPasswort.Text Then
                _LoginSuccess = True
                selectedProfile.user = konto.user
                Me.DialogResult = DialogResult.OK
                Me.Close()
                Return
            End If
        Next
        lblFehler.Text = "Benutzer oder Passwort falsch"
        txtPasswort.Clear()
        txtPasswort.Focus()
    End Sub

End Class
