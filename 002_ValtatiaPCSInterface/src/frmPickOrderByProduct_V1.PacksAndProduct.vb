' Receives weighed packs from an Espera scale over TCP and turns them into packed counts, carton
' totals, stock movements, transactions and order updates for the selected product. StartListen
' accepts one connection, decodes UTF-16 text into a buffer and passes each STX/ETX-framed body to
' ProcesPacket, which reads the weight and drives the update and reset methods in this file.
' m_myNetworkStream is set by StartListen and written by OnTimerEvent and CheckProductionReached,
' so those writes depend on a client having connected first. g_strCurrentProductCode, set by
' SelectProductCode, decides which product every incoming pack is counted against.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.ApplicationBlocks.Data
Imports Valtatia.Logging

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the pack count to the Product row and mirrors it into the production-machine record
    ''' for this computer. A Nothing code is sent as an empty string rather than DBNull. Errors are
    ''' only shown in a message box and are not rethrown, so the caller carries on as if the write
    ''' succeeded.
    ''' </summary>
    Public Sub UpdateProductPacked(ByVal strCurrentProductCode As String, ByVal intQTY As Integer)
        Try
            Dim strSQL As String = "UPDATE Product SET fldProductPacked = " & intQTY & " WHERE fldProductCode = @ProductCode"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@ProductCode", If(strCurrentProductCode, "")))
            UpdateProductProductionMachinePackedQTY(strCurrentProductCode, GetDomainComputer, intQTY)
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as UpdateProductPacked, but for the running packed weight of the current
    ''' carton.
    ''' </summary>
    Public Sub UpdateProductPackedWeight(ByVal strCurrentProductCode As String, ByVal sngWeight As Single)
        Try
            ' The weight is formatted with the invariant culture, so 1.25 is written as "1.25".
            ' Under a comma-decimal culture "1,25" would split the SQL statement.
            Dim strSQL As String = "UPDATE Product SET fldProductPackedWeight = " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE fldProductCode = @ProductCode"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL, New SqlParameter("@ProductCode", If(strCurrentProductCode, "")))

            UpdateProductProductionMachinePackedWeight(strCurrentProductCode, GetDomainComputer, sngWeight)
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Adds one pack's count and weight to the machine's running production totals by reading each
    ''' value and writing back the sum. For example, a stored weight of 10.5 plus 0.75 is written as
    ''' 11.25, and a picked count of 3 plus 1 is written as 4.
    ''' </summary>
    Public Sub UpdateProductProduction(ByVal strCurrentProductCode As String, ByVal intCount As Integer, ByVal sngWeight As Single)
        Try
            Dim sngTargetWeight As Single = clsDbPCSProductProduction.GetProductProductionMachineTargeWGT(strCurrentProductCode, GetDomainComputer)
            Dim sngTargetPicked As Single = clsDbPCSProductProduction.GetProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer)
            UpdateProductProductionMachineTargetWeight(strCurrentProductCode, GetDomainComputer, sngTargetWeight + sngWeight)
            UpdateProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer, sngTargetPicked + intCount)
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The Try block is empty; the Finally block refreshes both grids.
    ''' </summary>
    Private Sub ShowProductDetails1()
        Try
        Finally
            FillGrid()
            FillGridProductionTarget()
        End Try
    End Sub

    Private Sub ClearRetailReadyVariables()

    End Sub

    ''' <summary>
    ''' Clears only the machine-record counters so the next carton starts from zero. The Product
    ''' table columns keep their last values until the next UpdateProductPacked call.
    ''' </summary>
    Public Sub ResetProductPacked(ByVal strCurrentProductCode As String)
        Try
            UpdateProductProductionMachinePackedQTY(strCurrentProductCode, GetDomainComputer, 0)
            UpdateProductProductionMachinePackedWeight(strCurrentProductCode, GetDomainComputer, 0)
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the machine once the picked count reaches the target quantity. Both values must be
    ''' positive, so a target of 0 (unset or already reset) never triggers. With picked 50 and
    ''' target 50 it fires; with 49 it does not. Exceptions, including a write before any client has
    ''' connected, are swallowed without a message.
    ''' </summary>
    Private Sub CheckProductionReached(ByVal strCurrentProductCode As String)
        Try
            Dim strPacket As String
            Dim sngPicked As Single = 0
            Dim sngQTY As Single = 0
            sngPicked = clsDbPCSProductProduction.GetProductProductionMachinePicked(strCurrentProductCode, GetDomainComputer)
            sngQTY = clsDbPCSProductProduction.GetProductProductionMachineTargetQTY(strCurrentProductCode, GetDomainComputer)
            If sngPicked >= sngQTY And sngQTY > 0 And sngPicked > 0 Then
                ' The command is framed with STX/ETX and encoded as UTF-16 (Encoding.Unicode), the
                ' same framing and encoding StartListen expects on incoming data.
                strPacket = Chr(2) & "826[0]" & "1" & "|S\" & Chr(3)
                Dim strDataBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(strPacket)
                m_myNetworkStream.Write(strDataBytes, 0, strDataBytes.Length)
                DelaymSeconds(1000)

                MsgBox("Production Reached for " & vbNewLine & strCurrentProductCode & " - " & g_strCurrentProductDescription & vbNewLine & "Espera Machine stopped, and Target was reset for this product", MsgBoxStyle.Exclamation, "Production Target Reached")
                ' Zeroing the target quantity makes the sngQTY > 0 guard false, so the stop and
                ' the message are not repeated on later packs until a new target is set.
                UpdateProductProductionMachineTargetQTY(strCurrentProductCode, GetDomainComputer, 0)
                UpdateProductProductionMachineTargetWeight(strCurrentProductCode, GetDomainComputer, 0)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' The flag is set to True whatever value blnConnected carries.
    ''' </summary>
    Private Sub IsConected(ByVal blnConnected As Boolean) Handles m_clsSocketClient.ThreadClientConnected
        Try
            m_blnConnection = True
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Takes one packet body with STX/ETX already removed. Bodies with fewer than 19
    ''' backslash-separated fields are ignored without logging. The weight comes from the first
    ''' field starting with "1[5]0"; if no field matches, the weight stays 0 and nothing is counted.
    ''' </summary>
    Private Sub ProcesPacket(ByVal strPacket As String)
        Dim sngWeight As Single = 0
        If Not String.IsNullOrEmpty(strPacket) Then
            Dim strData() As String = Split(strPacket, "\")
            If strData.Length >= 19 Then
                For i As Integer = 0 To strData.Length - 1
                    Dim strValue As String = strData(i)
                    If strValue.StartsWith("1[5]0") Then
                        ' Takes the text after the first "|" and keeps its first six characters,
                        ' so "001.250" becomes "001.25", giving 1.25. A field with no "|" or
                        ' non-numeric text throws here. ProcesPacket has no handler, so the
                        ' exception reaches StartListen's outer catch and ends the listen loop.
                        sngWeight = CDbl(Mid(Split(strValue, "|")(1), 1, 6))
                        Exit For
                    End If
                Next

                Log.LogInfo("----------------START PROCESSING----------------")
                ' Control characters are swapped for readable markers so the raw frame can be read
                ' in the log.
                Log.LogInfo("Processing Espera scale packet: " & strPacket.Replace(Chr(2), "<STX>").Replace(Chr(3), "<ETX>").Replace(vbCr, "<CR>").Replace(vbLf, "<LF>"))
                Log.LogInfo("Espera weight: " & sngWeight)

                If sngWeight > 0 Then
                    ' The setting is compared case-insensitively with "TRUE". Any other value
                    ' sends the pack to the branch below, where each pack is booked on its own as
                    ' a stock count of 1 and a transaction.
                    If UCase(Configuration.ConfigurationManager.AppSettings("EsperaItemMode")) = "TRUE" Then
                        Dim intPacksPerCarton As Integer = GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")
                        Dim intPackedQTY As Integer = GetFieldFromTable("fldProductPacked", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")
                        Dim sngPackedWeight As Single = GetFieldFromTable("fldProductPackedWeight", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")

                        Log.LogInfo("GetProductProduction...")
                        ' The per-machine production record supplies the packs-per-carton limit
                        ' and the carton's running quantity and weight used from here on.
                        intPacksPerCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(g_strCurrentProductCode, GetDomainComputer)
                        intPackedQTY = clsDbPCSProductProduction.GetProductProductionMachinePackedQTY(g_strCurrentProductCode, GetDomainComputer)
                        sngPackedWeight = clsDbPCSProductProduction.GetProductProductionMachinePackedWeight(g_strCurrentProductCode, GetDomainComputer)

                        ' Example: with 6 packs per carton, 5 already packed weighing 2.0 in total
                        ' and this pack weighing 0.4, the totals become 6 packs and 2.4, and the
                        ' check below closes the carton.
                        intPackedQTY = intPackedQTY + 1
                        sngPackedWeight = sngPackedWeight + sngWeight

                        Log.LogInfo("UpdateProductPacked...")
                        UpdateProductPacked(g_strCurrentProductCode, intPackedQTY)
                        UpdateProductPackedWeight(g_strCurrentProductCode, sngPackedWeight)

                        ' A carton closes when the count reaches packs per carton. If packs per
                        ' carton is 0, every pack closes a carton, because 1 >= 0.
                        If intPackedQTY >= intPacksPerCarton Then
                            Log.LogInfo("ResetProductPacked...")
                            ' The machine counters are zeroed for the next carton, while the local
                            ' variables still hold this carton's totals for the stock update and
                            ' the transaction.
                            ResetProductPacked(g_strCurrentProductCode)
                            ' The stock level receives the whole carton's weight with a count of
                            ' 1.
                            UpdateProductLevelCount(clsMethods.AddleadingZeros(g_strCurrentProductCode, 4), sngPackedWeight, 1)

                            ' Packs are converted to items when a pack holds several. For example,
                            ' 6 packs × 4 items per pack gives 24, which goes to the transaction
                            ' and the order update.
                            If g_intCurrentItemsPerPacks > 1 Then
                                intPackedQTY = intPackedQTY * g_intCurrentItemsPerPacks
                            End If

                            Log.LogInfo("InsertTransaction...")
                            ' The returned transaction ID is passed to the order update so the
                            ' scanned quantity is linked to this transaction.
                            Dim lngTransactionID = InsertTransaction(sngPackedWeight, intPackedQTY)
                            Log.LogInfo("Transaction ID " & lngTransactionID.ToString & " has been inserted successfully!")
                            ' The three branches below differ only in what they log; each passes
                            ' the same arguments to UpdateOrderProductScanned_SMS.
                            If g_blnPickByProductEnable Then
                                Log.LogInfo("PickByProduct...")
                                If CheckProductPiecesDependent(g_strCurrentProductCode) Then
                                    Log.LogInfo("PickByProduct Pieces Dependant - Order ID: " & m_lngSMSOrderID.ToString & " - Transaction ID: " & lngTransactionID.ToString)
                                    ' ProcesPacket runs on the thread that runs StartListen. When
                                    ' that is not the UI thread, Invoke marshals the call to the
                                    ' form's thread and waits for it to finish.
                                    If Me.InvokeRequired Then
                                        Me.Invoke(New UpdateOrderProductScanned_SMSDelegate(AddressOf UpdateOrderProductScanned_SMS), m_lngSMSOrderID, g_lngCurrentProductID, sngPackedWeight, intPackedQTY, lngTransactionID, CheckProductCodeWeightBaseByEAN(g_lngCurrentEAN))
                                    Else
                                        UpdateOrderProductScanned_SMS(m_lngSMSOrderID, g_lngCurrentProductID, sngPackedWeight, intPackedQTY, lngTransactionID, CheckProductCodeWeightBaseByEAN(g_lngCurrentEAN))
                                    End If
                                Else
                                    Log.LogInfo("PickByProduct Pieces Not Dependant")
                                    If CheckProductCodeWeightBase(g_strCurrentProductCode) Then
                                        Log.LogInfo("PickByProduct weight based - Order ID:" & m_lngSMSOrderID.ToString & " - Transaction ID: " & lngTransactionID.ToString)
                                        If Me.InvokeRequired Then
                                            Me.Invoke(New UpdateOrderProductScanned_SMSDelegate(AddressOf UpdateOrderProductScanned_SMS), m_lngSMSOrderID, g_lngCurrentProductID, sngPackedWeight, intPackedQTY, lngTransactionID, CheckProductCodeWeightBaseByEAN(g_lngCurrentEAN))
                                        Else
                                            UpdateOrderProductScanned_SMS(m_lngSMSOrderID, g_lngCurrentProductID, sngPackedWeight, intPackedQTY, lngTransactionID, CheckProductCodeWeightBaseByEAN(g_lngCurrentEAN))
                                        End If
                                    Else
                                        Log.LogInfo("PickByProduct NON Weight Based - Order ID:" & m_lngSMSOrderID.ToString & " - Transaction ID: " & lngTransactionID.ToString)
                                        If Me.InvokeRequired Then
                                            Me.Invoke(New UpdateOrderProductScanned_SMSDelegate(AddressOf UpdateOrderProductScanned_SMS), m_lngSMSOrderID, g_lngCurrentProductID, sngPackedWeight, intPackedQTY, lngTransactionID, CheckProductCodeWeightBaseByEAN(g_lngCurrentEAN))
                                        Else
                                            UpdateOrderProductScanned_SMS(m_lngSMSOrderID, g_lngCurrentProductID, sngPackedWeight, intPackedQTY, lngTransactionID, CheckProductCodeWeightBaseByEAN(g_lngCurrentEAN))
                                        End If
                                    End If
                                End If
                                Log.LogInfo("RefreshOrdersDetailsGrid...")
                                If Me.InvokeRequired Then
                                    ' The grid refresh touches controls, so it is marshalled to
                                    ' the UI thread in the same way.
                                    Me.Invoke(New RefreshOrdersDetailsGrid_Delegate(AddressOf RefreshOrdersDetailsGrid))
                                Else
                                    RefreshOrdersDetailsGrid()
                                End If
                            End If
                        End If
                        Log.LogInfo("UpdateProductProduction...")
                        ' Runs for every pack, whether or not a carton closed, adding one pack and
                        ' its weight to the production totals before the target check. For
                        ' example, with a target of 100 and 99 picked, this pack makes 100 and the
                        ' machine is stopped.
                        UpdateProductProduction(g_strCurrentProductCode, 1, sngWeight)
                        CheckProductionReached(g_strCurrentProductCode)
                    Else
                        Log.LogInfo("UpdateProductLevelCount...")
                        ' Outside item mode, each weighed pack becomes its own stock movement and
                        ' transaction, with a count of 1 and no carton grouping.
                        UpdateProductLevelCount(clsMethods.AddleadingZeros(g_strCurrentProductCode, 4), sngWeight, 1)
                        InsertTransaction(sngWeight, 1)
                    End If
                End If
                Log.LogInfo("Completed processing of Espera scale packet")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Blocks in AcceptTcpClient until a client connects, then polls only that client while
    ''' m_blnStartGettingWeight stays True. The listener is created once and reused on later calls.
    ''' Socket errors end the method with a warning; any other exception, including one thrown by
    ''' ProcesPacket, ends it with an error box.
    ''' </summary>
    Private Sub StartListen()
        Try
            Dim strDataIn As String = ""
            Dim arrReceiveData As Byte()
            Dim intNoBytesRead As Integer

            ' Set before listening, so clearing the flag elsewhere ends the polling loop after its
            ' current pass.
            m_blnStartGettingWeight = True
            If m_myTcpListener Is Nothing Then
                m_myTcpListener = New TcpListener(Net.IPAddress.Any, m_intMasterPort)
            End If

            Dim strLineOutput As String = "Waiting...Port: " & m_intMasterPort

            ' Holds decoded text across reads, so a frame that arrives in several reads is
            ' processed only once its ETX is present.
            Dim packetBuffer As Text.StringBuilder = New Text.StringBuilder
            ' Keeps the first byte of a character split across two reads for the next one.
            Dim dcDecoder As Text.Decoder = System.Text.Encoding.Unicode.GetDecoder()

            Try
                'Start listen TCP/IP request
                m_myTcpListener.Start()
                m_myTCPClientGetWeight = m_myTcpListener.AcceptTcpClient()

                Do While m_blnStartGettingWeight
                    If m_myTCPClientGetWeight.Connected Then
                        ' The stream is stored in a field so OnTimerEvent and
                        ' CheckProductionReached can write commands back on the same connection.
                        m_myNetworkStream = m_myTCPClientGetWeight.GetStream

                        ' Processes every complete frame already buffered: it finds the first STX,
                        ' then the first ETX after it, and removes everything up to and including
                        ' that ETX. Stray text before the STX is discarded. For example,
                        ' "xx<STX>A\B<ETX><STX>C" processes "A\B" and leaves "<STX>C" waiting for
                        ' more data.
                        Do
                            strDataIn = packetBuffer.ToString
                            Dim stxIndex As Integer = strDataIn.IndexOf(Chr(2))
                            If stxIndex < 0 Then Exit Do
                            Dim etxIndex As Integer = strDataIn.IndexOf(Chr(3), stxIndex)
                            If etxIndex < 0 Then Exit Do

                            strDataIn = strDataIn.Substring(stxIndex + 1, etxIndex - stxIndex - 1)
                            ProcesPacket(strDataIn)
                            packetBuffer.Remove(0, etxIndex + 1)
                        Loop

                        ' Reads only when bytes are waiting, so the loop never blocks in Read and
                        ' can still notice the stop flag.
                        If m_myNetworkStream.DataAvailable Then
                            ReDim arrReceiveData(m_myTCPClientGetWeight.ReceiveBufferSize)
                            intNoBytesRead = m_myNetworkStream.Read(arrReceiveData, 0, m_myTCPClientGetWeight.ReceiveBufferSize)

                            ' The array is sized from the decoder's count for these bytes. For
                            ' example, 7 bytes yield 3 characters, and the seventh byte is kept in
                            ' the decoder for the next read. The log line below reports this
                            ' character count.
                            Dim achChars(dcDecoder.GetCharCount(arrReceiveData, 0, intNoBytesRead) - 1) As Char
                            strDataIn = New String(achChars, 0, dcDecoder.GetChars(arrReceiveData, 0, intNoBytesRead, achChars, 0))
                            packetBuffer.Append(strDataIn)
                            Log.LogInfo("Got " & strDataIn.Length & " bytes from Espera")
                        End If

                        ' The short sleep stops the poll from spinning a core, and DoEvents lets
                        ' pending window messages run between polls.
                        Win32API.Sleep(5)
                        Application.DoEvents()
                    Else
                        Win32API.Sleep(5)
                    End If
                Loop

                Application.DoEvents()
            Catch ex As SocketException
                ' Socket failures such as a port already in use or a dropped connection end the
                ' listen loop here with a warning rather than an error box.
                Log.LogError("StartListen", ex)
                MessageBox.Show(ex.Message, "Connection Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try

        Catch ex As Exception
            Log.LogError("StartListen", ex)
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a periodic framed command to the scale on the shared stream. The timer is disabled
    ''' while sending so ticks cannot overlap, and Finally re-enables it even after a failure. If
    ''' the stream has not been set, each tick throws and shows an error box.
    ''' </summary>
    Public Sub OnTimerEvent(sender As Object, e As Timers.ElapsedEventArgs)
        m_checkSyncTimer.Enabled = False
        Try
            Dim strPacket As String
            strPacket = Chr(2) & "820[1]" & "1" & "|\" & Chr(3)
            Dim strDataBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(strPacket)
            m_myNetworkStream.Write(strDataBytes, 0, strDataBytes.Length)
        Catch ex As Threading.ThreadAbortException
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            m_checkSyncTimer.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' In retail-ready mode it shows the retail-ready package and offset, falling back to the
    ''' standard ones when no retail-ready package is set. In normal mode an empty package shows a
    ''' blank package and an offset of 0.
    ''' </summary>
    Private Sub UpdatePackageOffset()
        Try
            If g_blnRetailReadyMode Then
                If g_strCurrentPackageRetailReady <> "" Then
                    txtPackage.Text = g_strCurrentPackageRetailReady
                    txtPackageOffset.Text = g_intCurrentOffsetRetailReady.ToString
                Else
                    txtPackage.Text = g_strCurrentPackage
                    txtPackageOffset.Text = g_intCurrentOffset.ToString
                End If
            Else
                If g_strCurrentPackage <> "" Then
                    txtPackageOffset.Text = g_intCurrentOffset.ToString
                    txtPackage.Text = g_strCurrentPackage
                Else
                    txtPackage.Text = ""
                    txtPackageOffset.Text = 0
                End If
            End If
            If g_blnOffsetDisable Then

            End If
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' The tare global and keyboard buffer are cleared before the dialog, which sets
    ''' g_sngCurrentTareWeight. Only OK copies the value to the text box; on cancel the global stays
    ''' 0 while the box keeps its old value.
    ''' </summary>
    Private Sub SelectTare()
        Try
            g_strKeyboard = ""
            g_sngCurrentTareWeight = 0
            Dim frmTest As New frmSelectTareWeight
            If frmTest.ShowDialog(Me) = DialogResult.OK Then
                txtPackTare.Text = g_sngCurrentTareWeight
            End If
            frmTest.Dispose()
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' An active code becomes the current product: machine defaults are set first, then packs per
    ''' carton is read from the machine record and the product data is loaded before the screen is
    ''' filled. An invalid code clears the display and resets packs per carton to 0 and items per
    ''' pack to 1, but leaves g_strCurrentProductCode unchanged. Incoming packs therefore keep
    ''' counting against the previous product.
    ''' </summary>
    Private Sub SelectProductCode(ByVal strProductCode As String)
        Try
            If CheckProductCodeActive(strProductCode) Then
                g_strCurrentProductCode = strProductCode
                SetProductDefaultValuesForEsperaMachineProductPacking(g_strCurrentProductCode, GetDomainComputer)
                g_intCurrentPacksCarton = GetFieldFromTable("fldProductPackets", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")
                g_intCurrentPacksCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(g_strCurrentProductCode, GetDomainComputer)
                clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
                txtPackageOffset.Text = g_intCurrentOffset.ToString
                txtProductCode.Text = g_strCurrentProductCode
                lblProductCodeEspera.Text = "Espera PID: " & g_lngCurrentEsperaCode.ToString
                txtPacksPerCarton.Text = g_intCurrentPacksCarton
                txtPackTare.Text = g_sngDefaultTareWeight
                txtPackage.Text = g_strCurrentPackage
                btnTraySize.Text = g_strTraySizeName
            Else
                txtProductCode.Text = ""
                lblProductCodeEspera.Text = ""
                txtItemsPerPack.Text = "1"
                btnTraySize.Text = "Default Tray"
                g_strCurrentProductRetailReadyDescription = ""
                MsgBox("Product code is invalid." & vbNewLine & "Please enter a new product code and try again.", MsgBoxStyle.Exclamation, "Data Entry Error")
                g_intCurrentPacksCarton = 0
                g_intCurrentItemsPerPacks = 1
            End If
            ' The retail-ready info refresh and the items-per-pack reset to "1" run on both paths.
            UpdateScreenRetailReadyProductInfo()
            txtItemsPerPack.Text = "1"
        Catch ex As Exception
            Dim lErr As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                    "Exception Information :" & ex.ToString, "Exception",
                    MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            g_strKeyboard = ""
        End Try
    End Sub

    ''' <summary>
    ''' Joins ProductRetail in the PCS database with Company in the SMS database and takes the
    ''' retail level from the first matching row. The level stays 0 when no row matches or the value
    ''' cannot be converted, for example when it is DBNull.
    ''' </summary>
    Private Sub GetCompanyPriceLevel(ByVal intCompanyID As Integer)
        g_intCurrentCustomerPriceLevel = 0
        Dim dst As DataSet = ReturnSQLDatabaseTableDataset("SELECT T1.fldProductRetailCompanyID, T1.fldProductRetailLevel, T2.CompanyID, T2.CompanyName " _
                & "FROM " & g_strDatabaseNamePCS & ".dbo.ProductRetail T1 inner join " & g_strDatabaseNameSMS & ".dbo.Company T2 ON T1.fldProductRetailCompanyID = T2.CompanyID " _
                & "WHERE T2.CompanyID = " & intCompanyID)
        If Not dst Is Nothing AndAlso dst.Tables.Count > 0 _
                AndAlso dst.Tables(0).Rows.Count > 0 Then
            Try
                g_intCurrentCustomerPriceLevel = CInt(dst.Tables(0).Rows(0).Item("fldProductRetailLevel"))
            Catch ex As Exception
                g_intCurrentCustomerPriceLevel = 0
            End Try
        End If
    End Sub

End Class
