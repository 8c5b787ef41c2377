<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the dialogs a job opens: each open form is handed to the handler until it answers True.
''' </summary>
Friend Module Dialogs
    Friend Function Watch(handler As Func(Of Form, Boolean)) As Timer
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                                   If f.Visible AndAlso handler(f) Then
                                       t.Stop()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Friend Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    ''' <summary>Clicks a menu item of the main window, in its menu bar or under Optionen.</summary>
    Friend Sub ClickMenu(f As ZalleNor.frmMain, item As String)
        Dim items = Ctl(Of MenuStrip)(f, "MenuStrip").Items
        Dim it As ToolStripItem = If(items(item), CType(items("OptionenToolStripMenuItem"), ToolStripMenuItem).DropDownItems(item))
        it.PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks a button of a module form. The main window is not shown (its Load is the start with the licence check),
    ''' so its modules are not visible and PerformClick would do nothing: this raises Click as a click does.
    ''' </summary>
    Friend Sub Press(f As Form, button As String)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Ctl(Of Button)(f, button), {EventArgs.Empty})
    End Sub

    ''' <summary>Ends a test of the main window: the module forms are globals and leave it before it goes; then the company closes.</summary>
    Friend Sub CloseMain(f As ZalleNor.frmMain)
        Ctl(Of SplitContainer)(f, "SplitContainer1").Panel1.Controls.Clear()
        f.Dispose()
        ZalleNor.main.lc.Close()
    End Sub
End Module

''' <summary>
''' The main window as it stands after the check: shown, so that a module shown in it is visible (the label module lists
''' its articles and order types when it is first shown), with its Load (the start with the check) left out.
''' </summary>
Friend Class CheckedMain
    Inherits ZalleNor.frmMain
    Protected Overrides Sub OnLoad(e As EventArgs)
    End Sub
    Protected Overrides Sub OnShown(e As EventArgs)
    End Sub
End Class
