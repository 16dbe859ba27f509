' Loads outstanding pick orders, grouped by product, into a grid, and works out how much of each
' product must still be produced. It also prepares the socket settings and the sender thread that
' talk to a master computer, starts a periodic sync timer, writes a stop frame to the conveyor,
' and keeps the company production and customer OEM details current. Most state is shared through
' module globals (g_...) and form fields (m_...). InitialiseSockets must fill the address and port
' fields before InitialiseSenderSocket copies them into clsSocketClient, and SetupConnection must
' start the thread that InitialiseSenderSocket only creates.
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports System.Configuration
Imports Valtatia.BarcodeScanning
Imports Valtatia.Logging
Imports Valtatia.ExLabel
Imports System.Net.Sockets
Imports System.Threading
Imports System.Timers
Imports System.Net
Imports System.Linq
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

#Region "Threading Printing Declerations"

#End Region

    ''' <summary>
    ''' Sums order lines per product over the checkout date range and keeps only products whose
    ''' picked total is still below the ordered total. The keyword is matched as a description
    ''' substring or an exact PLU code. The result is bound to grdPendingProductOrders, and the
    ''' current product ID, code and EAN globals are taken from its active row.
    ''' </summary>
    Private Sub RefreshProductsOrdersGridCompanySearch()
        Dim strOrderLines As String
        Dim strPartName As String
        Dim strClientSSCC As String

        Try
            strOrderLines = ""

            Try
                btnSearchOrder.BackColor = Control.DefaultBackColor

                ' A blank run is set to "0" and a blank location selects value 0 before the query
                ' is built.
                If cmbRun.Text = "" Then
                    cmbRun.Text = "0"
                End If

                If cmbLocation.Text = "" Then
                    cmbLocation.SelectedValue = 0
                End If

                ' strClientSSCC and strRefValue are empty here, so the WHERE clause starts
                ' straight at the date test. Any value put into either one must end with a
                ' connector such as "AND ", because it is joined directly in front of the opening
                ' bracket.
                strClientSSCC = ""

                Dim strRefValue As String = ""
                ' Each refresh puts the fresh/frozen toggle back to FRESH and sets
                ' m_blnCurrentFresh to True, whatever was selected before.
                btnFreshFrozen.Text = "FRESH"
                m_blnCurrentFresh = True
                btnFreshFrozen.BackColor = Control.DefaultBackColor

                ' The client name is upper-cased and trimmed, so " avb " still picks the AVB
                ' branch.
                strPartName = mdlDecleration.g_strClientName.ToUpper.Trim

                Select Case strPartName
                    ' For AVB the query is the same as the broad search, plus ProductTypeID=3.
                    Case "AVB"

                        ' The range covers whole days, from the start date at 00:00:00 to the end
                        ' date at 23:59:59. STOCK and PROD are returned as 0 and are filled in row
                        ' by row after loading. HAVING drops fully picked groups: ORD 10 with
                        ' PICKED 10 is removed, while PICKED 7 is kept.
                        strOrderLines = "SELECT Product.ProductID AS ID, " &
                                        "Product.ProductPLUCode AS CODE, " &
                                        "Product.ProductDescription AS PRODUCT, " &
                                        "OrdersDetails.OrderItemType AS TYPE, " &
                                        "SUM(OrdersDetails.ItemQuantity) AS ORD, " &
                                        "SUM(OrdersDetails.OrderItemQuantity) AS PICKED, " &
                                        "SUM(OrdersDetails.OrderItemWeight) AS WGT, " &
                                        "0 AS STOCK, " &
                                        "0 AS PROD, " &
                                        "Orders.OrderHalfPackaged " &
                                        "FROM Orders " &
                                        "INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID " &
                                        "INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " &
                                        "INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " &
                                        "WHERE " & strClientSSCC & strRefValue &
                                        "(Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtpStartDate.Value, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtpEndDate.Value, "yyyy-MM-dd") & " 23:59:59', 102)) " &
                                        "AND (OrderInactive = 0) " &
                                        "AND ProductTypeID=3 " &
                                        "AND (ProductDescription LIKE '%' + @Keyboard + '%' " &
                                        "OR Product.ProductPLUCode = @Keyboard) " &
                                        "GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType, Orders.OrderHalfPackaged " &
                                        "HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"
                    ' The same shape as the AVB query but with no product type restriction, so
                    ' every outstanding product in the date range can appear.
                    Case Else
                        'BROAD SEARCH
                        strOrderLines = "SELECT Product.ProductID AS ID, " &
                                        "Product.ProductPLUCode AS CODE, " &
                                        "Product.ProductDescription AS PRODUCT, " &
                                        "OrdersDetails.OrderItemType AS TYPE, " &
                                        "SUM(OrdersDetails.ItemQuantity) AS ORD, " &
                                        "SUM(OrdersDetails.OrderItemQuantity) AS PICKED, " &
                                        "SUM(OrdersDetails.OrderItemWeight) AS WGT, " &
                                        "0 AS STOCK, " &
                                        "0 AS PROD, " &
                                        "Orders.OrderHalfPackaged " &
                                        "FROM Orders " &
                                        "INNER JOIN OrdersDetails ON Orders.OrderID = OrdersDetails.OrderID " &
                                        "INNER JOIN Product ON OrdersDetails.ProductID = Product.ProductID " &
                                        "INNER JOIN Company ON Orders.CompanyID = Company.CompanyID " &
                                        "WHERE " & strClientSSCC & strRefValue &
                                        "(Orders.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtpStartDate.Value, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtpEndDate.Value, "yyyy-MM-dd") & " 23:59:59', 102)) " &
                                        "AND (OrderInactive = 0) " &
                                        "AND (ProductDescription LIKE '%' + @Keyboard + '%' " &
                                        "OR Product.ProductPLUCode = @Keyboard) " &
                                        "GROUP BY Product.ProductID, Product.ProductPLUCode, Product.ProductDescription, OrdersDetails.OrderItemType, Orders.OrderHalfPackaged " &
                                        "HAVING (SUM(OrdersDetails.OrderItemQuantity) < SUM(OrdersDetails.ItemQuantity))"
                End Select

                ' Appending "" turns a Nothing keyboard value into empty text. The LIKE pattern
                ' then becomes '%%', which matches every non-null description, so every
                ' outstanding product is listed.
                m_dsOrders = SqlHelper.ExecuteDataset(g_strConnectionStringSMS, CommandType.Text, strOrderLines, New SqlParameter("@Keyboard", g_strKeyboard & ""))

                'UPDATE PRODUCTION LEVELS
                For Each dr As DataRow In m_dsOrders.Tables(0).Rows
                    ' STOCK comes from GetProductLevel for the product code, and PROD is what
                    ' remains after picking and stock. For example, ORD 20, PICKED 5 and STOCK 8
                    ' give PROD 7. The result goes negative when stock exceeds the outstanding
                    ' amount. "Code" finds the CODE column because DataTable column lookup ignores
                    ' case.
                    dr.Item("STOCK") = GetProductLevel(dr.Item("Code"))
                    dr.Item("PROD") = dr.Item("ORD") - dr.Item("PICKED") - dr.Item("STOCK")
                Next

                ' The table is renamed before binding, so the grid sees it as tblOrders.
                m_dsOrders.Tables(0).TableName = "tblOrders"
                grdPendingProductOrders.DataSource = m_dsOrders.Tables(0)
                grdPendingProductOrders.Refresh()
                ' The column indexes follow the SELECT order: 0 ID (hidden), 1 CODE, 2 PRODUCT, 3
                ' TYPE, 4 ORD, 5 PICKED, 6 WGT (one decimal), 7 STOCK and 8 PROD. Reordering the
                ' SELECT moves these settings onto other columns. Column 9, OrderHalfPackaged,
                ' keeps the grid defaults.
                grdPendingProductOrders.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                grdPendingProductOrders.DisplayLayout.Scrollbars = Scrollbars.Both
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(0).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(0).Hidden = True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(1).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(1).Width = 60
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(2).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(2).Width = 140
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(3).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(3).Width = 48
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(4).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(4).Width = 50
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(4).Format = "0"
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(5).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(5).Width = 48
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(5).Format = "0"
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(6).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(6).Width = 48
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(6).Format = "0.0"
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(7).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(7).Width = 54
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(7).Format = "0"
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(8).CellMultiLine = DefaultableBoolean.True
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(8).Width = 54
                grdPendingProductOrders.DisplayLayout.Bands(0).Columns(8).Format = "0"

                ' The row count is shown, and the current product globals follow the active row.
                ' If reading the row fails, the error is swallowed and the globals keep their
                ' previous values.
                If m_dsOrders.Tables(0).Rows.Count > 0 Then
                    lblProductCount.Text = m_dsOrders.Tables(0).Rows.Count
                    Try
                        ' ActiveRow can be Nothing right after binding, so the first row is made
                        ' active before the product globals are read from it.
                        If grdPendingProductOrders.ActiveRow Is Nothing Then
                            grdPendingProductOrders.ActiveRow = grdPendingProductOrders.Rows(0)
                        End If
                        g_lngCurrentProductID = grdPendingProductOrders.ActiveRow.Cells(0).Value
                        g_strCurrentProductCode = grdPendingProductOrders.ActiveRow.Cells(1).Value
                    Catch ex As Exception

                    End Try
                    ' The EAN is looked up from whatever g_strCurrentProductCode holds at this
                    ' point, including a value left over when the row read failed.
                    g_lngCurrentEAN = GetProductEAN13(g_strCurrentProductCode)
                    Application.DoEvents()
                Else
                    lblProductCount.Text = "0"
                End If
                ' The active row and the active cell use the same white-on-blue look, so the
                ' selection reads as one highlight.
                grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance.ForeColor = Color.White
                grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance.BackColor = Color.Blue
                grdPendingProductOrders.DisplayLayout.Override.ActiveCellAppearance.ForeColor = Color.White
                grdPendingProductOrders.DisplayLayout.Override.ActiveCellAppearance.BackColor = Color.Blue
            Catch ex As Exception
                ' Inner errors with Err.Number 5 are not shown. Every other inner error is
                ' reported here, so the outer handler only sees failures that happen before the
                ' inner Try.
                If Err.Number <> 5 Then
                    MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            Finally
                ' DoEvents runs whether or not loading succeeded, so the form can repaint the
                ' rebound grid.
                Application.DoEvents()
            End Try
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the ProductID that matches both the PLU code (passed as a parameter) and the EAN
    ''' (written into the SQL as a number). The first row wins if several match. The result is 0
    ''' when there is no match, when the ID is NULL, or after an error, which is also shown in a
    ''' message box.
    ''' </summary>
    Function GetProductID_SMS(ByVal strProductPLUCode As String, ByVal lngProductEANCode As Long) As Long
        Dim dsProductCodes As DataSet
        Dim strProductCodes As String

        Try

            GetProductID_SMS = 0

            strProductCodes = "SELECT  dbo.PRODUCT.ProductID FROM dbo.PRODUCT WHERE (ProductPLUCode = @ProductPLUCode) AND (ProductEANBarcode = " & lngProductEANCode & ")"
            dsProductCodes = SqlHelper.ExecuteDataset(g_strConnectionStringSMS, CommandType.Text, strProductCodes, New SqlParameter("@ProductPLUCode", strProductPLUCode & ""))
            If dsProductCodes.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(dsProductCodes.Tables(0).Rows(0).Item(0)) Then
                    GetProductID_SMS = dsProductCodes.Tables(0).Rows(0).Item(0)
                Else
                End If
            Else
            End If

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' If ExecuteDataset throws, dsProductCodes is still Nothing, so it is only disposed
            ' when it was actually created.
            If dsProductCodes IsNot Nothing Then
                dsProductCodes.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Resolves this computer's name through DNS and returns the first address in the list. On
    ''' machines with several addresses, the resolver's order decides which one is returned.
    ''' </summary>
    Private Function GetIPAddress() As String
        Dim strHostName As String

        ' Gets local Host name
        strHostName = Dns.GetHostName()
        Return Dns.GetHostByName(My.Computer.Name).AddressList(0).ToString()
    End Function

    ''' <summary>
    ''' Reads the client address, client port and master port from appSettings, and uses this
    ''' computer's own address as the master address. A missing key makes ToString fail and a
    ''' non-numeric port makes Integer.Parse fail. Both are reported in a message box, and fields
    ''' assigned before the failure keep their new values.
    ''' </summary>
    Private Sub InitialiseSockets()

        Try
            '-------------------------------------------------------------
            '-------------------------------------------------------------
            '--------------------- CLIENT DEFINITIONS --------------------
            '-------------------------------------------------------------
            '-------------------------------------------------------------
            ' Set the IP Address On Client to assign it to the sender's listener
            m_strClientIPAddress = ConfigurationManager.AppSettings.Item("clnIPAddress").ToString()
            m_intClientPort = Integer.Parse(ConfigurationManager.AppSettings.Item("clnPort").ToString())

            '-------------------------------------------------------------
            '-------------------------------------------------------------
            '--------------------- MASTER COMPUTER DETAILS ---------------
            '-------------------------------------------------------------
            '-------------------------------------------------------------
            'Get the IP Address of the Sender Computer to which the sender sends the data to
            'the master listener
            m_strMasterIPAddress = GetIPAddress()
            m_intMasterPort = Integer.Parse(ConfigurationManager.AppSettings.Item("mstPort").ToString())


        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new clsSocketClient and a thread bound to its SendData, but does not start the
    ''' thread; SetupConnection starts it. Addresses, ports, action and payload are set through the
    ''' clsSocketClient type rather than the instance, so they are shared class-level settings. They
    ''' must be set before the thread starts, and InitialiseSockets must already have filled the m_
    ''' fields.
    ''' </summary>
    Private Sub InitialiseSenderSocket(ByVal acAction As acAction, ByVal strDataToSend As String)

        Try
            '-------------------------------------------------------------
            '--------------------- SEND DATA -----------------------------
            '-------------------------------------------------------------
            m_clsSocketClient = New clsSocketClient()

            ' Initialize the new Thread object to perform send of messages
            m_ThreadSender = New Thread(AddressOf m_clsSocketClient.SendData)

            ' Target IP Address to send information to
            clsSocketClient.MasterPort = m_intMasterPort 'Retrieve the data from the temporary variable to 'store' it

            clsSocketClient.ClientPort = m_intClientPort
            clsSocketClient.ClientIPAddress = m_strClientIPAddress
            clsSocketClient.MasterIPAddress = m_strMasterIPAddress

            clsSocketClient.acAction = acAction
            ' For Select_, the text is used as an integer PID only if it is numeric; otherwise
            ' intPID keeps whatever value it had. CInt rounds, so "12.7" becomes 13, and a value
            ' outside Integer range throws and is reported. Every other action passes the text
            ' through unchanged as DataToSend.
            Select Case acAction
                Case acAction.Select_
                    If Not String.IsNullOrEmpty(strDataToSend) AndAlso IsNumeric(strDataToSend) Then
                        clsSocketClient.intPID = CInt(strDataToSend)
                    End If


                Case Else
                    'Data to send to master
                    clsSocketClient.DataToSend = strDataToSend
            End Select

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread every 8000 ms, so OnTimerEvent
    ''' runs off the UI thread. Each call creates and starts a new timer and does not stop an
    ''' earlier one.
    ''' </summary>
    Private Sub InitialiseTimer()
        Try
            'Initialise my timer object and populate the imported timer control with it's values
            m_checkSyncTimer = New System.Timers.Timer()

            'Specifies the interval in milliseconds when the control raises an event.
            m_checkSyncTimer.Interval = 8000

            'Add an event handler to the TIMER control
            AddHandler m_checkSyncTimer.Elapsed, AddressOf OnTimerEvent

            'Start the Timer
            m_checkSyncTimer.Enabled = True
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

