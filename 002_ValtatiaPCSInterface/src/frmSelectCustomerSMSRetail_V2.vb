''' <summary>
''' Shows a filterable grid of retail companies for an optional date range and run number, and lets
''' the user pick one. Choosing a row copies its ID, price level and name into shared globals and
''' closes the form with OK. The constructors store the settings, Load fills the grid, and tapping
''' the filter box opens an on-screen keypad, then reloads. When price level is excluded, a
''' placeholder row is put first and the price column is hidden.
''' </summary>
Public Class frmSelectCustomerSMSRetail_V2
    Private m_blnIncludePriceLevel As Boolean = True
    Private m_dtData As DataTable
    Private Sub LoadData(ByVal blnIncludePriceLevel As Boolean)
        Dim strFilter As String = txtFilter.Text.Trim
        ' Each reload replaces m_dtData with a fresh result for the current filter text. With the
        ' first constructor, the dates stay DateTime.MinValue and the run number stays empty.
        m_dtData = clsDbSMSCompany.GetCompanyRetail(strFilter, blnIncludePriceLevel, m_dtStartDate, m_dtEndDate, m_strRunNo)
        If m_blnIncludePriceLevel = False Then
            Dim dr As DataRow = m_dtData.NewRow()
            dr("fldProductRetailLevel") = 0
            dr("CompanyID") = -1
            dr("CompanyName") = ""
            ' InsertAt(dr, 0) puts the placeholder at the top, and it counts in lblTotalRecords.
            m_dtData.Rows.InsertAt(dr, 0)
        End If
        grdData.DataSource = m_dtData
        lblTotalRecords.Text = m_dtData.Rows.Count.ToString()
    End Sub
    Public Sub New(Optional blnIncludePriceLevel As Boolean = True)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        m_blnIncludePriceLevel = blnIncludePriceLevel
    End Sub

    ''' <summary>
    ''' Assigning Nothing to a DateTime gives DateTime.MinValue, not a null value.
    ''' </summary>
    Private m_dtStartDate As DateTime = Nothing
    Private m_dtEndDate As DateTime = Nothing
    Private m_strRunNo As String = ""
    Public Sub New(dtStartDate As DateTime, dtEndDate As DateTime, strRunNo As String, Optional blnIncludePriceLevel As Boolean = True)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_blnIncludePriceLevel = blnIncludePriceLevel
        m_dtStartDate = dtStartDate
        m_dtEndDate = dtEndDate
        m_strRunNo = strRunNo
    End Sub

    Private Sub frmSelectCustomerSMSRetail_V2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            lblMesage.Text = "Please Select a Customer:"
            LoadData(m_blnIncludePriceLevel)
            If m_blnIncludePriceLevel = False Then
                colPriceLevel.Width = 0
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtFilter_Click(sender As Object, e As EventArgs) Handles txtFilter.Click
        Try
            With txtFilter
                Using objFrm As New frmKeypadAlpha()
                    If objFrm.ShowDialog() = DialogResult.OK Then
                        txtFilter.Text = objFrm.Value
                        LoadData(m_blnIncludePriceLevel)

                    End If
                End Using
            End With
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        ' When the placeholder row was added, the count is at least 1. So the message can only
        ' appear when price level is included and nothing matched.
        If m_dtData.Rows.Count > 0 Then
            grdData.Select()
            ' Cells are read by position: column 0 is the ID, 1 the price level, 2 the name.
            ' Picking the placeholder row yields -1, 0 and an empty name.
            g_intCurrentCustomerID = CInt(grdData(grdData.CurrentCell.RowNumber, 0))
            g_intCurrentCustomerPriceLevel = CInt(grdData(grdData.CurrentCell.RowNumber, 1))
            g_strCurrentCustomerName = CStr(grdData(grdData.CurrentCell.RowNumber, 2))
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            clsMethods.ShowMessage("Please select a record.", "Information", False, Nothing)

        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
End Class
