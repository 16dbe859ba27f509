' Sets up the on-screen state of the order-picking form. It styles both order grids the same way
' and builds the window title from global settings. It also updates two labels safely from any
' thread and shows, hides or rearranges controls according to feature flags and the application
' mode. None of these routines calls another, so the rest of the form decides when each runs.
Partial Public Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

    Private Sub IniGridLayouts()
        'dgPendingOrders
        dgPendingOrders.SyncWithCurrencyManager = False
        ' Both grids get the same settings: no row selectors, multi-column sorting from header
        ' clicks, no column selection, a white-on-blue active row and cell, and a vertical
        ' scrollbar only.
        dgPendingOrders.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        dgPendingOrders.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        dgPendingOrders.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
        dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
        dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
        dgPendingOrders.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical

        'dgPendingOrderDetails
        dgPendingOrderDetails.SyncWithCurrencyManager = False
        dgPendingOrderDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.False
        dgPendingOrderDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        dgPendingOrderDetails.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
        dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
        dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
        dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
        dgPendingOrderDetails.DisplayLayout.Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Vertical
    End Sub
    Private Sub SetFormText()
        Me.Text = "PCS - Espera Interface"
        ' The last-synced time is added only when scheduled syncing is on; otherwise the title
        ' ends at the operator.
        If g_blnSyncSchedule = True Then
            Me.Text = Me.Text & String.Format(" - Version {0} - IP: {1} - Operator: {2} - Last Synced: {3}",
                Application.ProductVersion, g_strCurrIPAddress, g_strCurrentOperator, g_AppSettings.LastSynced)
        Else
            Me.Text = Me.Text & String.Format(" - Version {0} - IP: {1} - Operator: {2}",
                Application.ProductVersion, g_strCurrIPAddress, g_strCurrentOperator)
        End If
    End Sub
    Private Sub SetLabelPrompText(ByVal strText As String)
        Try

            ' When called from a worker thread, the method re-invokes itself on the UI thread
            ' through the delegate. Invoke waits until that call finishes, so the label is updated
            ' before the caller continues.
            If Me.lblPrompt.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetLabelPrompText)
                Me.Invoke(d, New Object() {strText})
            Else
                Me.lblPrompt.Text = strText
                ' DoEvents lets the label repaint at once, even while the UI thread is busy with
                ' longer work.
                Application.DoEvents()
            End If
        Catch ex As Exception
            ' Failures are shown to the user rather than rethrown, so a bad label update never
            ' stops the caller.
            clsMethods.ShowMessage("SetLabelPrompText() Error:" & ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub SetLabelOrderNotesText(ByVal strText As String)
        Try
            ' Uses the same marshal-then-set pattern as SetLabelPrompText, but for the order note
            ' label.
            If Me.lblOrderNote.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetLabelOrderNotesText)
                Me.Invoke(d, New Object() {strText})
            Else
                Me.lblOrderNote.Text = strText
                Application.DoEvents()
            End If
        Catch ex As Exception
            clsMethods.ShowMessage("SetLabelOrderNotesText() Error:" & ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub ShowHideControls()
        Try
            'Show/Hide Adjust Qty Button
            Me.btnAdjustQty.Visible = g_AppSettings.EnableAdjustQtyButton

            'Show/Hide Adjust WGT Button
            Me.btnAdjustWGT.Visible = g_AppSettings.EnableAdjustWeightButton

            'Show/Hide Reset Line Button
            Me.btnResetLinePick.Visible = g_AppSettings.EnableResetLineButton

            'Show/Hide Search Customer Button
            Me.btnSearch.Visible = g_AppSettings.EnableSearchCustomertButton

            ' Customer mode keeps the designer layout and only relabels the button. Any mode other
            ' than these two leaves the button text and grid sizes unchanged.
            If g_ApplicationMode = ApplicationMode.PickOrderByCustomer Then
                Me.btnSearch.Text = "SEARCH CUSTOMER"
            ElseIf g_ApplicationMode = ApplicationMode.PickOrderByProduct Then
                Me.btnSearch.Text = "SEARCH PRODUCT"
                ' In product mode the orders grid is narrowed to 581 pixels. The details grid
                ' moves to x=597 at the same height of 366, so the two grids sit side by side.
                Me.dgPendingOrders.Size = New Size(581, 366)
                Me.dgPendingOrderDetails.Location = New Point(597, 103)
                Me.dgPendingOrderDetails.Size = New Size(397, 366)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage("ShowHideControls() Error: " & ex.Message, "Error", False, Nothing)
        End Try
    End Sub

End Class
