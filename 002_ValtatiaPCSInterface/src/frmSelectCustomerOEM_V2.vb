' Shows customer OEM records matching a filter text in a grid and lets the user pick one, acting
' as a modal selection dialog. Load and each keypad entry call LoadData, which refreshes m_dtData
' and the grid together. Select copies the current row's first two columns into shared global
' variables before returning OK. Cancel returns without touching those globals.
Partial Public Class frmSelectCustomerOEM_V2
#Region "Froms Member Variables"
    ''' <summary>
    ''' The latest query result, which btnSelect_Click checks before reading the grid.
    ''' </summary>
    Private m_dtData As DataTable
#End Region

#Region "Froms Method & Function"
    Private Sub LoadData()
        Dim strPartNR As String = txtFilter.Text.Trim
        m_dtData = clsDbPCSCustomerOEM.GetCustomerOEMByDesc(strPartNR)
        grdData.DataSource = m_dtData
    End Sub

    Private Sub frmSelectCustomerOEM_V2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            lblMesage.Text = "Please Select Configuration."

            LoadData()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtFilter_Click(sender As Object, e As EventArgs) Handles txtFilter.Click
        Try
            Dim tb As TextBox = txtFilter

            Using f As New frmKeypadAlpha
                ' Only an OK from the keypad replaces the filter and reloads, so the grid remains
                ' unchanged after a cancelled keypad.
                If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txtFilter.Text = f.Value
                    LoadData()
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' Rows are read only when the last load returned at least one.
        If m_dtData IsNot Nothing AndAlso m_dtData.Rows.Count > 0 Then
            grdData.Select()
            ' Column 0 is stored both as text and, via CLng, as the OEM ID, so it must hold a
            ' numeric value.
            g_strTableDataSelected = CStr(grdData.Item(grdData.CurrentCell.RowNumber, 0))
            g_lngCurrentCustomerOEMID = CLng(grdData.Item(grdData.CurrentCell.RowNumber, 0))
            g_strCurrentCustomerOEMDescription = CStr(grdData.Item(grdData.CurrentCell.RowNumber, 1))
            ' Setting DialogResult closes the modal form and hands OK to the caller, which can
            ' then read the globals.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            clsMethods.ShowMessage("Please select a record.", "Information", False, Nothing)
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
#End Region
End Class
