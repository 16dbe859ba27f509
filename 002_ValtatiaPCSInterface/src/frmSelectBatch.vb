''' <summary>
''' Lets the user pick a batch for a date chosen in a month calendar and returns it through the
''' BatchID, BatchNo and BatchDescription properties. Loading the form and each date selection run
''' PopulateGrid, which fetches that day's batches into m_dtData and binds them to the grid.
''' btnSelect reads the highlighted row back out of m_dtData, while btnSelectBatch0 returns zeros.
''' Setting DialogResult closes the form when it is shown modally, so the caller reads the
''' properties after an OK result.
''' </summary>
Public Class frmSelectBatch
    ''' <summary>
    ''' Holds the batches from the last fetch. It starts empty, so a click on btnSelect before any
    ''' fetch gets the no-batch message.
    ''' </summary>
    Dim m_dtData As New DataTable
    Public Property BatchID() As Long = 0
    Public Property BatchNo() As Long = "0"
    Public Property BatchDescription() As String = ""

    Private Sub PopulateGrid()
        Dim SelDate As DateTime
        SelDate = mclDate.SelectionStart

        ' The selected day is passed as both ends of the range, so only batches of that one date
        ' are listed.
        m_dtData = clsDbBatch.GetBatches(SelDate, SelDate)

        ' The table name must equal the table style's MappingName below, or the grid will not
        ' apply that style and its widths.
        m_dtData.TableName = "tblBatch"

        grdData.DataSource = m_dtData

        ' Table style 0 and column styles 0 to 6 must already exist on the grid, or these indexers
        ' throw.
        grdData.TableStyles(0).MappingName = "tblBatch"
        grdData.TableStyles(0).PreferredColumnWidth = 270
        grdData.TableStyles(0).PreferredRowHeight = 40


        ' These names must match the column names in the batch table, because btnSelect_Click
        ' reads "ID", "No" and "Description" by name.
        grdData.TableStyles(0).GridColumnStyles(0).MappingName = "ID"
        grdData.TableStyles(0).GridColumnStyles(0).Width = 50

        grdData.TableStyles(0).GridColumnStyles(1).MappingName = "No"
        grdData.TableStyles(0).GridColumnStyles(1).Width = 120

        grdData.TableStyles(0).GridColumnStyles(2).MappingName = "Date"
        grdData.TableStyles(0).GridColumnStyles(2).Width = 75

        grdData.TableStyles(0).GridColumnStyles(3).MappingName = "Description"
        grdData.TableStyles(0).GridColumnStyles(3).Width = 180

        grdData.TableStyles(0).GridColumnStyles(4).MappingName = "Specie"
        grdData.TableStyles(0).GridColumnStyles(4).Width = 80

        grdData.TableStyles(0).GridColumnStyles(5).MappingName = "Comment"
        grdData.TableStyles(0).GridColumnStyles(5).Width = 120

        grdData.TableStyles(0).GridColumnStyles(6).MappingName = "Count"
        grdData.TableStyles(0).GridColumnStyles(6).Width = 50
    End Sub

    Private Sub frmSelectBatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mclDate.SelectionStart = System.DateTime.Today
            PopulateGrid()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub mclDate_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles mclDate.DateSelected
        Try
            PopulateGrid()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSelectBatch0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectBatch0.Click
        ' Returns OK rather than Cancel, with an ID of 0 and an empty description.
        BatchID = 0
        BatchNo = 0
        BatchDescription = ""
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Dim iRowSelected As Integer

        If m_dtData.Rows.Count = 0 Then
            clsMethods.ShowMessage("There are no Batchs to select for today." & vbCrLf & _
                    "Please make sure there is Batch information in the system and try again.", _
                    "No Batch Data for Today", False, Nothing)
            Exit Sub
        End If

        ' The grid is focused before CurrentCell is read. RowNumber is used directly as an index
        ' into m_dtData, so the third grid row reads Rows(2).
        grdData.Select()
        iRowSelected = grdData.CurrentCell.RowNumber

        BatchID = m_dtData.Rows(iRowSelected)("ID")
        BatchNo = m_dtData.Rows(iRowSelected)("No")
        BatchDescription = m_dtData.Rows(iRowSelected)("Description").ToString()

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

End Class
