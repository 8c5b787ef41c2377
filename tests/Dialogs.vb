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
End Module
