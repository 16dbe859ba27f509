' Lists order history for a single day in two grids: products with their ordered, picked, weight,
' stock and outstanding figures on the left, and the customer order lines for the chosen product
' on the right. Form Load sets the day range and grid layouts, then LoadData runs
' LoadOrdersPickByProduct, which activates a product row and calls LoadOrderDetailsPickByProduct,
' which in turn calls PopulateProductData. The load methods and the click handlers fill the m_
' "current" fields, and the adjust-quantity and reset-line buttons read them. Every branch for the
' customer mode is empty, so only the product mode does any work.
Imports System.Data.SqlClient



Imports Valtatia.ExLabel.SDK

Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Shared

Imports Newtonsoft.Json
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaClient
Imports Valtatia.Logging.clsLogging
Public Class frmPickOrderHistory

  Public Delegate Sub SetTextCallback(ByVal [text] As String)
  Private Delegate Sub LoadOrderDetailsPickByProductDelegate(lngProductID As Long, strOrderItemType As String)
  Private Delegate Sub UpdateOrderPickByProductDelegate()


  ''' <summary>
  ''' Product rows bound to dgPendingOrders. The code also searches them with Select to turn a
  ''' ProductID into a grid row index.
  ''' </summary>
  Private m_dtOrders As DataTable
  ''' <summary>
  ''' Order lines for one product, bound to dgPendingOrderDetails and replaced on every details
  ''' load.
  ''' </summary>
  Private m_dtOrderDetails As DataTable

  Private m_ProductEntity As New clsProductEntity
  ''' <summary>
  ''' Current product ID, or -1 for none. It is set from the activated or clicked product row and
  ''' cleared by ResetProductSelection.
  ''' </summary>
  Private m_lngCurrentSMSProductID As Long = -1
  ''' <summary>
  ''' UpdateOrderPickByProduct uses the product code to re-query the row's figures, and the
  ''' reset-line flow uses it for the stock update, the tray deletions and the confirmation text.
  ''' </summary>
  Private m_strCurrentSMSProductCode As String = ""
  Private m_strCurrentSMSProductDesc As String = ""
  Private m_strCurrentSMSOrderItemType As String = ""

  ''' <summary>
  ''' The current order and customer fields come from the active order line, either during a details
  ''' load or when a detail row is clicked. The reset confirmation shows the customer name.
  ''' </summary>
  Private m_lngCurrentSMSOrderID As Long = -1
  Private m_intCurrentCustomerID As Integer = -1
  Private m_strCurrentCustomerName As String = ""
  Private m_strCurrentCustomerCustomText2 As String = ""
  Private m_strCurrentOrderDetailBatchNo As String = ""
  Private m_strCurrentOrderDetailLotNo As String = ""

  ''' <summary>
  ''' Holds the order note. A details load prefixes it with "ORDER NOTE: ", ResetProductSelection
  ''' empties it, and PopulateProductData joins it to the product note.
  ''' </summary>
  Private m_strOrderNotes As String = ""

  ''' <summary>
  ''' Stays False until Form Load has finished. This stops the TextChanged event raised while Load
  ''' writes the date text from starting a reload early.
  ''' </summary>
  Private m_blnFormLoaded As Boolean = False
  ''' <summary>
  ''' When True, PopulateProductData skips building the notes. It starts False.
  ''' </summary>
  Private m_blnIsOrderLocked As Boolean = False

  ''' <summary>
  ''' The day range used by every query runs from the picked day's start to one second before the
  ''' next day.
  ''' </summary>
  Private m_dtDateFrom As DateTime
  Private m_dtDateTo As DateTime


  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Public Property RecordModified As Boolean
  ''' <summary>
  ''' Clears only the product ID and the order note and creates a new product entity. The code,
  ''' description, type and order/customer fields keep their values.
  ''' </summary>
  Private Sub ResetProductSelection()
    m_ProductEntity = New clsProductEntity
    m_lngCurrentSMSProductID = -1

    m_strOrderNotes = ""
  End Sub

  ''' <summary>
  ''' Reloads the grids for the current mode. Load, the Refresh button and a change of date text
  ''' call it, and any exception thrown by the loaders ends up in this message box.
  ''' </summary>
  Private Sub LoadData()
    Try
      Select Case g_ApplicationMode
        Case ApplicationMode.PickOrderByCustomer

        Case ApplicationMode.PickOrderByProduct
          LoadOrdersPickByProduct("", False)

      End Select
    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  Private Sub IniGridLayouts()
    If g_ApplicationMode = ApplicationMode.PickOrderByCustomer Then
      btnSearch.Text = "SEARCH CUSTOMER"
    ElseIf g_ApplicationMode = ApplicationMode.PickOrderByProduct Then
      btnSearch.Text = "SEARCH PRODUCT"

      ' In product mode the orders grid is narrowed and the detail grid is moved to the right, so
      ' the two grids sit side by side.
      dgPendingOrders.Width = 581
      dgPendingOrderDetails.Location = New Point(597, 22)
      dgPendingOrderDetails.Width = 397

    End If

    ' With SyncWithCurrencyManager off, each grid keeps its own active row instead of following
    ' the binding position. The handlers read that active row.
    dgPendingOrders.SyncWithCurrencyManager = False
    dgPendingOrders.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
    dgPendingOrders.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.[Select]
    dgPendingOrders.DisplayLayout.Override.SelectTypeCol = SelectType.None
    dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
    dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
    dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
    dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
    dgPendingOrders.DisplayLayout.Scrollbars = Scrollbars.Vertical

    dgPendingOrderDetails.SyncWithCurrencyManager = False
    dgPendingOrderDetails.DisplayLayout.Override.RowSelectors = DefaultableBoolean.False
    dgPendingOrderDetails.DisplayLayout.Override.HeaderClickAction = HeaderClickAction.[Select]
    dgPendingOrderDetails.DisplayLayout.Override.SelectTypeCol = SelectType.None
    dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
    dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
    dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
    dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
    dgPendingOrderDetails.DisplayLayout.Scrollbars = Scrollbars.Vertical

  End Sub

  ''' <summary>
  ''' Records the row's ProductID, clears the batch and lot left from the previous line, and, unless
  ''' the order is locked, builds a note from the order note and the row's item note.
  ''' </summary>
  Private Sub PopulateProductData(selectedRow As UltraGridRow, Optional blnCheckEnableRetailReady As Boolean = True)
    Try

      m_strCurrentOrderDetailBatchNo = ""
      m_strCurrentOrderDetailLotNo = ""

      m_lngCurrentSMSProductID = CLng(selectedRow.Cells("ProductID").Value)
      If m_blnIsOrderLocked = False Then

        Dim strCODE As String = CStr(selectedRow.Cells("CODE").Value)
        ' Appending "" turns a DBNull note into an empty string.
        Dim strOrderItemNote As String = selectedRow.Cells("OrderItemNote").Value & ""
        ' Drops everything from the first "SERIAL NO" onward, so "Keep cold SERIAL NO 12" becomes
        ' "Keep cold ".
        Dim intPosition As Integer = strOrderItemNote.IndexOf("SERIAL NO")
        If intPosition >= 0 Then strOrderItemNote = strOrderItemNote.Remove(intPosition)

        Dim strNote As String = ""

        If strOrderItemNote.Trim.Length > 0 Then
          strNote = "PRODUCT NOTE: " & strOrderItemNote
        End If
        ' Adds the separator only when both notes have text. For example, "ORDER NOTE: Fragile"
        ' and "Keep cold " give "ORDER NOTE: Fragile - PRODUCT NOTE: Keep cold ".
        If m_strOrderNotes.Trim.Length > 0 And strOrderItemNote.Trim.Length > 0 Then strNote = " - " & strNote

        strNote = m_strOrderNotes & strNote

      End If

    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Has no Try block of its own, so a failed query or a missing column goes to the caller's
  ''' handler (LoadData or btnSearch_Click).
  ''' </summary>
  Private Sub LoadOrdersPickByProduct(strProductFilter As String, blnIsSearch As Boolean)
    ' Because the reset runs first, m_lngCurrentSMSProductID is still -1 when the selection check
    ' below is reached, so the first row is the one activated.
    ResetProductSelection()

    Dim strCustomerID As String = "0"
    Dim blnProductExternID As Boolean = False

    ' LoadData passes an empty filter; the search button passes the operator's text.
    m_dtOrders = clsDbSMSOrders.GetInactiveOrdersPickByProduct(strCustomerID, "", m_dtDateFrom, m_dtDateTo, strProductFilter, blnProductExternID, False)

    ' STOCK and PROD are computed on the client and written into the table, so the query result
    ' must contain both columns. For example, ORD 10 and PICKED 4 give PROD 6.
    For Each row As DataRow In m_dtOrders.Rows
      'Get Product Level Count
      row("STOCK") = GetProductLevel(CStr(row("Code")))
      row("PROD") = row("ORD") - row("PICKED")
    Next

    dgPendingOrders.DataSource = m_dtOrders
    dgPendingOrders.Refresh()

    ' The layout is reapplied after every rebind. Columns addressed by name must exist in the
    ' result, or an exception is thrown.
    dgPendingOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48
    dgPendingOrders.DisplayLayout.Scrollbars = Scrollbars.Vertical

    dgPendingOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True

    dgPendingOrders.DisplayLayout.Bands(0).Columns("CODE").CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns("CODE").Width = 60

    dgPendingOrders.DisplayLayout.Bands(0).Columns("PRODUCT").CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns("PRODUCT").Width = 140
    dgPendingOrders.DisplayLayout.Bands(0).Columns("PRODUCT").MinWidth = 140

    If g_blnEnablePickOrderColumnType Then
      dgPendingOrders.DisplayLayout.Bands(0).Columns("TYPE").CellMultiLine = DefaultableBoolean.True
      dgPendingOrders.DisplayLayout.Bands(0).Columns("TYPE").Width = 48
    Else
      dgPendingOrders.DisplayLayout.Bands(0).Columns("TYPE").Hidden = True
    End If

    dgPendingOrders.DisplayLayout.Bands(0).Columns("ORD").CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns("ORD").Width = 50
    dgPendingOrders.DisplayLayout.Bands(0).Columns("ORD").Format = "0"

    dgPendingOrders.DisplayLayout.Bands(0).Columns("PICKED").CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns("PICKED").Width = 48
    dgPendingOrders.DisplayLayout.Bands(0).Columns("PICKED").Format = "0"

    dgPendingOrders.DisplayLayout.Bands(0).Columns("WGT").MaxWidth = 80
    dgPendingOrders.DisplayLayout.Bands(0).Columns("WGT").Format = "0.000"

    If g_blnEnablePickOrderColumnStock Then
      dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").CellMultiLine = DefaultableBoolean.True
      dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").Width = 48
      dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").Format = "0.0"
    Else
      dgPendingOrders.DisplayLayout.Bands(0).Columns("STOCK").Hidden = True
    End If

    dgPendingOrders.DisplayLayout.Bands(0).Columns("PROD").CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns("PROD").Width = 54
    dgPendingOrders.DisplayLayout.Bands(0).Columns("PROD").Format = "0"

    ' Columns 8 and 9 are addressed by position, so this layout depends on the order of the
    ' query's columns.
    dgPendingOrders.DisplayLayout.Bands(0).Columns(8).CellMultiLine = DefaultableBoolean.True
    dgPendingOrders.DisplayLayout.Bands(0).Columns(8).Width = 54
    dgPendingOrders.DisplayLayout.Bands(0).Columns(8).Format = "0"

    dgPendingOrders.DisplayLayout.Bands(0).Columns(9).Hidden = True

    ' With no product rows, the details load is asked for product -1, so the right-hand grid is
    ' rebound rather than keeping the previous product's lines.
    If dgPendingOrders.Rows.Count > 0 Then

      Dim selectedIndex As Integer = 0
      If m_lngCurrentSMSProductID <> -1 Then

        ' The DataTable index doubles as the grid row index. This holds only while the grid shows
        ' rows in table order.
        Dim rows As DataRow() = m_dtOrders.Select("ProductID=" & m_lngCurrentSMSProductID)
        If rows.Length > 0 Then
          selectedIndex = m_dtOrders.Rows.IndexOf(rows(0))
        End If

      End If

      m_lngCurrentSMSProductID = CLng(dgPendingOrders.Rows(selectedIndex).Cells("ProductID").Value)
      m_strCurrentSMSProductCode = CStr(dgPendingOrders.Rows(selectedIndex).Cells("CODE").Value)
      m_strCurrentSMSProductDesc = CStr(dgPendingOrders.Rows(selectedIndex).Cells("PRODUCT").Value)
      m_strCurrentSMSOrderItemType = CStr(dgPendingOrders.Rows(selectedIndex).Cells("TYPE").Value)
      dgPendingOrders.Rows(selectedIndex).Activate()

      LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType)
    Else
      LoadOrderDetailsPickByProduct(-1, "-1")
    End If
  End Sub
  ''' <summary>
  ''' Rebinds the order lines for a product. If lngSelectedSMSOrderID is given, that order's line is
  ''' reselected, which lets the buttons keep the operator's line after they update it.
  ''' </summary>
  Private Sub LoadOrderDetailsPickByProduct(lngProductID As Long, strOrderItemType As String, Optional lngSelectedSMSOrderID As Long = -1)
    If InvokeRequired Then
      ' The delegate carries only product and type, so a call marshalled from another thread runs
      ' with lngSelectedSMSOrderID left at -1.
      Me.Invoke(New LoadOrderDetailsPickByProductDelegate(AddressOf LoadOrderDetailsPickByProduct), New Object() {lngProductID, strOrderItemType})
      Return
    End If

    Try
      Dim strCustomerID As String = "0"

      m_dtOrderDetails = clsDbSMSOrders.GetInactiveOrderDetailsPickByProduct(strCustomerID, strOrderItemType, lngProductID, m_dtDateFrom, m_dtDateTo)

      dgPendingOrderDetails.DataSource = m_dtOrderDetails
      dgPendingOrderDetails.Refresh()

      dgPendingOrderDetails.DisplayLayout.Bands(0).Override.MinRowHeight = 48
      dgPendingOrderDetails.DisplayLayout.Scrollbars = Scrollbars.Vertical

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderID").CellMultiLine = DefaultableBoolean.True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderID").Hidden = True


      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyID").CellMultiLine = DefaultableBoolean.True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyID").Hidden = True

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyCode").Hidden = True

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("Company").CellMultiLine = DefaultableBoolean.True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("Company").Width = 112

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("ORD").CellMultiLine = DefaultableBoolean.True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("ORD").Width = 42
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("ORD").Format = "0"

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("PICK").CellMultiLine = DefaultableBoolean.True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("PICK").Width = 40
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("PICK").Format = "0"

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("WGT").CellMultiLine = DefaultableBoolean.True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("WGT").Width = 50
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("WGT").Format = "0.000"

      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("OrderNote").Hidden = True
      dgPendingOrderDetails.DisplayLayout.Bands(0).Columns("CompanyCustomText2").Hidden = True

      ' This becomes True only when a requested order is no longer in the result, in which case
      ' the first line is selected instead.
      Dim blnCheckEnableRetailReady As Boolean = False
      ' When no order is requested, nothing is activated here, and the active row is whatever the
      ' grid has after rebinding.
      If lngSelectedSMSOrderID <> -1 Then

        Dim rows As DataRow() = m_dtOrderDetails.Select("OrderID=" & lngSelectedSMSOrderID)
        If rows.Length > 0 Then
          Dim selectedIndex As Integer = m_dtOrderDetails.Rows.IndexOf(rows(0))
          dgPendingOrderDetails.Rows(selectedIndex).Activate()
          dgPendingOrderDetails.Rows(selectedIndex).Selected = True
        Else
          blnCheckEnableRetailReady = True
          If dgPendingOrderDetails.Rows.Count > 0 Then
            dgPendingOrderDetails.Rows(0).Activate()
            dgPendingOrderDetails.Rows(0).Selected = True
          End If

        End If

      End If

      ' Copies the active line into the current order fields before PopulateProductData joins the
      ' order note to the product note.
      If Not dgPendingOrderDetails.ActiveRow Is Nothing Then
        m_lngCurrentSMSOrderID = CLng(dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value)
        m_intCurrentCustomerID = CInt(dgPendingOrderDetails.ActiveRow.Cells("CompanyID").Value)
        m_strCurrentCustomerName = CStr(dgPendingOrderDetails.ActiveRow.Cells("Company").Value)

        ' Appending "" turns a DBNull note into an empty string.
        m_strOrderNotes = CStr(dgPendingOrderDetails.ActiveRow.Cells("OrderNote").Value & "")

        m_strCurrentCustomerCustomText2 = CStr(dgPendingOrderDetails.ActiveRow.Cells("CompanyCustomText2").Value & "")

        If m_strOrderNotes.Trim.Length > 0 Then
          m_strOrderNotes = "ORDER NOTE: " & m_strOrderNotes
        End If

        ' Passes the product grid's active row, not a detail row, so the ProductID comes from the
        ' left-hand grid.
        PopulateProductData(dgPendingOrders.ActiveRow, blnCheckEnableRetailReady)

      Else
        ' If no order line is active, the product ID and notes are cleared.
        ResetProductSelection()

      End If
    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Refreshes the figures on the active product row from a new query, without rebinding the grid,
  ''' so the row's position and selection stay as they are.
  ''' </summary>
  Private Sub UpdateOrderPickByProduct()

    If InvokeRequired Then
      Me.Invoke(New UpdateOrderPickByProductDelegate(AddressOf UpdateOrderPickByProduct))
      Return
    End If

    Try
      Select Case g_ApplicationMode
        Case ApplicationMode.PickOrderByCustomer

        Case ApplicationMode.PickOrderByProduct
          If Not dgPendingOrders.ActiveRow Is Nothing Then

            Dim strCustomerID As String = "0"
            Dim strOrderItemType As String = ""
            Dim blnProductExternID As Boolean = True
            ' Uses the query the list was loaded with, over active and inactive orders, with the
            ' product matched by code.
            Dim dt As DataTable = clsDbSMSOrders.GetInactiveOrdersPickByProduct(strCustomerID, strOrderItemType, m_dtDateFrom, m_dtDateTo, m_strCurrentSMSProductCode, blnProductExternID, False)

            ' Only the first returned row is used.
            If dt.Rows.Count > 0 Then

              ' A missing or null value falls back to the 0 passed to the parser, so the cell
              ' shows 0.
              Dim intPick As Integer = clsMethods.ParseInteger(dt.Rows(0)("PICKED"), 0)
              Dim decWGT As Decimal = clsMethods.ParseDecimal(dt.Rows(0)("WGT"), Decimal.Zero, -1)
              Dim intSTOCK As Integer = clsMethods.ParseInteger(GetProductLevel(m_strCurrentSMSProductCode), 0)
              Dim intORD As Integer = clsMethods.ParseInteger(dt.Rows(0)("ORD"), 0)

              dgPendingOrders.ActiveRow.Cells("ORD").Value = intORD
              dgPendingOrders.ActiveRow.Cells("PICKED").Value = intPick
              dgPendingOrders.ActiveRow.Cells("WGT").Value = decWGT
              dgPendingOrders.ActiveRow.Cells("STOCK").Value = intSTOCK
              ' The outstanding count is recomputed the same way as on load: ORD 8 with PICKED 5
              ' gives PROD 3.
              dgPendingOrders.ActiveRow.Cells("PROD").Value = intORD - intPick
            End If

          End If
      End Select

    Catch ex As Exception

    End Try
  End Sub

  ''' <summary>
  ''' Load must run in this order: set the dates, apply the layouts, load the data, and only then
  ''' raise m_blnFormLoaded.
  ''' </summary>
  Private Sub frmPickOrderHistory_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Try
      dgPendingOrders.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
      dgPendingOrderDetails.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect

      ' Writing the text raises TextChanged, but the flag is still False, so no load happens yet.
      txtDateFrom.Text = Date.Now.ToString("dd/MM/yyyy")
      ' The start date is taken directly from today's date, not parsed back from the text.
      m_dtDateFrom = Date.Today

      ' Today at 00:00:00 plus one day minus one second gives 23:59:59 the same day, so the whole
      ' day is included.
      m_dtDateTo = m_dtDateFrom.AddDays(1).AddSeconds(-1)

      IniGridLayouts()

      btnResetLinePick.Visible = g_AppSettings.EnableResetLineButton

      LoadData()

      m_blnFormLoaded = True

    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' The search text is trimmed, and blank input or a cancelled keypad leaves the grids unchanged.
  ''' </summary>
  Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
    Try
      Select Case g_ApplicationMode
        Case ApplicationMode.PickOrderByCustomer

        Case ApplicationMode.PickOrderByProduct
          Using frm As New frmKeypadAlpha("SEARCH PRODUCT:", "", False, False)
            If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
              Dim strProduct As String = frm.Value.Trim
              If strProduct <> "" Then
                LoadOrdersPickByProduct(strProduct, True)
              End If
            End If
          End Using
      End Select
    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Lays out a tray grid: it hides the ID, date and order columns, sets the captions and width
  ''' limits, shows weight to three decimals aligned right, and fits all columns to the grid width.
  ''' </summary>
  Private Sub dgPallet_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs)
    Try

      With e.Layout
        With .Bands(0)
          .Override.MinRowHeight = 48

          .Columns("TransactionTrayID").Hidden = True
          .Columns("TransactionTrayDate").Hidden = True
          .Columns("TransactionTrayOrderID").Hidden = True

          .Columns("fldProductCode").Header.Caption = "Product Code"
          .Columns("fldProductCode").MinWidth = 150
          .Columns("fldProductCode").MaxWidth = 200
          .Columns("fldProductCode").CellMultiLine = DefaultableBoolean.True

          .Columns("fldProductDescription").Header.Caption = "Description"
          .Columns("fldProductDescription").CellMultiLine = DefaultableBoolean.True
          .Columns("fldProductDescription").MinWidth = 250
          .Columns("fldProductDescription").MaxWidth = 300

          .Columns("CompanyName").Header.Caption = "Company"
          .Columns("CompanyName").CellMultiLine = DefaultableBoolean.True

          .Columns("TransactionTraySerial").Header.Caption = "Serial No"
          .Columns("TransactionTraySerial").CellMultiLine = DefaultableBoolean.True
          .Columns("TransactionTraySerial").MinWidth = 120
          .Columns("TransactionTraySerial").MaxWidth = 150

          .Columns("TransactionTrayWeight").Header.Caption = "Weight"
          .Columns("TransactionTrayWeight").CellMultiLine = DefaultableBoolean.True
          .Columns("TransactionTrayWeight").MinWidth = 80
          .Columns("TransactionTrayWeight").MaxWidth = 100
          .Columns("TransactionTrayWeight").Format = "F3"
          .Columns("TransactionTrayWeight").CellAppearance.TextHAlign = HAlign.Right

        End With

        .AutoFitStyle = AutoFitStyle.ResizeAllColumns

      End With

    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' The range is set before the text. The text change then reloads through TextChanged using the
  ''' new dates, but picking the same day leaves the text unchanged, so no reload happens.
  ''' </summary>
  Private Sub txtDateFrom_Click(sender As Object, e As EventArgs) Handles txtDateFrom.Click
    Using frm As New frmDateTimePicker
      If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
        m_dtDateFrom = frm.SelectedDate
        m_dtDateTo = m_dtDateFrom.AddDays(1).AddSeconds(-1)

        txtDateFrom.Text = m_dtDateFrom.ToString("dd/MM/yyyy")
      End If
    End Using
  End Sub

  Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
    LoadData()
  End Sub

  ''' <summary>
  ''' Makes the clicked product current and loads its order lines.
  ''' </summary>
  Private Sub dgPendingOrders_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles dgPendingOrders.ClickCell
    Try
      Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = e.Cell.Row

      Select Case g_ApplicationMode
        Case ApplicationMode.PickOrderByCustomer

        Case ApplicationMode.PickOrderByProduct
          m_lngCurrentSMSProductID = CLng(row.Cells("ProductID").Value)
          m_strCurrentSMSProductCode = CStr(row.Cells("CODE").Value)
          m_strCurrentSMSProductDesc = CStr(row.Cells("PRODUCT").Value)
          m_strCurrentSMSOrderItemType = CStr(row.Cells("TYPE").Value & "")

          LoadOrderDetailsPickByProduct(m_lngCurrentSMSProductID, m_strCurrentSMSOrderItemType)
      End Select

      ' This runs after the details load, so the product ID ends at -1 and the order note is
      ' emptied, while the code, description and type stay those of the clicked row.
      ResetProductSelection()
    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Changes only the order and customer fields, and only while a product row is active. Unlike the
  ''' details load, it stores the note without the "ORDER NOTE: " prefix.
  ''' </summary>
  Private Sub dgPendingOrderDetails_ClickCell(sender As Object, e As Infragistics.Win.UltraWinGrid.ClickCellEventArgs) Handles dgPendingOrderDetails.ClickCell
    Dim row As Infragistics.Win.UltraWinGrid.UltraGridRow = e.Cell.Row

    Select Case g_ApplicationMode
      Case ApplicationMode.PickOrderByCustomer

      Case ApplicationMode.PickOrderByProduct
        If Not dgPendingOrders.ActiveRow Is Nothing Then
          m_lngCurrentSMSOrderID = CLng(row.Cells("OrderID").Value)
          m_intCurrentCustomerID = CInt(row.Cells("CompanyID").Value)
          m_strCurrentCustomerName = CStr(row.Cells("Company").Value)
          m_strCurrentCustomerCustomText2 = row.Cells("CompanyCustomText2").Value & ""

          m_strOrderNotes = CStr(row.Cells("OrderNote").Value & "")
        End If
    End Select

  End Sub

  ''' <summary>
  ''' Changes the ordered quantity of the selected product on the selected order line, then
  ''' refreshes both grids.
  ''' </summary>
  Private Sub btnAdjustQtyOrder_Click(sender As Object, e As EventArgs) Handles btnAdjustQtyOrder.Click
    Try
      ' Both an active product row and an active order line are needed, because the product ID
      ' comes from one grid and the order from the other.
      If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then

        Dim strSelectedProductId As String = CStr(dgPendingOrders.ActiveRow.Cells("ProductID").Value)
        Dim strSelectedOrderProductType As String = CStr(dgPendingOrders.ActiveRow.Cells("TYPE").Value)

        Dim lngOrderID As Long = CLng(dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value)
        Dim lngOldQtyOrdered As Long = CLng(dgPendingOrderDetails.ActiveRow.Cells("ORD").Value)
        Using frm As New frmKeypadNumeric("NEW QTY ORDER: ", "", "", False, False)
          If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Input that does not parse falls back to the 0 passed to ParseInteger, which would
            ' set the quantity to 0 once confirmed.
            Dim lngNewQtyOrdered As Integer = clsMethods.ParseInteger(frm.Value, 0)
            If clsMethods.ShowMessage("Ordered QTY Changed!!!" & vbNewLine & vbNewLine &
                                      "Old QTY: " & lngOldQtyOrdered.ToString & vbNewLine &
                                      "New QTY: " & lngNewQtyOrdered.ToString & vbNewLine & vbNewLine &
                                       "Are you sure you want to continue?", "Confirmation", True, Nothing) = Windows.Forms.DialogResult.Yes Then

              UpdateOrderProductOrdered_SMS(lngOrderID, CLng(strSelectedProductId), lngNewQtyOrdered)

              ' Only an increase marks the order as not inactive: going from 5 to 8 reopens the
              ' order, while going from 5 to 3 leaves its flag as it was.
              If lngNewQtyOrdered > lngOldQtyOrdered Then
                clsDbSMSOrders.UpdateOrder(lngOrderID, New SqlParameter() {New SqlParameter("@OrderInactive", False)})
              End If

              ' The product row is refreshed first, and then the lines are reloaded with the same
              ' order reselected.
              UpdateOrderPickByProduct()

              LoadOrderDetailsPickByProduct(CLng(strSelectedProductId), strSelectedOrderProductType, lngOrderID)
            End If
          End If
        End Using

      Else
        clsMethods.ShowMessage("Please finish selection first!", "Error", False, Nothing)

      End If

    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

  ''' <summary>
  ''' Reloads whenever the date text changes after loading has finished.
  ''' </summary>
  Private Sub txtDateFrom_TextChanged(sender As Object, e As EventArgs) Handles txtDateFrom.TextChanged
    If m_blnFormLoaded Then LoadData()
  End Sub

  ''' <summary>
  ''' Resets the picked amount of the selected product on the selected order, reverses its effect on
  ''' stock, and removes the matching tray records.
  ''' </summary>
  Private Sub btnResetLinePick_Click(sender As Object, e As EventArgs) Handles btnResetLinePick.Click
    Try

      If Not dgPendingOrderDetails.ActiveRow Is Nothing And Not dgPendingOrders.ActiveRow Is Nothing Then
        Dim strText As String = "RESET Product's Pick to Zero?"

        strText += vbNewLine
        strText += vbNewLine

        strText += vbTab & "- Product: " & m_strCurrentSMSProductCode & " - " & m_strCurrentSMSProductDesc
        strText += vbNewLine
        strText += vbTab & "- Company: " & m_strCurrentCustomerName
        strText += vbNewLine
        strText += vbNewLine
        strText += "Are you sure you want to continue?"

        If clsMethods.ShowMessage(strText, "Confirmation", True, Nothing) = Windows.Forms.DialogResult.Yes Then


          Dim strSelectedProductId As String = CStr(dgPendingOrders.ActiveRow.Cells("ProductID").Value)
          Dim intSelectedOrderItemType As String = CStr(dgPendingOrders.ActiveRow.Cells("TYPE").Value)

          Dim lngOrderID As Long = CLng(dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value)
          ' PICK and WGT are read before the reset, because the reload below rebinds the grid.
          Dim intPick As Decimal = CDec(dgPendingOrderDetails.ActiveRow.Cells("PICK").Value)
          Dim decWEIGHT As Decimal = CDec(dgPendingOrderDetails.ActiveRow.Cells("WGT").Value)

          ResetOrderProductPick_SMS(lngOrderID, CLng(strSelectedProductId))

          ' The values are negated so that the stock update subtracts them: a pick of 4 and a
          ' weight of 10.5 are passed as -4 and -10.5.
          intPick = -1 * intPick
          decWEIGHT = -1 * decWEIGHT
          ' Stock is adjusted only when levels are tracked per tray and transactions are not
          ' marked as sold.
          If g_blnUpdateProductLevelByTray And Not g_blnMarkTransacionAsSold Then
            UpdateProductLevelCount(m_strCurrentSMSProductCode, CSng(decWEIGHT), CSng(intPick))
          End If

          ' The lines are reloaded with the same order reselected before the tray records are
          ' deleted.
          LoadOrderDetailsPickByProduct(CLng(strSelectedProductId), intSelectedOrderItemType, lngOrderID)

          ' Errors while deleting tray records are caught here without any message, so the pick
          ' reset and stock change already made stay in place.
          Try
            clsDbPCSTransaction.DeleteTransactionTray(lngOrderID, m_strCurrentSMSProductCode, g_strComputerName)

            ' The second tray table is cleared only when transaction tray recording is enabled.
            If g_blnEnableTransactionTrayRecord Then
              clsDbPCSTransactionTray.DeleteTransactionTray(lngOrderID, m_strCurrentSMSProductCode, g_strComputerName)
            End If

          Catch ex As Exception

          End Try


        End If

      Else
        clsMethods.ShowMessage("Please finish selection first!", "Error", False, Nothing)

      End If


    Catch ex As Exception
      clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
    End Try
  End Sub

End Class
