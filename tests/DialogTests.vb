Imports ZalleNor

''' <summary>
''' The dialogs the program opens, each driven through its controls.
''' </summary>
Public Class DialogTests

    <Fact>
    Public Sub MandantSetsLexwareDatabaseToTheChosenCompany()
        ' frmMandant lists the companies it finds, so one must be open before the dialog is shown.
        main.lc = CompanyDb.Connect()
        main.selectedProfile = New Profile
        ' Watch polls the visible forms every 100 ms on the UI thread while ShowDialog runs its
        ' message loop. The handler picks the first company and clicks OK.
        Watch(Function(f)
                  If f.Name <> "frmMandant" Then Return False
                  Ctl(Of ListBox)(f, "lstMandant").SelectedIndex = 0
                  Ctl(Of Button)(f, "OK_Button").PerformClick()
                  Return True
              End Function)
        Assert.Equal(DialogResult.OK, New frmMandant().ShowDialog())
        ' The name the dialog stored in LexwareDatabase must be one that a connect to that company
        ' succeeds with.
        main.lc.Company = main.selectedProfile.LexwareDatabase
        Assert.True(main.lc.ConnectToCompany())
    End Sub

    <Fact>
    Public Sub LoginSucceedsWithTheRightPasswordOnly()
        main.selectedProfile = New Profile With {.Accountsteuerung = True, .Account = {New Profile.Accounts With {.user = "lager", .pass = "geheim"}}}
        Dim fehler As String = Nothing
        Dim nachFalschem As Boolean = True
        ' fehler doubles as the pass flag. On the first tick the wrong password is sent, the error
        ' text and LoginSuccess are kept, and False keeps the watch running. The dialog stays
        ' open, so the next tick sends the right password and ends the watch.
        Watch(Function(f)
                  If f.Name <> "frmLogin" Then Return False
                  Ctl(Of TextBox)(f, "txtBenutzer").Text = "lager"
                  Ctl(Of TextBox)(f, "txtPasswort").Text = If(fehler Is Nothing, "falsch", "geheim")
                  Ctl(Of Button)(f, "OK_Button").PerformClick()
                  If fehler IsNot Nothing Then Return True
                  fehler = Ctl(Of Label)(f, "lblFehler").Text
                  nachFalschem = CType(f, frmLogin).LoginSuccess
                  Return False
              End Function)
        ' Reading LoginSuccess on a new frmLogin is what brings up the login, since the watch acts
        ' only on visible forms.
        Assert.True(New frmLogin().LoginSuccess)
        Assert.Equal("Benutzer oder Passwort falsch", fehler)
        Assert.False(nachFalschem)
        Assert.Equal("lager", main.selectedProfile.user)
    End Sub

    <Fact>
    Public Sub LoginIsNotAskedWhenTheProfileHasNoAccounts()
        main.selectedProfile = New Profile
        Dim gefragt As Boolean = False
        ' The timer is kept because this handler must never fire. If it did, it would close the
        ' form so that the test does not hang.
        Dim t = Watch(Function(f)
                          If f.Name <> "frmLogin" Then Return False
                          gefragt = True
                          f.Close()
                          Return True
                      End Function)
        Assert.True(New frmLogin().LoginSuccess)
        ' No handler call returns True here, so the watch is stopped by hand to keep it from
        ' ticking into later tests.
        t.Stop()
        Assert.False(gefragt)
    End Sub

    <Fact>
    Public Sub PaketgewichtReturnsTheWeightTypedAndRefusesAnEmptyOne()
        Dim leerAbgelehnt As Boolean = False
        Watch(Function(f)
                  If f.Name <> "frmPaketgewicht" Then Return False
                  Dim txt = Ctl(Of TextBox)(f, "txtGewicht")
                  ' The text is set and then cleared so that the change handling sees an empty
                  ' field. The OK button must then be disabled.
                  txt.Text = "2,5"
                  txt.Text = ""
                  leerAbgelehnt = Not Ctl(Of Button)(f, "OK_Button").Enabled
                  txt.Text = "2,5"
                  Ctl(Of Button)(f, "OK_Button").PerformClick()
                  Return True
              End Function)
        Dim dlg As New frmPaketgewicht("AB-1001", "Muster GmbH, 12345, Musterstadt", 1, 2, 0)
        Assert.Equal(DialogResult.OK, dlg.ShowDialog())
        Assert.True(leerAbgelehnt)
        ' The typed "2,5" must come back as 2.5.
        Assert.Equal(2.5, dlg.Gewicht)
    End Sub

    <Fact>
    Public Sub AbsenderWritesTheSenderFields()
        main.selectedProfile = New Profile
        Watch(Function(f)
                  If f.Name <> "frmAbsender" Then Return False
                  Ctl(Of TextBox)(f, "txtFirma").Text = "Muster GmbH"
                  Ctl(Of TextBox)(f, "txtStrasse").Text = "Hauptstraße"
                  Ctl(Of TextBox)(f, "txtHausNr").Text = "5"
                  Ctl(Of TextBox)(f, "txtPlz").Text = "12345"
                  Ctl(Of TextBox)(f, "txtOrt").Text = "Musterstadt"
                  Ctl(Of Button)(f, "OK_Button").PerformClick()
                  Return True
              End Function)
        Assert.Equal(DialogResult.OK, New frmAbsender().ShowDialog())
        Dim p = main.selectedProfile
        ' Every sender field typed into the dialog must land in its own v_Absender field of the
        ' selected profile.
        Assert.Equal({"Muster GmbH", "Hauptstraße", "5", "12345", "Musterstadt"}, {p.v_AbsenderFirma, p.v_AbsenderStrasse, p.v_AbsenderHausNr, p.v_AbsenderPlz, p.v_AbsenderOrt})
    End Sub

End Class
