' Builds pallets on this workstation from carton serials that are scanned or typed in. A network
' scanner is found, connected, and its decode callback is moved onto the UI thread and into
' ProcessBarcode. ProcessBarcode looks up the carton's transaction and detaches it from any
' earlier pallet. It then adds the carton to this computer's open pallet for the product, creating
' one if needed, and completes the pallet and prints its label once the count reaches the
' product's cartons-per-pallet. Two grids show the open pallets and the selected pallet's cartons,
' and they reload through BeginInvoke after each change. An optional timer-polled I/O sensor
' compares trailing-sensor triggers against m_blnIsScanned to flag cartons that passed without a
' scan.
Imports Valtatia.Barcoding
Imports Valtatia.Barcoding.Parsing
Imports Valtatia.Logging.ErrorLog
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Infragistics.Win.UltraWinGrid
Imports Valtatia.BarcodeScanning

Public Class frmPalletBuild
    ''' <summary>
    ''' Product of the pallet last scanned or clicked. The shelf-size editor and LoadPalletDetails
    ''' read it, and LoadPallets sets it to Nothing when no open pallets remain.
    ''' </summary>
    Private m_ProductEntity As clsProductEntity
    ''' <summary>
    ''' Output pin that EnableAlarm sets or clears.
    ''' </summary>
    Private m_intAlarmPinNo As Integer = 1
    Private m_blnAlarmPinOn As Boolean = False
    Private m_blnEnablePackageCountSensor As Boolean = False
    Private m_intLeadingSensorPinNo As Integer = 1
    Private m_blnLeadingSensorPinOff As Boolean = False
    Private m_blnLeadingSensorPinOn As Boolean = False
    ''' <summary>
    ''' One-based pin number read from settings in LoadConfiguration. The poll tick subtracts one,
    ''' so the default of 6 reads the library's pin 5.
    ''' </summary>
    Private m_intTrailingSensorPinNo As Integer = 6
    Private m_blnTrailingSensorPinOff As Boolean = False
    Private m_blnTrailingSensorPinOn As Boolean = False
    Private m_blnShowWarning As Boolean = False
    ''' <summary>
    ''' Set to True by each scan handler before processing and cleared by each trailing-sensor
    ''' count. A count that finds it False means a carton passed the sensor with no scan.
    ''' </summary>
    Private m_blnIsScanned As Boolean = False
    ''' <summary>
    ''' Replaced by DeviceFoundDataMaxPlus with the serial reported by the device found at the
    ''' parent IP address.
    ''' </summary>
    Private m_strHF81XScannerParentSerialNumber As String = "23338B7656"
    Private m_strHF81XScannerParentIPAddress As String = "10.10.10.21"
    ''' <summary>
    ''' Comma-separated IPs reported during the current search. SearchDeviceDataMaxPlus resets it
    ''' before each search.
    ''' </summary>
    Private m_strFoundHF81XScannerDeviceList As String = ""
    ''' <summary>
    ''' The callback delegates are created once and kept in fields, so every registration with the
    ''' helper passes the same delegate instances.
    ''' </summary>
    Private m_cbFoundDevice As clsDatamaxPlusSDKHelper.CallBackFoundDevice = Nothing
    Private m_cbDeviecConnected As clsDatamaxPlusSDKHelper.CallBackConnected = Nothing
    Private m_cbBarcodeDecoded As clsDatamaxPlusSDKHelper.CallBackRecvDecode = Nothing
    Private m_scDatamaxPlus As clsDatamaxPlusSDKHelper

#Region "*** DatamaxPlus method ***"
    ''' <summary>
    ''' Creates the helper and the three delegates only when they are still Nothing, so repeated
    ''' calls reuse them. It then initialises the SDK and registers the found-device callback, which
    ''' must happen before InitScanner calls the search.
    ''' </summary>
    Private Sub InitScannerDatamaxPlus()
        If m_scDatamaxPlus Is Nothing Then
            m_scDatamaxPlus = New clsDatamaxPlusSDKHelper()
        End If
        If m_cbFoundDevice Is Nothing Then
            m_cbFoundDevice = AddressOf DeviceFoundDataMaxPlus
        End If
        If m_cbDeviecConnected Is Nothing Then
            m_cbDeviecConnected = AddressOf ScannerConnectedDataMaxPlus
        End If
        If m_cbBarcodeDecoded Is Nothing Then
            m_cbBarcodeDecoded = AddressOf BarcodeDecodedDatamaxPlus
        End If
        m_scDatamaxPlus.init()
        m_scDatamaxPlus.registerCbFoundDeviceNwk(m_cbFoundDevice)
    End Sub
    Private Sub DeInitScannerDatamaxPlus()
        If (m_scDatamaxPlus IsNot Nothing) Then
            m_scDatamaxPlus.deInit()
        End If
    End Sub
    ''' <summary>
    ''' When connecting, a device the SDK reports as already connected is disconnected and
    ''' reconnected, and the decode callback is registered again after every connect. This branch
    ''' needs InitScannerDatamaxPlus to have run first. The disconnect branch tolerates a helper
    ''' that was never created.
    ''' </summary>
    Private Sub ConnectScannerDatamaxPlus(strDeviceSerialNumber As String, blnConnect As Boolean)
        If blnConnect Then
            If (m_scDatamaxPlus.isConnected(strDeviceSerialNumber) = clsDatamaxPlusSDKHelper.SDKReturnCode.Rc_SDK_Device_Already_Connected) Then
                m_scDatamaxPlus.disconnectDevice(strDeviceSerialNumber)
                m_scDatamaxPlus.connectDevice(strDeviceSerialNumber)
            Else
                m_scDatamaxPlus.connectDevice(strDeviceSerialNumber)
            End If
            m_scDatamaxPlus.registerCbRecvDecode(m_cbBarcodeDecoded, strDeviceSerialNumber)
        Else
            If m_scDatamaxPlus IsNot Nothing Then
                m_scDatamaxPlus.disconnectDevice(strDeviceSerialNumber)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The SDK can raise this on another thread. In that case the method re-invokes itself on the
    ''' UI thread with the same arguments and returns, so ProcessBarcode and the grids are only
    ''' touched on the UI thread. The scanned flag is set before processing, so the sensor sees the
    ''' scan even if processing fails.
    ''' </summary>
    Private Sub BarcodeDecodedDatamaxPlus(strCode As String, intLength As Integer, strIPaddress As String)
        If Me.InvokeRequired Then
            Me.Invoke(New Action(Of String, Integer, String)(AddressOf BarcodeDecodedDatamaxPlus), strCode, intLength, strIPaddress)
            Exit Sub
        End If
        Try
            m_blnIsScanned = True
            ProcessBarcode(strCode, True)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Shows the not-connected status first. ScannerConnectedDataMaxPlus replaces it only if a
    ''' connect callback reports success.
    ''' </summary>
    Private Sub SearchDeviceDataMaxPlus()
        SetControlText(Me.lblMsg2, "Scanner not connected")
        If m_scDatamaxPlus IsNot Nothing Then
            m_strFoundHF81XScannerDeviceList = ""
            m_scDatamaxPlus.searchDevices()
        End If
    End Sub
    ''' <summary>
    ''' Goes through SetControlText because the SDK may raise this callback off the UI thread.
    ''' </summary>
    Private Sub ScannerConnectedDataMaxPlus(blnIsConnteced As Boolean, strDeviceSerialNumber As String)
        If blnIsConnteced Then
            SetControlText(Me.lblMsg2, "Connected to parent scanner: " & m_strHF81XScannerParentIPAddress)
        Else
            SetControlText(Me.lblMsg2, "Scanner not connected")
        End If
    End Sub

    ''' <summary>
    ''' Every reported device is appended to the list, but only the one whose IP equals the
    ''' configured parent IP is adopted. Its serial is stored, the connected callback is registered
    ''' for that serial, and a connection is opened.
    ''' </summary>
    Private Sub DeviceFoundDataMaxPlus(dDevice As NwkDeviceParam)
        m_strFoundHF81XScannerDeviceList &= dDevice.mIP & ", "
        If dDevice.mIP = m_strHF81XScannerParentIPAddress Then
            m_strHF81XScannerParentSerialNumber = dDevice.mStrSN
            m_scDatamaxPlus.registerCbConnected(m_cbDeviecConnected, m_strHF81XScannerParentSerialNumber)
            ConnectScannerDatamaxPlus(m_strHF81XScannerParentSerialNumber, True)
        End If
    End Sub
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Event-driven scanner path. The handler disables the device while one barcode is processed
    ''' and re-enables it in Finally, even when processing throws.
    ''' </summary>
    Private WithEvents m_Scanner As BarcodeScanner
    Private Sub InitScanner()
        InitScannerDatamaxPlus()
        SearchDeviceDataMaxPlus()
    End Sub
    Private Sub DeInitScanner()
        DeInitScannerDatamaxPlus()
    End Sub
    Private Sub m_Scanner_BarcodeScanned(ByVal sender As Object, ByVal e As Valtatia.BarcodeScanning.BarcodeScannedEventArgs) Handles m_Scanner.BarcodeScanned
        Try
            m_blnIsScanned = True
            m_Scanner.DeviceEnabled = False
            Dim strBarcode As String = e.Barcode
            ProcessBarcode(strBarcode, True)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        Finally
            m_Scanner.DeviceEnabled = True
        End Try

    End Sub