#Region "CONVEYOR"

    ''' <summary>
    ''' Sends the conveyor stop frame, an STX-wrapped command ending in ETX, over the already open
    ''' m_myNetworkStream. Unicode encoding writes each character as two bytes, so the 12-character
    ''' frame goes out as 24 bytes. There is no handler here, so a closed or missing stream raises
    ''' the error to the caller.
    ''' </summary>
    Private Sub StopConveyor()
        Dim barray() As Byte
        Dim strCoD As String

        '029 - CB02      - 254 eg [0]1
        'LINE 1 = STX [0]1 STOP ETX


        'STOP ----------------------------
        'BUTTON 1
        strCoD = "" & Chr(2) & "826[0]1|S\" & Chr(3) & ""

        barray = System.Text.Encoding.Unicode.GetBytes(strCoD)
        m_myNetworkStream.Write(barray, 0, barray.Length)
    End Sub

#End Region

#Region "Networking"


    ''' <summary>
    ''' Stops any previous sender thread, builds a new socket client with the Initialise action, and
    ''' starts its thread. It returns True once Start has run and False if starting throws. Join
    ''' waits for the old thread to finish before the new one relies on the shared clsSocketClient
    ''' settings.
    ''' </summary>
    Private Function SetupConnection() As Boolean

        Try
            Try
                ' Errors here are ignored, such as on the first call when no sender thread exists
                ' yet, so a fresh connection is always attempted.
                m_ThreadSender.Abort()
                m_ThreadSender.Join()
            Catch ex As Exception

            End Try

            InitialiseSenderSocket(acAction.Initialise, "")
            m_ThreadSender.Start()

            Return True

        Catch tae As ThreadAbortException

            Return False

        Catch ex As Exception

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Checks for an existing company production row for the given machine, product code and
    ''' company, then updates it if one exists or inserts a new one. The values written come from
    ''' form state: the domain computer name, g_strCurrentProductCode, g_lngCurrentCustomerSMSID,
    ''' txtCustomerCode and g_intLabelFormatID. These must be set before the call.
    ''' </summary>
    Private Sub UpdateCompanyProduction(ByVal strfldMachine As String, ByVal strfldProductCode As String, ByVal intfldCompanyID As Integer, ByVal intfldCodeConfigID As Integer?, ByVal intfldLabelFormatID As Integer?)

        '**************************************************************************
        Dim dtblCompanyProduction As DataTable
        dtblCompanyProduction = clsDbPCSCompanyProduction.GetDataTable(strfldMachine, strfldProductCode, intfldCompanyID)

        If dtblCompanyProduction.Rows.Count > 0 Then
            clsDbPCSCompanyProduction.Update(GetDomainComputer(),
                                                g_strCurrentProductCode,
                                                g_lngCurrentCustomerSMSID,
                                                txtCustomerCode.Text,
                                                g_intLabelFormatID
                                                )
        Else
            clsDbPCSCompanyProduction.Insert(GetDomainComputer(),
                                                g_strCurrentProductCode,
                                                g_lngCurrentCustomerSMSID,
                                                txtCustomerCode.Text,
                                                g_intLabelFormatID
                                                )
        End If
        '***************************************************************************

    End Sub

    ''' <summary>
    ''' Loads the customer OEM for a code configuration, taking the first row. With no rows, the ID
    ''' falls back to 0 and the description to "No Customer Selected". It then builds the Espera
    ''' product code, so g_lngCurrentEAN must already be set.
    ''' </summary>
    Private Sub GetCustomerCodeConfig(ByVal lngCodeConfigID As Long)

        Dim dtblCustomerOEM As DataTable
        Dim drowCustomerOEM As DataRow

        dtblCustomerOEM = clsDbPCSCustomerOEM.GetCustomerOEM(lngCodeConfigID)

        If dtblCustomerOEM.Rows.Count > 0 Then

            drowCustomerOEM = dtblCustomerOEM.Rows(0)
            ' Appending "" turns a DBNull field into empty text before it is assigned.
            g_lngCurrentCustomerOEMID = drowCustomerOEM("fldCustomerOEMID") & ""
            g_strCurrentCustomerOEMDescription = drowCustomerOEM("fldCustomerOEMDescription") & ""

        Else
            g_lngCurrentCustomerOEMID = 0
            g_strCurrentCustomerOEMDescription = "No Customer Selected"

        End If

        txtCustomerCode.Text = g_lngCurrentCustomerOEMID.ToString
        lblCutomerDescription.Text = g_strCurrentCustomerOEMDescription

        ' When EsperaCodeFromEAN is TRUE, in any case, the code is the last five digits of the EAN
        ' followed by the OEM ID. For example, an EAN ending 78901 with OEM 12 gives 7890112. A
        ' missing setting does not equal "TRUE", so the default branch runs.
        If UCase(ConfigurationManager.AppSettings("EsperaCodeFromEAN")) = "TRUE" Then
            g_lngCurrentEsperaCode = Microsoft.VisualBasic.Right(g_lngCurrentEAN.ToString, 5) & g_lngCurrentCustomerOEMID.ToString
        Else
            'DEFAULT PRODUCT BARCODE IS THE PRODUCT ITSELF
            g_lngCurrentEsperaCode = g_lngCurrentEAN.ToString
        End If

        txtProductCode.Text = g_strCurrentProductCode
        lblProductCodeEspera.Text = "Espera PID: " & g_lngCurrentEsperaCode.ToString

    End Sub


#End Region 'NETWORKING

    ''' <summary>
    ''' Clears the current product globals and pack fields back to their defaults. The customer is
    ''' cleared only when blnCustomerCode is True. g_intCurrentOffset is set twice and ends at 1.
    ''' Any error during the reset is swallowed.
    ''' </summary>
    Private Sub ResetProductSelection(ByVal blnCustomerCode As Boolean)
        Try

            If blnCustomerCode Then
                txtCustomerCode.Text = "0"
                g_lngCurrentCustomerOEMID = 0
                g_strCurrentCustomerOEMDescription = ""

            End If

            txtItemsPerPack.Text = "1"
            txtPacksPerCarton.Text = "0"
            txtPackTare.Text = "0"

            lblPrompt.Visible = False

            g_sngCurrentProductPrice = 0
            g_sngCurrentProductPriceRetailReady = 0

            g_strCurrentProductCode = ""
            g_strCurrentProductDescription = ""
            g_strCurrentProductRetailReadyDescription = ""
            g_lngCurrentEAN = 0
            g_lngCurrentEsperaCode = 0

            g_strCurrentPackage = ""
            g_strCurrentGrade = ""
            g_intCurrentOffset = 0
            g_intCurrentPacksCarton = 0
            g_dteCurrentExpiry = #1/1/2000#
            g_strCurrentSpecie = ""
            g_intCurrentProductTypeID = 1
            g_intCurrentOffset = 1
            g_sngCurrentTareWeight = 0
            g_intCurrentItemsPerPacks = 1


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Shows the products that have packed quantity on this machine. Refreshes are limited to one
    ''' per second through g_dteGridNextUpdate, so a call at t sets the next allowed refresh to t+1
    ''' s, and earlier calls do nothing. g_blnGridRefreshOn is True for the whole call.
    ''' </summary>
    Private Sub FillGrid()

        g_blnGridRefreshOn = True

        Try

            If g_dteGridNextUpdate < Date.Now Then
                ' The grid is hidden while it is rebound. If anything throws, it stays hidden and
                ' g_dteGridNextUpdate is not moved, so the next call tries again straight away.
                dgvProducts.Visible = False

                Dim dsProductsDataset As DataSet

                dsProductsDataset = Nothing

                ' The WHERE clause tests ProductProduction columns, so products without a
                ' production row drop out despite the LEFT OUTER JOIN. Single quotes in the
                ' machine name are doubled before it is placed in the SQL.
                dsProductsDataset = ReturnSQLDatabaseTableDataset("SELECT Product.fldProductCode AS Code, Product.fldProductDescription AS [Product Name], ProductProduction.fldProductProductionPackets AS Packets, ProductProduction.fldProductProductionPackedQTY AS Packed, ProductProduction.fldProductProductionPackedWeight AS Weight FROM Product LEFT OUTER JOIN ProductProduction ON Product.fldProductCode = ProductProduction.fldProductCode WHERE (ProductProduction.fldProductProductionPackedQTY > 0) AND (fldProductProductionMachine = '" & Replace(GetDomainComputer(), "'", "''") & "')")
                dsProductsDataset.Tables(0).TableName = "tbProducts"

                dgvProducts.DataSource = dsProductsDataset.Tables(0)
                dgvProducts.Refresh()
                dgvProducts.DisplayLayout.Bands(0).Override.MinRowHeight = 48
                dgvProducts.DisplayLayout.Scrollbars = Scrollbars.Both
                ' The column indexes follow the SELECT order: Code, Product Name, Packets, Packed,
                ' and Weight, shown to three decimals.
                dgvProducts.DisplayLayout.Bands(0).Columns(0).CellMultiLine = DefaultableBoolean.True
                dgvProducts.DisplayLayout.Bands(0).Columns(0).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(0).Width = 150
                dgvProducts.DisplayLayout.Bands(0).Columns(1).CellMultiLine = DefaultableBoolean.True
                dgvProducts.DisplayLayout.Bands(0).Columns(1).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(1).Width = 400
                dgvProducts.DisplayLayout.Bands(0).Columns(2).CellMultiLine = DefaultableBoolean.True
                dgvProducts.DisplayLayout.Bands(0).Columns(2).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(2).Width = 70
                dgvProducts.DisplayLayout.Bands(0).Columns(2).Format = "0"
                dgvProducts.DisplayLayout.Bands(0).Columns(3).CellMultiLine = DefaultableBoolean.True
                dgvProducts.DisplayLayout.Bands(0).Columns(3).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(3).Width = 70
                dgvProducts.DisplayLayout.Bands(0).Columns(3).Format = "0"
                dgvProducts.DisplayLayout.Bands(0).Columns(4).CellMultiLine = DefaultableBoolean.True
                dgvProducts.DisplayLayout.Bands(0).Columns(4).Hidden = False
                dgvProducts.DisplayLayout.Bands(0).Columns(4).Width = 70
                dgvProducts.DisplayLayout.Bands(0).Columns(4).Format = "0.000"
                dgvProducts.Visible = True

                g_dteGridNextUpdate = DateAdd(DateInterval.Second, 1, Date.Now)
            End If

        Catch ex As Exception

        End Try

        g_blnGridRefreshOn = False
    End Sub

    Private Sub FillGridProductionTarget()

    End Sub

End Class
