''' <summary>
''' Lists active customer configurations filtered by g_strKeyboard, and returns the chosen code and
''' description through globals.
''' </summary>
Public Class frmSelectCustomerOEM

    Private ds As DataSet = Nothing

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub frmSelectProduct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strSQLQuery As String

        Try

            lblMesage.Text = UCase("Please Select Configuration.")
            ' Set caption text.
            Me.Text = UCase("Configuration Selection")

            ' Single quotes are doubled so a quote in the filter stays inside the LIKE literal.
            ' The % and _ characters in the filter still act as wildcards. An empty filter matches
            ' every non-null description.
            strSQLQuery = "SELECT TOP 100 PERCENT fldCustomerOEMID AS ID, fldCustomerOEMDescription AS Customer FROM dbo.CustomerOEM WHERE (fldCustomerOEMActive = 1) AND (fldCustomerOEMDescription LIKE '%" + Replace(g_strKeyboard, "'", "''") + "%') ORDER BY ID"

            ' Populate dataset with all active customer configurations whose description matches the filter text.
            ds = ReturnSQLDatabaseTableDataset(strSQLQuery)

            ' Set table name in the dataset.
            ds.Tables(0).TableName = "tblCustomerOEM"
            ' Assign dataset to the data grid component, attaching data from dataset to data grid component.
            grdData.DataSource = ds.Tables(0)
            ' Define columns mapping name.
            grdData.TableStyles(0).MappingName = "tblCustomerOEM"
            ' Mapping names must equal the query aliases ID and Customer, or the columns show
            ' blank. These widths override the designer's 200.
            grdData.TableStyles(0).PreferredColumnWidth = 270
            grdData.TableStyles(0).PreferredRowHeight = 32
            grdData.TableStyles(0).GridColumnStyles(0).MappingName = "ID"
            grdData.TableStyles(0).GridColumnStyles(0).Width = 90
            grdData.TableStyles(0).GridColumnStyles(1).MappingName = "Customer"
            grdData.TableStyles(0).GridColumnStyles(1).Width = 370
            ' Deallocate all resources used by dataset.
            ds.Dispose()
            ' Ensure text box has keyboard focus so a Barcode or keyboard is ready to be processed.
            txtFilter.Focus()

        Catch ex As Exception

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & _
                            "Exception Information :" & ex.ToString, _
                            "Exception", _
                            MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click

        ' Nothing to select when the grid has no rows.
        If grdData.DataSource Is Nothing OrElse CType(grdData.DataSource, DataTable).Rows.Count = 0 Then Exit Sub
        ' Get current data grid screen focus.
        grdData.Select()
        ' Set public variable value with the code of the selected record in the data grid component.
        g_strTableDataSelected = grdData.Item(grdData.CurrentCell.RowNumber, 0)
        ' Column 0 is the ID, so it is stored both as text and as the Long configuration ID.
        g_lngCurrentCustomerOEMID = grdData.Item(grdData.CurrentCell.RowNumber, 0)
        g_strCurrentCustomerOEMDescription = grdData.Item(grdData.CurrentCell.RowNumber, 1)
        ' Close current window.
        Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Clearing g_strKeyboard as well means the next load lists every active configuration.
        g_strTableDataSelected = ""
        g_lngCurrentCustomerOEMID = 0
        g_strCurrentCustomerOEMDescription = ""
        g_strKeyboard = ""
        Close()

    End Sub

    Private Sub txtFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilter.Click

        Dim frmKeyboard As New frmKeyboard
        Dim strSQLQuery As String

        ' Seeds the keyboard with the current filter. Its text only comes back on OK.
        g_strKeyboard = txtFilter.Text

        If frmKeyboard.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then

            txtFilter.Text = g_strKeyboard
            txtFilter.Focus()

            ' An empty entry leaves the previous list on screen.
            If g_strKeyboard <> "" Then

                strSQLQuery = "SELECT TOP 100 PERCENT fldCustomerOEMID AS ID, fldCustomerOEMDescription AS Customer FROM dbo.CustomerOEM WHERE (fldCustomerOEMActive = 1) AND (fldCustomerOEMDescription LIKE '%" + Replace(g_strKeyboard, "'", "''") + "%') ORDER BY fldCustomerOEMID"

                ' Populate dataset with all active customer configurations whose description matches the filter text.
                ds = ReturnSQLDatabaseTableDataset(strSQLQuery)

                ' Set table name in the dataset.
                ds.Tables(0).TableName = "tblCustomerOEM"
                ' Assign dataset to the data grid component, attaching data from dataset to data grid component.
                grdData.DataSource = ds.Tables(0)
                ' Define columns mapping name.
                grdData.TableStyles(0).MappingName = "tblCustomerOEM"
                grdData.TableStyles(0).PreferredColumnWidth = 270
                grdData.TableStyles(0).PreferredRowHeight = 32
                grdData.TableStyles(0).GridColumnStyles(0).MappingName = "ID"
                grdData.TableStyles(0).GridColumnStyles(0).Width = 90
                grdData.TableStyles(0).GridColumnStyles(1).MappingName = "Customer"
                grdData.TableStyles(0).GridColumnStyles(1).Width = 370
                ' Deallocate all resources used by dataset.
                ds.Dispose()

            End If

        End If

        ' ShowDialog does not dispose the form on close, so it is disposed here.
        frmKeyboard.Dispose()

    End Sub

    ''' <summary>
    ''' Same query as on load, but sorted by description instead of ID.
    ''' </summary>
    Private Sub RefreshGrid()

        Dim strSQLQuery As String

        strSQLQuery = "SELECT TOP 100 PERCENT fldCustomerOEMID AS ID, fldCustomerOEMDescription AS Customer FROM dbo.CustomerOEM WHERE (fldCustomerOEMActive = 1) AND (fldCustomerOEMDescription LIKE '%" + Replace(g_strKeyboard, "'", "''") + "%') ORDER BY fldCustomerOEMDescription"

        ' Populate dataset with all active customer configurations whose description matches the filter text.
        ds = ReturnSQLDatabaseTableDataset(strSQLQuery)

        ' Set table name in the dataset.
        ds.Tables(0).TableName = "tblCustomerOEM"
        ' Assign dataset to the data grid component, attaching data from dataset to data grid component.
        grdData.DataSource = ds.Tables(0)
        ' Define columns mapping name.
        grdData.TableStyles(0).MappingName = "tblCustomerOEM"
        grdData.TableStyles(0).PreferredColumnWidth = 270
        grdData.TableStyles(0).PreferredRowHeight = 32
        grdData.TableStyles(0).GridColumnStyles(0).MappingName = "ID"
        grdData.TableStyles(0).GridColumnStyles(0).Width = 90
        grdData.TableStyles(0).GridColumnStyles(1).MappingName = "Customer"
        grdData.TableStyles(0).GridColumnStyles(1).Width = 370
        ' Deallocate all resources used by dataset.
        ds.Dispose()

    End Sub


End Class