#End Region

#Region "Package Count Sensor"
    Private Sub EnableAlarm(blnEnabled As Boolean)
        If blnEnabled Then
            SimpleIO.SimpleIOClass.SetPin(m_intAlarmPinNo)
        Else
            SimpleIO.SimpleIOClass.ClearPin(m_intAlarmPinNo)
        End If
    End Sub


    ''' <summary>
    ''' Runs once per completed on-then-off cycle of the trailing sensor. If no scan arrived since
    ''' the previous cycle, it starts the flashing warning and shows the clear button. The flag is
    ''' reset every time, so each carton needs its own scan.
    ''' </summary>
    Private Sub CountPackageTrailingSensor()
        If m_blnIsScanned = False Then  'Wrong sensor triggering
            tmrWarning.Enabled = True
            btnClearAlarm.Visible = True
        End If
        m_blnIsScanned = False
    End Sub
    Private Sub ShowWarning(blnEnableWarning As Boolean)
        If blnEnableWarning Then
            Me.BackColor = Color.Red
        Else
            Me.BackColor = SystemColors.Control
        End If
    End Sub

    ''' <summary>
    ''' Opens and configures the I/O device only when starting and not already connected. Passing
    ''' False stops polling but leaves the device open.
    ''' </summary>
    Private Sub IniCountingSensor(ByVal blnStart As Boolean)
        If blnStart Then
            If Not SimpleIO.SimpleIOClass.IsConnected Then
                SimpleIO.SimpleIOClass.InitMCP2200(&H4D8, &HDF)
                SimpleIO.SimpleIOClass.ConfigureIO(&HFF)
            End If
        End If
        tmrSensorPollTime.Enabled = blnStart
    End Sub

    Private Sub tmrSensorPollTime_Tick(sender As Object, e As EventArgs) Handles tmrSensorPollTime.Tick
        'Trailing Sensor Adjusting
        'Note: SimpleIO dll: first Pin No is 0 not 1. That's the reason why I have to -1.
        If SimpleIO.SimpleIOClass.IsConnected Then
            ' Edge detector. A high reading sets On, a low reading after On sets Off, and once
            ' both are set one carton is counted and both flags reset. For example, readings 1, 1,
            ' 0 set On at the first tick and Off at the third, giving one count. A low reading
            ' without a prior On clears both flags.
            If SimpleIO.SimpleIOClass.ReadPinValue(m_intTrailingSensorPinNo - 1) = 1 Then
                m_blnTrailingSensorPinOn = True
            Else
                If m_blnTrailingSensorPinOn Then
                    m_blnTrailingSensorPinOff = True
                Else
                    m_blnTrailingSensorPinOff = False
                    m_blnTrailingSensorPinOn = False
                End If
            End If
            If m_blnTrailingSensorPinOff And m_blnTrailingSensorPinOn Then
                m_blnTrailingSensorPinOff = False
                m_blnTrailingSensorPinOn = False
                CountPackageTrailingSensor()
            End If
        Else
            ' If the device is lost, polling stops and the operator is told. Polling resumes only
            ' when IniCountingSensor(True) runs again.
            IniCountingSensor(False)
            Me.lblMsg.Text = "Package Counter Sensor device is disconnected! Please check it."
        End If
    End Sub
    Delegate Sub SetTextCallback(ByVal ctrControl As Control, ByVal text As String)
    ''' <summary>
    ''' Marshals the text change onto the control's UI thread with Invoke when needed. Exceptions
    ''' are swallowed, so status updates from device callbacks never throw back into the SDK.
    ''' </summary>
    Private Sub SetControlText(ByVal ctrControl As Control, ByVal strText As String)
        Try
            If ctrControl.InvokeRequired Then
                Dim d As New SetTextCallback(AddressOf SetControlText)
                Me.Invoke(d, New Object() {ctrControl, strText})
            Else
                ctrControl.Text = strText
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' In maintenance mode the title shows the key hints; otherwise it shows the app name, version,
    ''' IP and operator. It is called again after a new login so the operator shown stays current.
    ''' </summary>
    Private Sub SetFormText()
        Me.Text = ""

        If g_AppSettings.EnableFormMaintenance = True Then
            Me.Text = "Maintenance Mode - Press Esc: Exit - F10: Save and Exit - F5: Reset"
        Else
            Dim AppVersion As String = Application.ProductVersion
            Me.Text = String.Format("{0} - Version {1} - IP: {2} - Operator: {3}", g_AppSettings.AppInterfaceName, AppVersion, g_strCurrIPAddress, g_strCurrentOperator)
        End If
    End Sub
    ''' <summary>
    ''' Must run before InitScanner and the sensor start in the Load handler, because they use the
    ''' parent IP, the pin numbers and the enable flag set here.
    ''' </summary>
    Private Sub LoadConfiguration()
        m_intLeadingSensorPinNo = g_AppSettings.LeadingSensorPinNo
        m_intTrailingSensorPinNo = g_AppSettings.TrailingSensorPinNo
        m_blnEnablePackageCountSensor = g_AppSettings.EnablePackageCountSensor
        m_strHF81XScannerParentIPAddress = g_AppSettings.HF81XScannerParentIPAddress
    End Sub

    ''' <summary>
    ''' Central carton handler, used by both scanner paths and manual entry. Scanned input is parsed
    ''' as EAN128 and its serial is used when present; typed input is used as-is. Every early exit
    ''' appends its reason to the timestamped message and shows it in lblMsg.
    ''' </summary>
    Private Sub ProcessBarcode(ByVal strBarcode As String, Optional ByVal blnIsScanned As Boolean = False)
        Try
            'Remove special character from Honeywell scanner
            strBarcode = strBarcode.TrimStart(Chr(2)).TrimEnd(Chr(3))

            Dim lngPalletID As Long = 0
            Dim strSerialNo As String = strBarcode
            Dim strComputerName As String = My.Computer.Name

            If blnIsScanned Then
                'Use autoparsing for EAN128.
                Dim objEAN128 As New EAN128(strBarcode, False)
                If objEAN128.HasSerialNo Then
                    strSerialNo = objEAN128.SerialNo
                End If
            End If
            Dim strErrorMsg As String = DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & ": Serial No '" & strSerialNo & "'"

            'Get transaction record
            Dim dtTrans As Data.DataTable = clsDbPCSTransaction.GetTransactionRecord(New SqlParameter("@fldExternalSerial", strBarcode))
            If (dtTrans.Rows.Count = 0) Then
                dtTrans = clsDbPCSTransaction.GetTransactionRecord(New SqlParameter("@fldTransactionID", strSerialNo))
            End If
            If (dtTrans.Rows.Count = 0) Then
                strErrorMsg &= ". Unable to find it in the database."
                SetControlText(lblMsg, strErrorMsg)
                Application.DoEvents()
                Exit Sub
            End If

            Dim lngTransactionID As Long = dtTrans.Rows(0)("fldTransactionID")
            Dim dtTranExpiryDate As DateTime = dtTrans.Rows(0)("fldTransactionExpiryDate")
            Dim decTransNetWeight As Decimal = dtTrans.Rows(0)("fldTransactionNetWeight")
            Dim strProductCode As String = dtTrans.Rows(0)("fldProductCode")

            Dim decPalletQuantity As Decimal = 1
            Dim decPalletWeight As Decimal = decTransNetWeight
            Dim dtPalletUsedBy As DateTime = dtTranExpiryDate

            'Check if already assign to shipper for pallet
            Dim strCustomer As String = dtTrans.Rows(0)("fldTransactionCustomer") & ""
            If (strCustomer.Trim.Length > 0) Then
                strErrorMsg &= " already assigned to an order (" & strCustomer & "). This carton will be skipped."
                SetControlText(lblMsg, strErrorMsg)
                Application.DoEvents()
                Exit Sub
            End If

            'Check if this carton is created in Auto Pallet
            'Remove old pallet
            RemovePalletDetailIfExisting(lngTransactionID)


            'Add row to auto pallet list
            m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(strProductCode)

            If m_ProductEntity Is Nothing Then
                strErrorMsg &= " - Unable to detect Product Code for this Carton!"
                SetControlText(lblMsg, strErrorMsg)
                Application.DoEvents()
                Exit Sub
            End If

            Dim intPalletShelfSize As Integer = m_ProductEntity.ProductShelfSize
            ' A shelf size of zero falls back to the application default, and that default is
            ' written back to the product.
            If intPalletShelfSize = 0 Then
                intPalletShelfSize = g_AppSettings.DefaultNoCartonPerPallet
                'Update to Product DB
                m_ProductEntity.ProductShelfSize = intPalletShelfSize
                clsDbPCSProduct.Update(strProductCode, New SqlParameter("@fldProductShelfSize", intPalletShelfSize))
            End If

            Me.txtCartonsPerPallet.Text = intPalletShelfSize.ToString()

            'Insert or Update into pallet DB
            Dim dtPallet As DataTable = clsDbPCSPallet.GetIncompletedPallet(strComputerName, m_ProductEntity.ProductCode)
            If (dtPallet.Rows.Count = 0) Then
                Dim blnFirstCartonSyncState As Boolean = False

                lngPalletID = clsDbPCSPallet.Insert(decPalletQuantity, decPalletWeight, False, Now, g_intCurrentOperatorID, m_ProductEntity.ProductCode, "", dtPalletUsedBy, "", g_lngPalletLocationID, "", m_ProductEntity.ProductDescription, blnFirstCartonSyncState, 1, decTransNetWeight, Nothing, Nothing, Now, strComputerName)
            Else
                Dim row As DataRow = dtPallet.Rows(0)
                lngPalletID = clsMethods.ParseLong(row("fldPalletID").ToString, 0)
                dtPalletUsedBy = clsMethods.ParseDateTime(row("fldPalletUsedBy").ToString)
                decPalletQuantity = clsMethods.ParseDecimal(row("fldPalletQuantity").ToString, 0, -1)
                decPalletWeight = clsMethods.ParseDecimal(row("fldPalletWeight").ToString, 0, -1)

                decPalletQuantity += 1.0
                decPalletWeight += decTransNetWeight
                If dtTranExpiryDate < dtPalletUsedBy Then
                    dtPalletUsedBy = dtTranExpiryDate
                End If
                Dim lstParam As New List(Of SqlParameter)
                lstParam.Add(New SqlParameter("@fldPalletQuantity", decPalletQuantity))
                lstParam.Add(New SqlParameter("@fldPalletWeight", decPalletWeight))
                lstParam.Add(New SqlParameter("@fldPalletUsedBy", dtPalletUsedBy))
                clsDbPCSPallet.Update(lngPalletID, lstParam.ToArray)
            End If
            'Insert PalletDetail
            clsDbPCSPalletDetails.Insert(lngPalletID, lngTransactionID, False, Now)

            ' Completion is checked only here, after an add. With a shelf size of 5, the fifth
            ' carton marks the pallet completed, exports its label data and prints one label.
            ' Weight and ID are then zeroed, so the label shows 0.000 Kg and LoadPallets selects
            ' the first remaining open pallet.
            If decPalletQuantity >= intPalletShelfSize Then
                Dim lstParam As New List(Of SqlParameter)
                lstParam.Add(New SqlParameter("@fldPalletCompleted", True))
                clsDbPCSPallet.Update(lngPalletID, lstParam.ToArray)

                'Print Label
                Dim p As Object = clsDbPCSPallet.GetCurrentPalletEntity(lngPalletID)
                clsLabels.ExportPalletLabelData(g_strLabelPalletDataTXT, CType(p, clsPalletEntity))

                LabelProgramPrintLabel(g_strLabelPallet, g_strLabelTemplateFolderPath, g_strLabelPalletDataTXT, 1, "")

                'Reset
                decPalletWeight = 0
                lngPalletID = 0
            End If
            Me.lblPalletWeight.Text = decPalletWeight.ToString("N3") & " Kg"
            ' BeginInvoke defers the grid reload until this handler has returned.
            BeginInvoke(New LoadPalletsDelegate(AddressOf LoadPallets), lngPalletID)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' For each detail row of the transaction, this deletes the detail and lowers that pallet's
    ''' quantity by one and its weight by the carton's net weight, all inside one SQL transaction.
    ''' Quantity and weight come from the rows of the earlier query. Either every row is committed
    ''' or the transaction is rolled back and the exception rethrown, which stops ProcessBarcode
    ''' before it adds the carton.
    ''' </summary>
    Private Sub RemovePalletDetailIfExisting(lngTransactionID As Long)
        Dim dtPallet As Data.DataTable = clsDbPCSPalletDetails.GetPalletDetailByTransactionID(lngTransactionID)
        'Remove Pallet detail if existing
        If dtPallet.Rows.Count > 0 Then
            Dim myTrans As SqlTransaction = Nothing
            Try
                'Open a database connection and create a database transaction
                Using cn As SqlConnection = New SqlConnection(g_strConnectionString)
                    cn.Open()
                    myTrans = cn.BeginTransaction("CheckPalletDetailTransaction")
                    For Each row As Data.DataRow In dtPallet.Rows
                        Dim lngPalletID As Long = CLng(row("fldPalletID"))
                        'Delete PalletDetail informaiton
                        clsDbPCSPalletDetails.DeletePalletDetails(cn, myTrans, lngPalletID, lngTransactionID)

                        'Change the Pallet Count
                        Dim decPalletQuantity As Decimal = clsMethods.ParseDecimal(row("fldPalletQuantity").ToString, 0, -1)
                        Dim decPalletWeight As Decimal = clsMethods.ParseDecimal(row("fldPalletWeight").ToString, 0, -1)
                        Dim decTransNetWeight As Decimal = clsMethods.ParseDecimal(row("fldTransactionNetWeight").ToString, 0, -1)

                        decPalletQuantity -= 1.0
                        decPalletWeight -= decTransNetWeight
                        Dim lstParam As New List(Of SqlParameter)
                        lstParam.Add(New SqlParameter("@fldPalletQuantity", decPalletQuantity))
                        lstParam.Add(New SqlParameter("@fldPalletWeight", decPalletWeight))
                        clsDbPCSPallet.Update(cn, myTrans, lngPalletID, lstParam.ToArray)

                        lblPalletWeight.Text = decPalletWeight.ToString("N3")
                    Next
                    myTrans.Commit()
                    cn.Close()
                End Using
            Catch ex As Exception
                ' myTrans is still Nothing if the failure came before BeginTransaction, so
                ' rollback errors are swallowed and the original exception is the one rethrown.
                Try
                    myTrans.Rollback()
                Catch ex2 As Exception
                End Try
                Throw
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Binds the cartons of the given pallet. The weight comes from the active row's hidden
    ''' fldPalletWeight cell in the pallet grid, or 0 with no active row. The shelf size comes from
    ''' m_ProductEntity, or 0 when it is Nothing.
    ''' </summary>
    Private Sub LoadPalletDetails(ByVal lngPalletID As Long)
        Try

            Dim dt As Data.DataTable = clsDbPCSPalletDetails.GetPalletDetailList(lngPalletID)
            Dim rowCount As Integer = dt.Rows.Count


            Me.dgPalletDetails.DataSource = dt
            Me.dgPalletDetails.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
            Me.dgPalletDetails.DisplayLayout.Bands(0).Columns.Item("fldPalletID").Hidden = True

            Dim decPalletWeight As Decimal = 0
            Dim intPalletShelfSize As Integer = 0

            If Not dgPallet.ActiveRow Is Nothing Then
                decPalletWeight = dgPallet.ActiveRow.Cells("fldPalletWeight").Value
            End If

            If m_ProductEntity IsNot Nothing Then
                intPalletShelfSize = m_ProductEntity.ProductShelfSize
            End If
            lblPalletWeight.Text = (decPalletWeight).ToString("F3") & " Kg"
            lblCartonCount.Text = rowCount.ToString()
            txtCartonsPerPallet.Text = intPalletShelfSize

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Lists this computer's incomplete pallets. With ID 0, it activates the first row and loads
    ''' that row's product. With a nonzero ID, it activates the row whose table index matches that
    ''' pallet. With no rows, it clears the product. The detail grid is then reloaded for the chosen
    ''' ID.
    ''' </summary>
    Private Sub LoadPallets(ByVal lngPalletID As Long)
        Dim dt As Data.DataTable = clsDbPCSPallet.GetIncompletedPallet(My.Computer.Name)
        Dim rowCount As Integer = dt.Rows.Count

        Me.dgPallet.DataSource = dt
        Me.dgPallet.DisplayLayout.Override.CellClickAction = CellClickAction.RowSelect
        Me.dgPallet.DisplayLayout.Bands(0).Columns.Item("fldPalletWeight").Hidden = True

        Me.lblTotalPallets.Text = rowCount.ToString()


        If rowCount = 0 Then
            m_ProductEntity = Nothing
        ElseIf lngPalletID = 0 Then
            lngPalletID = Me.dgPallet.Rows(0).Cells("fldPalletID").Value
            Dim productCode As String = Me.dgPallet.Rows(0).Cells("fldPalletProductCode").Value
            Me.dgPallet.Rows(0).Activate()
            m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(productCode)
        Else
            ' A pallet ID that has just been completed is no longer in the list, so no row is
            ' activated here.
            Dim filteredRows As DataRow() = dt.Select("fldPalletID=" & lngPalletID)
            If filteredRows.Length > 0 Then
                Dim filterRow As DataRow = filteredRows(0)
                Dim intRowIndex As Integer = dt.Rows.IndexOf(filterRow)
                Me.dgPallet.Rows(intRowIndex).Activate()
            End If
        End If

        Me.BeginInvoke(New LoadPalletDetailsDelegate(AddressOf LoadPalletDetails), lngPalletID)
    End Sub
    Private Delegate Sub LoadPalletDetailsDelegate(ByVal lngPalletID As Long)
    Private Delegate Sub LoadPalletsDelegate(ByVal lngPalletID As Long)

    ''' <summary>
    ''' Order matters: settings are loaded before the title, the scanner and the sensor use them,
    ''' and the pallet list is loaded last.
    ''' </summary>
    Private Sub frmPalletBuild_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.lblMsg.Text = ""

            LoadConfiguration()
            SetFormText()
            InitScanner()
            If m_blnEnablePackageCountSensor Then
                IniCountingSensor(True)
            End If


            LoadPallets(0)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Releases the scanner SDK. Errors are ignored so the form still closes.
    ''' </summary>
    Private Sub frmPalletBuild_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            DeInitScanner()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub btnLogout_Click(sender As Object, e As EventArgs) Handles btnLogout.Click
        Try
            Using dlgLogin As New frmOperatorLoginV2()
                If dlgLogin.ShowDialog = DialogResult.OK Then
                    SetFormText()
                End If
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        End Try
    End Sub
    ''' <summary>
    ''' Opens an on-screen keypad, uppercases the result, and submits it through the Enter button so
    ''' it takes the same path as manual entry.
    ''' </summary>
    Private Sub txtCartonSerialNo_Click(sender As Object, e As EventArgs) Handles txtCartonSerialNo.Click
        Try
            Dim txt As TextBox = CType(sender, TextBox)
            Using frmKPAlpha As New frmKeypadAlpha("SERIAL NO:", txt.Text, False, True)
                If frmKPAlpha.ShowDialog = DialogResult.OK Then
                    Dim str As String = frmKPAlpha.Value.ToString.ToUpper
                    txt.Text = str
                    Me.btnEnterSerialNo.PerformClick()
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Completes the active pallet regardless of its carton count, then prints its label and
    ''' reloads the list with the first open pallet selected.
    ''' </summary>
    Private Sub btnPrintPartialPallet_Click(sender As Object, e As EventArgs) Handles btnPrintPartialPallet.Click
        If Not dgPallet.ActiveRow Is Nothing Then
            Dim lngPalletID As Long = dgPallet.ActiveRow.Cells("fldPalletID").Value
            Dim strQuestion As String = "Completing Pallet No '" & lngPalletID.ToString & "'!!!!!" & vbCrLf & vbCrLf & "Are you sure you want to continue?"
            If clsMethods.ShowMessage(strQuestion, "Confirmation", True, Nothing) = DialogResult.Yes Then
                Dim lstParam As New List(Of SqlParameter)
                lstParam.Add(New SqlParameter("@fldPalletCompleted", True))
                clsDbPCSPallet.Update(lngPalletID, lstParam.ToArray)

                'Print Label
                Dim p As clsPalletEntity = clsDbPCSPallet.GetCurrentPalletEntity(lngPalletID)

                clsLabels.ExportPalletLabelData(g_strLabelPalletDataTXT, p)

                LabelProgramPrintLabel(g_strLabelPallet, g_strLabelTemplateFolderPath, g_strLabelPalletDataTXT, 1, "")

                LoadPallets(0)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints from the label data file written by the last completion, so it reprints the most
    ''' recently completed pallet without re-exporting.
    ''' </summary>
    Private Sub btnReprintLastPallet_Click(sender As Object, e As EventArgs) Handles btnReprintLastPallet.Click
        Try
            LabelProgramPrintLabel(g_strLabelPallet, g_strLabelTemplateFolderPath, g_strLabelPalletDataTXT, 1, "")
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same removal as a rescan, then reloads the list keeping that pallet selected.
    ''' </summary>
    Private Sub btnRemoveCarton_Click(sender As Object, e As EventArgs) Handles btnRemoveCarton.Click
        Try
            If Not dgPalletDetails.ActiveRow Is Nothing Then
                Dim lngTransactionID As Long = dgPalletDetails.ActiveRow.Cells("fldTransactionID").Value
                Dim lngPalletID As Long = dgPalletDetails.ActiveRow.Cells("fldPalletID").Value
                Dim strQuestion As String = "REMOVING Serial No '" & lngTransactionID.ToString & "' out of Pallet '" & lngPalletID & "' !!!" _
                     & vbCrLf & vbCrLf _
                     & "Are you sure you want to continue?"
                If clsMethods.ShowMessage(strQuestion, "Confirmation", True, Nothing) = DialogResult.Yes Then
                    RemovePalletDetailIfExisting(lngTransactionID)
                    BeginInvoke(New LoadPalletsDelegate(AddressOf LoadPallets), lngPalletID)
                End If
            Else
                clsMethods.ShowMessage("Please Select a Row First!", "Row Selection Error", False, Nothing)
            End If

        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        Try
            Dim strQuestion As String = "Are you sure you want to exit it?"
            If clsMethods.ShowMessage(strQuestion, "Exiting Application", True, Nothing) = DialogResult.Yes Then
                Application.Exit()
            End If


        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sets a tall row height and captions, and formats weights to three decimals.
    ''' </summary>
    Private Sub dgPalletDetails_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles dgPalletDetails.InitializeLayout
        Try
            Dim layout As UltraGridLayout = e.Layout
            Dim band As UltraGridBand = layout.Bands(0)
            band.Override.MinRowHeight = 48

            'Label
            band.Columns("fldTransactionID").Header.Caption = "Serial No"
            band.Columns("fldTransactionNetWeight").Header.Caption = "Weight"
            band.Columns("fldTransactionNetWeight").Format = "0.000"

            'Other
            layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Caps the widths of the ID and product code columns and lets the code and description text
    ''' wrap.
    ''' </summary>
    Private Sub dgPallet_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles dgPallet.InitializeLayout
        Try
            Dim layout As UltraGridLayout = e.Layout
            Dim band As UltraGridBand = layout.Bands(0)
            band.Override.MinRowHeight = 48

            'Label
            band.Columns("fldPalletID").Header.Caption = "Pallet No"
            band.Columns("fldPalletID").MinWidth = 80
            band.Columns("fldPalletID").MaxWidth = 150

            band.Columns("fldPalletProductCode").Header.Caption = "Product Code"
            band.Columns("fldPalletProductCode").MinWidth = 150
            band.Columns("fldPalletProductCode").MaxWidth = 200
            band.Columns("fldPalletProductCode").CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]


            band.Columns("fldPalletProductDescription").Header.Caption = "Description"
            band.Columns("fldPalletProductDescription").CellMultiLine = Infragistics.Win.DefaultableBoolean.[True]

            'Other
            layout.AutoFitStyle = AutoFitStyle.ResizeAllColumns
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking a pallet loads its product and applies the same zero-shelf-size default as
    ''' ProcessBarcode, persisting it before loading the pallet's cartons.
    ''' </summary>
    Private Sub dgPallet_ClickCell(sender As Object, e As ClickCellEventArgs) Handles dgPallet.ClickCell
        Try
            Dim row As UltraGridRow = e.Cell.Row
            Dim lngPalletID As Long = row.Cells("fldPalletID").Value

            Dim strProductCode As String = row.Cells("fldPalletProductCode").Value

            'Get Product Info
            m_ProductEntity = clsDbPCSProduct.GetCurrentProductEntity(strProductCode)
            Dim intPalletShelfSize As Object = m_ProductEntity.ProductShelfSize

            If intPalletShelfSize = 0 Then
                intPalletShelfSize = g_AppSettings.DefaultNoCartonPerPallet
                m_ProductEntity.ProductShelfSize = intPalletShelfSize
                clsDbPCSProduct.Update(strProductCode, New SqlParameter("@fldProductShelfSize", intPalletShelfSize))
            End If
            Me.txtCartonsPerPallet.Text = m_ProductEntity.ProductShelfSize

            BeginInvoke(New LoadPalletDetailsDelegate(AddressOf LoadPalletDetails), lngPalletID)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Editable only once a product is known. Values of zero or less are ignored, and a new size is
    ''' saved to the product. Since completion is checked only when a carton is added, a pallet
    ''' already at the new size completes on its next carton.
    ''' </summary>
    Private Sub txtCartonsPerPallet_Click(sender As Object, e As EventArgs) Handles txtCartonsPerPallet.Click
        If m_ProductEntity IsNot Nothing Then
            Using frmKP As New frmKeypadNumeric("ENTER NUM OF CARTONS PER PALLET:", "", "", False, False)
                If frmKP.ShowDialog = DialogResult.OK AndAlso CInt(frmKP.Value) > 0 Then
                    Dim intNumOfCartonsPerPallet As Integer = CInt(frmKP.Value)
                    m_ProductEntity.ProductShelfSize = intNumOfCartonsPerPallet
                    clsDbPCSProduct.Update(m_ProductEntity.ProductCode, New SqlParameter("@fldProductShelfSize", intNumOfCartonsPerPallet))
                    Me.txtCartonsPerPallet.Text = intNumOfCartonsPerPallet.ToString()
                End If
            End Using
        End If

    End Sub
    Private Sub btnRefreshList_Click(sender As Object, e As EventArgs) Handles btnRefreshList.Click
        Try
            LoadPallets(0)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Typed serials skip EAN128 parsing. The box is cleared after processing, even when the carton
    ''' was rejected.
    ''' </summary>
    Private Sub btnEnterSerialNo_Click(sender As Object, e As EventArgs) Handles btnEnterSerialNo.Click

        Dim strBarcode As String = txtCartonSerialNo.Text.Trim

        If strBarcode.Length = 0 Then
            clsMethods.ShowMessage("Please enter Serial No!", "Error", False, Nothing)
            Exit Sub
        End If

        ProcessBarcode(strBarcode, False)
        txtCartonSerialNo.Text = ""
    End Sub

    Private Sub btnRePrintPallet_Click(sender As Object, e As EventArgs) Handles btnRePrintPallet.Click
        Using frmPL As New frmPalletSelect
            frmPL.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Starts a new device search. A found parent scanner is then reconnected through
    ''' DeviceFoundDataMaxPlus.
    ''' </summary>
    Private Sub btnRefreshScanner_Click(sender As Object, e As EventArgs) Handles btnRefreshScanner.Click
        Try
            SearchDeviceDataMaxPlus()
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the flashing, hides the button and restores the normal background.
    ''' </summary>
    Private Sub btnClearAlarm_Click(sender As Object, e As EventArgs) Handles btnClearAlarm.Click
        tmrWarning.Enabled = False
        btnClearAlarm.Visible = False
        Call ShowWarning(False)
    End Sub

    ''' <summary>
    ''' Alternates the background between red and normal on each tick, which makes the form flash.
    ''' </summary>
    Private Sub tmrWarning_Tick(sender As Object, e As EventArgs) Handles tmrWarning.Tick
        ShowWarning(m_blnShowWarning)
        m_blnShowWarning = Not m_blnShowWarning
    End Sub
End Class
