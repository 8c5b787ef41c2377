''' <summary>
''' Marks orders shipped without a label as franked and reports each step through the AddVersandlog
''' event. The grid overload builds a DataTable from the ticked grid rows whose Versandtyp starts
''' with "Ohne", passes it through main.FixTable and hands it to the DataTable overload. That
''' overload calls createShipmentOrder, which uses ShipmentOrders to collect each row's SheetNr and
''' then sets bStatus_frankiert = 1 for each one.
''' </summary>
Public Class VersandOhne
    Public WithEvents lw As New Lexware
    Public Event AddVersandlog(text As String, icon As frmMain.LogIcons)


    ''' <summary>
    ''' Uses singular or plural wording for the count, and returns False on an empty table without
    ''' running any update.
    ''' </summary>
    Public Function Shipment(orders As DataTable) As Boolean
        RaiseEvent AddVersandlog("Starte Validierung der Daten...", frmMain.LogIcons.Info)

        If orders.Rows.Count = 1 Then
            RaiseEvent AddVersandlog(orders.Rows.Count & " Auftrag wird geprüft", frmMain.LogIcons.Info)
        Else
            RaiseEvent AddVersandlog(orders.Rows.Count & " Aufträge werden geprüft", frmMain.LogIcons.Info)
        End If

        If orders.Rows.Count > 0 Then
            RaiseEvent AddVersandlog("Auftragsdaten werden geprüft...", frmMain.LogIcons.Info)
            Return createShipmentOrder(orders)
        Else
            RaiseEvent AddVersandlog("es wurden keine Aufträge ausgewählt", frmMain.LogIcons.Info)
        End If

        Return False
    End Function
    ''' <summary>
    ''' The export table gets one column per grid column name, so row values can be copied into it
    ''' by name.
    ''' </summary>
    Public Function Shipment(orders As DataGridViewRowCollection) As Boolean
        Dim exptab As New DataTable
        Dim found As Boolean = False

        Try
            ' An empty collection makes orders.Item(0) throw, so the catch logs the error and
            ' returns False.
            For Each spalte As DataGridViewColumn In orders.Item(0).DataGridView.Columns
                exptab.Columns.Add(spalte.Name)
            Next
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ", Export Spalten", frmMain.LogIcons.Error)
            Return False
        End Try

        For r = 0 To orders.Count - 1
            ' Only ticked rows are exported; unticked "Ohne" rows just set found.
            If orders.Item(r).Cells("Etikett").Value = True AndAlso
                orders.Item(r).Cells("Versandtyp").Value IsNot Nothing AndAlso
                orders.Item(r).Cells("Versandtyp").Value.ToString().StartsWith("Ohne") Then
                found = True
                exptab.Rows.Add()
                For col = 0 To orders.Item(r).DataGridView.Columns.Count - 1
                    Try
                        ' The value is written into the row added last. Any failure aborts the
                        ' whole export with False.
                        exptab.Rows(exptab.Rows.Count - 1)(orders.Item(r).DataGridView.Columns.Item(col).Name) = orders.Item(r).Cells(col).Value
                    Catch ex As Exception
                        RaiseEvent AddVersandlog(ex.Message & ", Export Tabelle", frmMain.LogIcons.Error)
                        Return False
                    End Try
                Next
            Else
                If orders.Item(r).Cells("Versandtyp").Value IsNot Nothing AndAlso orders.Item(r).Cells("Versandtyp").Value.ToString().StartsWith("Ohne") Then found = True
            End If
        Next
        Try
            ' If no row qualified, both remaining branches return True, so that case counts as
            ' success.
            If exptab.Rows.Count > 0 Then
                exptab = main.FixTable(exptab)
                Return Shipment(exptab)
            ElseIf found = True Then
                Return True
            Else
                Return True
            End If
        Catch ex As Exception
            RaiseEvent AddVersandlog(ex.Message & ",EXP Verarbeitung", frmMain.LogIcons.Error)
            Return False
        End Try

    End Function
    Private Function createShipmentOrder(orders As DataTable) As Boolean
        ' Nothing means the conversion failed, and then no order is updated.
        Dim DeliveryOrder() As EXP = ShipmentOrders(orders)
        Dim result As Boolean = True

        If DeliveryOrder IsNot Nothing Then
            For Each al In DeliveryOrder
                ' Doubling single quotes keeps SheetNr inside the SQL string literal.
                main.lc.ExecuteNonQuery("UPDATE FK_Auftrag Set bStatus_frankiert = 1 WHERE SheetNr = '" & Replace(al.SheetNr, "'", "''") & "'")
            Next
        Else
            result = False
        End If

        Return result
    End Function
    Private Function ShipmentOrders(orders As DataTable) As EXP()
        ' The upper bound is Rows.Count - 1, so 3 rows give elements 0 to 2. Structure elements
        ' need no New.
        Dim liste(orders.Rows.Count - 1) As EXP
        Try
            For r = 0 To orders.Rows.Count - 1
                ' A row without SheetNr or AuftragsNr throws, and then the whole list is dropped,
                ' including rows already converted.
                liste(r).SheetNr = orders.Rows.Item(r).Item("SheetNr")
                RaiseEvent AddVersandlog("Auftrag " & orders.Rows.Item(r).Item("AuftragsNr") & " konvertiert", frmMain.LogIcons.Success)
            Next
            Return liste
        Catch ex As Exception
            RaiseEvent AddVersandlog("Fehler bei der Verarbeitung des Auftrags (" & ex.Message & ")", frmMain.LogIcons.Error)
            Return Nothing
        End Try
    End Function

    Private Structure EXP
        Dim SheetNr As String

    End Structure

End Class
