''' <summary>
''' A modal picker that lets the user choose one retail customer from a grid and hands the choice
''' back through shared global variables: customer ID, name and price level. On load it clears those
''' globals, fills the grid with every customer, then at once opens the on-screen keyboard form for
''' a name filter; clicking the filter box reopens that keyboard later. RefreshGrid joins retail
''' price-level rows to company names across two databases, matches the filter anywhere in the name
''' and binds the result with a fixed three-column layout. SELECT copies the current row into the
''' globals, CANCEL clears them, and both close the form.
''' </summary>
Public Class frmSelectCustomerSMSRetail
    ''' <summary>
    ''' Holds the last result from RefreshGrid; btnSelect compares the grid's current row against
    ''' its row count.
    ''' </summary>
    Dim ds As DataSet = Nothing

    Private Sub frmSelectProduct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            lblMesage.Text = UCase("Please Select One Customer.")
            Me.Text = UCase("Customer Selection")

            ' With the filter still empty, the pattern becomes '%%', so every customer with a
            ' non-null name is listed before the user types anything.
            RefreshGrid()

            txtFilter.Focus()
            ' Cleared first, so closing the dialog any way but SELECT leaves no customer chosen.
            g_strTableDataSelected = ""
            g_lngCurrentCustomerSMSID = 0
            g_strCurrentCustomerSMS = ""
            g_intCurrentCustomerPriceLevel = 0
            g_strKeyboard = ""

            Dim FRM As New frmKeyboard()
            ' The keyboard form trades text through g_strKeyboard: seeded with the current filter,
            ' read back on OK.
            g_strKeyboard = txtFilter.Text
            FRM.lblPrompt.Text = "CUSTOMER:"
            If FRM.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                txtFilter.Text = g_strKeyboard
                txtFilter.Focus()
                If g_strKeyboard <> "" Then
                    RefreshGrid()
                End If
            End If
            FRM.Dispose()

        Catch ex As Exception
            Dim exceptionNumber As Integer = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        grdData.Select()
        ' Item reads by column-style position, so 0, 1 and 2 are the ID, name and price level only
        ' while RefreshGrid maps them in that order.
        If ds IsNot Nothing AndAlso grdData.CurrentCell.RowNumber < ds.Tables(0).Rows.Count AndAlso Not IsDBNull(grdData.Item(grdData.CurrentCell.RowNumber, 1)) Then
            g_lngCurrentCustomerSMSID = CLng(grdData.Item(grdData.CurrentCell.RowNumber, 0))
            g_strCurrentCustomerSMS = CType(grdData.Item(grdData.CurrentCell.RowNumber, 1), String)
            g_intCurrentCustomerPriceLevel = CType(grdData.Item(grdData.CurrentCell.RowNumber, 2), Integer)
        Else
            g_lngCurrentCustomerSMSID = 0
            g_strCurrentCustomerSMS = ""
            g_intCurrentCustomerPriceLevel = 0
        End If
        ' The caller reads the globals only after the form closes, so they must be set before this
        ' line.
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        g_strTableDataSelected = ""
        g_lngCurrentCustomerSMSID = 0
        g_strCurrentCustomerSMS = ""
        g_intCurrentCustomerPriceLevel = 0
        g_strKeyboard = ""
        Me.Close()
    End Sub

    Private Sub txtFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.Click
        Dim FRM As New frmKeyboard()
        g_strKeyboard = txtFilter.Text
        FRM.lblPrompt.Text = "CUSTOMER:"
        If FRM.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            txtFilter.Text = g_strKeyboard
            txtFilter.Focus()
            ' An empty entry clears the box but keeps the rows from the last filter.
            If g_strKeyboard <> "" Then
                RefreshGrid()
            End If
        End If
        FRM.Dispose()
    End Sub
    Private Sub RefreshGrid()
        ' Doubling quotes keeps the filter inside the literal; for example, O'Neil becomes
        ' '%O''Neil%'. The inner join keeps only ProductRetail rows whose company ID exists in
        ' Company.
        Dim strSQL As String = "SELECT T1.fldProductRetailCompanyID, T1.fldProductRetailLevel, T2.CompanyID, T2.CompanyName" &
            " FROM " & g_strDatabaseNamePCS & ".dbo.ProductRetail T1 inner join " &
            g_strDatabaseNameSMS & ".dbo.Company T2 ON T1.fldProductRetailCompanyID = T2.CompanyID" &
            " WHERE T2.CompanyName Like '%" & txtFilter.Text.Replace("'", "''") & "%'"

        ds = ReturnSQLDatabaseTableDataset(strSQL)
        ' The table is renamed so it matches the style's MappingName; without a match the grid
        ' ignores the style and its columns.
        ds.Tables(0).TableName = "tblCustomers"
        grdData.DataSource = ds.Tables(0)
        grdData.TableStyles(0).MappingName = "tblCustomers"
        grdData.TableStyles(0).PreferredColumnWidth = 270
        grdData.TableStyles(0).PreferredRowHeight = 20
        ' Only the three mapped column styles are shown, so CompanyID from the query stays hidden
        ' even though it is returned.
        grdData.TableStyles(0).GridColumnStyles(0).MappingName = "fldProductRetailCompanyID"
        grdData.TableStyles(0).GridColumnStyles(0).Width = 50
        grdData.TableStyles(0).GridColumnStyles(1).MappingName = "CompanyName"
        grdData.TableStyles(0).GridColumnStyles(1).Width = 255
        grdData.TableStyles(0).GridColumnStyles(2).MappingName = "fldProductRetailLevel"
        grdData.TableStyles(0).GridColumnStyles(2).Width = 45
        ds.Dispose()
    End Sub
    Private Sub txtFilter_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.TextChanged

    End Sub
End Class
