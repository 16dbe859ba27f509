' Lists the tray transactions recorded on this computer for one chosen day, narrowed by company,
' product code and serial number, and deletes the ticked ones. LoadData fetches the rows through
' one of two data classes, chosen by g_blnEnableTransactionTrayRecord, and binds them to the grid.
' When m_blnReloadCompanyList is set, it also rebuilds the company list from the rows it fetched.
' The grid layout handler adds an unbound tick-box column, which btnDelete_Click reads. For each
' deleted tray, the delete handler lowers the matching order item's quantity and weight and
' removes the grid row.
Imports Infragistics.Win.UltraWinGrid

Public Class frmPickOrderTrayHistory
    ''' <summary>
    ''' Key of the unbound Boolean column that dgTransactions_InitializeLayout adds and
    ''' btnDelete_Click reads to find the ticked rows.
    ''' </summary>
    Private Const SELECTED_COLUMN_NAME As String = "colSelect"
    ''' <summary>
    ''' Starts True so the first LoadData builds the company list, and txtDateFrom_Click sets it
    ''' again when the day changes. While it is True, LoadData ignores the combo, because the combo
    ''' still holds the previous day's companies.
    ''' </summary>
    Private m_blnReloadCompanyList As Boolean = True
    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Runs as the grid builds each tick box and fits the check indicator into a square of the
    ''' cell's shorter side, centred. For a 60x48 cell at X 10, Y 20, the side is 48, X becomes
    ''' 10+(60-48)/2=16 and Y stays 20.
    ''' </summary>
    Private Class CheckBoxCreationFilter
        Implements Infragistics.Win.IUIElementCreationFilter

        Private Sub AfterCreateChildElements(ByVal parent As Infragistics.Win.UIElement) Implements Infragistics.Win.IUIElementCreationFilter.AfterCreateChildElements
            If TypeOf parent Is Infragistics.Win.CheckEditorCheckBoxUIElement Then
                Dim checkIndicatorElement As Infragistics.Win.UIElement = parent.GetDescendant(GetType(Infragistics.Win.CheckIndicatorUIElement))
                If (checkIndicatorElement IsNot Nothing) Then
                    Dim module1check As Integer = Math.Min(parent.Rect.Width, parent.Rect.Height)
                    Dim checkX As Integer = parent.Rect.X + (parent.Rect.Width - module1check) / 2
                    Dim checkY As Integer = parent.Rect.Y + (parent.Rect.Height - module1check) / 2
                    Dim checkRect As New Drawing.Rectangle(checkX, checkY, module1check, module1check)
                    checkIndicatorElement.Rect = checkRect
                End If
            End If
        End Sub

        ''' <summary>
        ''' Returning False lets the grid create the child elements itself, so only
        ''' AfterCreateChildElements adjusts them.
        ''' </summary>
        Private Function BeforeCreateChildElements(ByVal parent As Infragistics.Win.UIElement) As Boolean Implements Infragistics.Win.IUIElementCreationFilter.BeforeCreateChildElements
            Return False
        End Function
    End Class

    Private _RecordDeleted As Boolean = False
    ''' <summary>
    ''' Public so code holding this form can read it. Only btnDelete_Click writes it, and only ever
    ''' to True.
    ''' </summary>
    Public Property RecordDeleted() As Boolean
        Get
            Return _RecordDeleted
        End Get
        Set(ByVal value As Boolean)
            _RecordDeleted = value
        End Set
    End Property

    Private Sub LoadData()
        ' This box is only ever filled as dd/MM/yyyy, so it is parsed with that exact format
        ' whatever the culture's day and month order.
        Dim dtmStartDateTime As DateTime = DateTime.ParseExact(txtDateFrom.Text, "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture)
        ' The range runs from midnight to one second before the next midnight, so a single day is
        ' covered, ending at 23:59:59.
        Dim dtmEndDateTime As DateTime = dtmStartDateTime.AddDays(1).AddSeconds(-1)

        Dim strProductCode As String = txtProductCode.Text.Trim
        ' An empty or non-numeric serial gives -1, the same value the "All Customers" row carries.
        Dim lngSerialNo As Long = clsMethods.ParseLong(txtSerialNo.Text.Trim, -1)
        Dim lngCompanyID As Long = -1
        ' The combo's value is used only when its list was built for the current day, otherwise
        ' the company stays at -1.
        If Not cboCompany.Text = "All" AndAlso Not m_blnReloadCompanyList Then lngCompanyID = clsMethods.ParseLong(cboCompany.SelectedValue, -1)

        Dim dt As DataTable
        ' The same flag picks the delete path in btnDelete_Click, where TransactionTrayID is a
        ' Guid under one source and a Long under the other.
        If g_blnEnableTransactionTrayRecord Then
            dt = clsDbPCSTransactionTray.GetTransactionTrayDB(g_strComputerName, dtmStartDateTime, dtmEndDateTime, lngCompanyID, strProductCode, lngSerialNo)
        Else
            dt = clsDbPCSTransaction.GetTransactionTrayDB(g_strComputerName, dtmStartDateTime, dtmEndDateTime, lngCompanyID, strProductCode, lngSerialNo)
        End If

        dgTransactions.DataSource = dt

        If m_blnReloadCompanyList Then
            ' Distinct company pairs from the rows just fetched, so the list shows only companies
            ' with trays that day. The product code and serial filters still apply to those rows.
            Dim dtCompany As DataTable = dt.DefaultView.ToTable(True, "CompanyID", "CompanyName")

            Dim drCompanyAll As DataRow
            drCompanyAll = dtCompany.NewRow
            ' Index 0 is CompanyID and 1 is CompanyName, in the order ToTable was given. The -1
            ' row is inserted first so it heads the list.
            drCompanyAll(0) = -1
            drCompanyAll(1) = "All Customers"
            dtCompany.Rows.InsertAt(drCompanyAll, 0)
            cboCompany.DataSource = dtCompany
            cboCompany.DisplayMember = "CompanyName"
            cboCompany.ValueMember = "CompanyID"

            ' Cleared so later searches on the same day keep the user's company choice.
            m_blnReloadCompanyList = False
        End If

    End Sub

    Private Sub frmPickOrderTrayHistory_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            dgTransactions.UseOsThemes = Infragistics.Win.DefaultableBoolean.False
            dgTransactions.CreationFilter = New CheckBoxCreationFilter

            ' Fills the box in the exact dd/MM/yyyy format LoadData parses, so the first load
            ' shows today's trays.
            txtDateFrom.Text = DateTime.Now.ToString("dd/MM/yyyy")
            LoadData()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        Try
            LoadData()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Try
            Dim rows As Infragistics.Win.UltraWinGrid.RowsCollection = dgTransactions.Rows

            ' Only ticked rows that are not hidden are collected, so rows that are ticked but
            ' hidden in the grid are never deleted.
            Dim selectedRows = rows.Where(Function(r As UltraGridRow) (Not r.HiddenResolved) _
                                          And (r.Cells.Item(SELECTED_COLUMN_NAME).Value = True)).ToList
            Dim total As Integer = selectedRows.Count

            If total > 0 Then
                If clsMethods.ShowMessage(total.ToString + " record(s) selected!!!" + vbNewLine + vbNewLine + _
                               "Are you sure you want to delete them?", "Confirmation", True, Nothing) = Windows.Forms.DialogResult.Yes Then
                    For Each row As UltraGridRow In selectedRows
                        '-------------------------------------
                        Dim decTransactionTrayWeight As Decimal = row.Cells("TransactionTrayWeight").Value

                        'Get product and order
                        Dim strProductCode As String = row.Cells("fldProductCode").Value
                        ' The grid carries only the product code, so the product ID needed for the
                        ' order item is looked up here.
                        Dim lngProductID As Long = clsDBSMSProduct.GetProductID(strProductCode)
                        Dim lngOrderID As Long = row.Cells("TransactionTrayOrderID").Value


                        If g_blnEnableTransactionTrayRecord Then
                            ' In this mode the ID is a Guid, and only the tray record is deleted
                            ' here. The order note is left unchanged.
                            Dim guidTransactionTrayID As System.Guid = row.Cells("TransactionTrayID").Value
                            '----------------------------------------
                            clsDbPCSTransactionTray.DeleteTransactionTray(guidTransactionTrayID)
                        Else
                            'Get TransactionTrayID
                            Dim lngTransactionTrayID As Long = row.Cells("TransactionTrayID").Value

                            'Delete Transaction Tray
                            clsDbPCSTransaction.DeleteTransactionTray(lngTransactionTrayID)

                            'Update Sales Management
                            '----------------------------------------------------------
                            'Remove export ID in SMS Orders Details Note
                            clsDBSMSOrdersDetails.RemoveTransactionIDInOrderItemNote(lngOrderID, lngProductID, ", " + lngTransactionTrayID.ToString)
                            ' The comma-prefixed form is passed first, so an ID that follows
                            ' another is removed with its separator. The bare form then catches an
                            ' ID that stands alone or comes first.
                            clsDBSMSOrdersDetails.RemoveTransactionIDInOrderItemNote(lngOrderID, lngProductID, lngTransactionTrayID)

                        End If

                        ' The order item for this order and product is read so its totals can be
                        ' reduced. If no row comes back, only the tray record and the grid row are
                        ' removed.
                        Dim dt As DataTable = clsDBSMSOrdersDetails.GetDataTable(New System.Data.SqlClient.SqlParameter("@OrderID", lngOrderID), New SqlClient.SqlParameter("@ProductID", lngProductID))
                        If dt.Rows.Count > 0 Then
                            ' Missing or unreadable values count as 0.
                            Dim decOrderItemQuantity As Decimal = clsMethods.ParseDecimal(dt.Rows(0)("OrderItemQuantity"), 0D, -1)
                            Dim decOrderItemWeight As Decimal = clsMethods.ParseDecimal(dt.Rows(0)("OrderItemWeight"), 0D, -1)

                            'Decrease qty by one
                            If decOrderItemQuantity > 0 Then decOrderItemQuantity -= 1
                            'Decrease weight by transaction's weight
                            decOrderItemWeight -= decTransactionTrayWeight

                            'Just in case there is minus quantity
                            '====================================
                            If decOrderItemQuantity <= 0 Then decOrderItemQuantity = 0
                            ' Worked case: quantity 3 and weight 10.500 with a 4.200 tray give 2
                            ' and 6.300. A weight of 1 with the same tray would go to -3.2 and is
                            ' clamped to 0.
                            If decOrderItemWeight <= 0 Then decOrderItemWeight = 0

                            'Update Product Level
                            If g_blnUpdateProductLevelByTray Then UpdateProductLevelCount(strProductCode, -1 * decTransactionTrayWeight, -1)

                            'Update Quantity & Weight in SMS Orders Detail
                            UpdateOrderProductPicked_SMS(lngOrderID, lngProductID, decOrderItemQuantity)
                            ' When g_blnUpdateProductLevelByTray is set, the product level has
                            ' already been lowered by the tray weight and by one before the order
                            ' item is written back.
                            UpdateOrderProductPickedWeight_SMS(lngOrderID, lngProductID, decOrderItemWeight)
                        End If

                        '-------------------------------------
                        'Remove row
                        row.Delete(False)

                        ' This is set per row, so if a later row throws, the rows already deleted
                        ' stay deleted, the loop stops and the error is shown.
                        RecordDeleted = True
                    Next
                End If
            Else
                clsMethods.ShowMessage("No Record Selected!" + vbCrLf + vbCrLf + _
                            "Please select at least one record.", "Error", False, Nothing)
            End If
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub dgTransactions_InitializeLayout(ByVal sender As System.Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgTransactions.InitializeLayout
        Try
            With e.Layout
                With .Bands(0)
                    ' The 48-pixel minimum row height gives the square tick box produced by
                    ' CheckBoxCreationFilter its size.
                    .Override.MinRowHeight = 48

                    ' prevent editing of all cells
                    For Each column As UltraGridColumn In .Columns
                        ' Every column is disabled first, and only the tick-box column is
                        ' re-enabled below, so this order must stay.
                        column.CellActivation = Infragistics.Win.UltraWinGrid.Activation.Disabled
                    Next

                    Dim colSelect As UltraGridColumn
                    ' The layout is initialised again when LoadData rebinds the grid, so the
                    ' column is added only if it is not already there.
                    If Not .Columns.Exists(SELECTED_COLUMN_NAME) Then
                        colSelect = .Columns.Add(SELECTED_COLUMN_NAME)
                        colSelect.DataType = GetType(Boolean)
                        colSelect.CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

                        colSelect.Header.Caption = ""
                        colSelect.Header.CheckBoxVisibility = Infragistics.Win.UltraWinGrid.HeaderCheckBoxVisibility.Never
                        colSelect.Header.VisiblePosition = 0
                        colSelect.Style = Infragistics.Win.UltraWinGrid.ColumnStyle.CheckBox
                    Else
                        colSelect = .Columns(SELECTED_COLUMN_NAME)
                    End If

                    ' Sorting by the tick column is switched off.
                    colSelect.SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Disabled
                    colSelect.CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                    colSelect.MinWidth = 60
                    colSelect.MaxWidth = 80

                    ' These columns are hidden but still read by btnDelete_Click and the company
                    ' list, so they must stay in the query.
                    .Columns("TransactionTrayID").Hidden = True
                    .Columns("TransactionTrayDate").Hidden = True
                    .Columns("TransactionTrayOrderID").Hidden = True
                    .Columns("CompanyID").Hidden = True

                    .Columns("fldProductCode").Header.Caption = "Code"
                    .Columns("fldProductCode").MinWidth = 120
                    .Columns("fldProductCode").MaxWidth = 200
                    .Columns("fldProductCode").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

                    .Columns("fldProductDescription").Header.Caption = "Description"
                    .Columns("fldProductDescription").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

                    .Columns("CompanyName").Header.Caption = "Company"
                    .Columns("CompanyName").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    .Columns("CompanyName").MinWidth = 250
                    .Columns("CompanyName").MaxWidth = 300

                    .Columns("TransactionTraySerial").Header.Caption = "Serial No"
                    .Columns("TransactionTraySerial").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    .Columns("TransactionTraySerial").MinWidth = 120
                    .Columns("TransactionTraySerial").MaxWidth = 150

                    .Columns("TransactionTrayWeight").Header.Caption = "Weight"
                    .Columns("TransactionTrayWeight").CellMultiLine = Infragistics.Win.DefaultableBoolean.True
                    .Columns("TransactionTrayWeight").MinWidth = 80
                    .Columns("TransactionTrayWeight").MaxWidth = 100
                    ' F3 shows the weight with three decimals, for example 4.2 displays as 4.200.
                    .Columns("TransactionTrayWeight").Format = "F3"
                    .Columns("TransactionTrayWeight").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right

                End With
                ' Columns are stretched to fill the grid width within the min and max widths set
                ' above.
                .AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
            End With
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub txtDateFrom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDateFrom.Click
        Using form As frmDateTimePicker = New frmDateTimePicker
            If form.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim strNewDate As String = form.SelectedDate.ToString("dd/MM/yyyy")
                ' A new day only marks the company list for rebuilding. The grid is not reloaded
                ' until Search is pressed.
                If Not txtDateFrom.Text = strNewDate Then m_blnReloadCompanyList = True
                txtDateFrom.Text = strNewDate
            End If
        End Using
    End Sub

    Private Sub txtDateTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub txtSerialNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerialNo.Click
        Using form As frmKeypadNumeric = New frmKeypadNumeric("ENTER SERIAL NO:", "", "", False, False)
            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtSerialNo.Text = form.Value
                ' A new serial number reloads the grid at once. The company filter is kept if the
                ' list is current.
                LoadData()
            End If
        End Using
    End Sub

    Private Sub txtProductCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProductCode.Click
        Using form As frmKeypadAlpha = New frmKeypadAlpha("SEARCH PRODUCT:", "", False, False)
            If form.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The code is trimmed here as well as in LoadData, so the box shows exactly what
                ' is searched.
                txtProductCode.Text = form.Value.Trim
                LoadData()
            End If
        End Using
    End Sub
End Class
