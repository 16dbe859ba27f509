' Keeps two picking stations from working the same order line at once by locking rows in the
' shared OrdersDetails table, and also sets the pack and best-before dates and fills the run,
' location and subgroup combo boxes. CheckLockScreen releases this machine's lock on the
' previously selected line, asks GetOrderDetailLockedBy whether another machine holds a live lock
' on the current order and product, and then either disables the adjust and send buttons or takes
' the lock itself through LockOrderDetail. Locks belong to the machine name from
' GetDomainComputer, and a lock counts as live only for DefaultOrderLockSeconds after its stamp,
' so KeepLockingCurrentOrderLineItem re-stamps it on each call. The lock methods share
' m_lngSMSOrderID, g_lngCurrentProductID, m_lngSMSLastOrderID and m_lngLastProductID.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Valtatia.Logging.Log

Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

#Region "Check Locking Screen"

    ''' <summary>
    ''' The release uses m_lngSMSLastOrderID with m_lngLastProductID; only the order ID is carried
    ''' forward at the end of this method, and the product ID is not updated here.
    ''' </summary>
    Private Sub CheckLockScreen()

        Try
            ' change lock to previous selected order line item appropriately
            LockOrderDetail(m_lngSMSLastOrderID, m_lngLastProductID, False)

            ' get latest status checking
            Dim strLockedBy As String = GetOrderDetailLockedBy(m_lngSMSOrderID, g_lngCurrentProductID)
            ' Any non-empty result, including "UNKNOWN" when the check failed, is treated as a
            ' lock held elsewhere.
            If strLockedBy.Trim.Length > 0 Then
                m_blnIsOrderLocked = True
                lblOrderNote.Text = "!!! ORDER LOCKED BY " + strLockedBy.ToUpper + " !!!"
                lblOrderNote.BackColor = Color.Red
                lblOrderNote.ForeColor = Color.White
                btnAdjustWGT.Enabled = False
                btnAdjustQty.Enabled = False
                btnSend.Enabled = False
                btnSendUpdate.Enabled = False
                ' The conveyor is stopped only while the disconnect button is showing.
                If btnDisconnect.Visible = True Then StopConveyor()

            Else
                m_blnIsOrderLocked = False
                lblOrderNote.BackColor = Control.DefaultBackColor
                lblOrderNote.ForeColor = Control.DefaultForeColor
                btnAdjustWGT.Enabled = True
                btnAdjustQty.Enabled = True


                btnSend.Enabled = True
                btnSendUpdate.Enabled = True

                ' A DBNull note clears the label; otherwise the note is read a second time to
                ' build the text.
                If IsDBNull(GetFieldFromTable_SMS("OrderNote", "Orders", "OrderID = " & m_lngSMSOrderID)) = False Then
                    lblOrderNote.Text = "ORDER NOTE: " & GetFieldFromTable_SMS("OrderNote", "Orders", "OrderID = " & m_lngSMSOrderID)
                Else
                    lblOrderNote.Text = ""
                End If

                ' The lock is taken only after no live lock by another machine was found.
                LockOrderDetail(m_lngSMSOrderID, g_lngCurrentProductID, True)

            End If
            ' Remembering the order lets the next call release this machine's lock on it.
            m_lngSMSLastOrderID = m_lngSMSOrderID

        Catch ex As Exception
            ' On failure the grid and adjust buttons are re-enabled and the colours reset; the
            ' send buttons and m_blnIsOrderLocked keep whatever state they already had.
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            grdPendingOrderDetails.Enabled = True
            lblOrderNote.BackColor = Control.DefaultBackColor
            lblOrderNote.ForeColor = Control.DefaultForeColor
            btnAdjustWGT.Enabled = True
            btnAdjustQty.Enabled = True
        End Try

    End Sub

#End Region

#Region "Lock Order Detail"

    ''' <summary>
    ''' Locking claims the row whoever held it, and stamps the flag, the current time and this
    ''' machine. Unlocking also stamps the time and machine, but only touches rows whose machine is
    ''' this one, blank or NULL, so it cannot clear another station's lock. The IDs are concatenated
    ''' into the SQL as numbers, and the machine name is passed as a parameter.
    ''' </summary>
    Private Sub LockOrderDetail(ByVal lngOrderID As Long, ByVal lngProductID As Long, ByVal blnLock As Boolean)

        Dim strSQL As String

        Try

            strSQL = "UPDATE OrdersDetails "
            If blnLock = True Then
                strSQL += " SET OrdersDetailLock = 1"
            Else
                strSQL += " SET OrdersDetailLock = 0"
            End If

            strSQL += " , OrdersDetailLockDate = GETDATE()"
            strSQL += " , OrdersDetailLockMachine = @LockMachine"
            If blnLock = True Then
                strSQL += " WHERE [OrderID]=" & lngOrderID & " AND [ProductID]=" & lngProductID
            Else
                strSQL += " WHERE [OrderID]=" & lngOrderID & " AND [ProductID]=" & lngProductID & " AND (OrdersDetailLockMachine=@LockMachine OR OrdersDetailLockMachine='' OR OrdersDetailLockMachine IS Null) "
            End If

            ' Appending "" turns a Nothing machine name into an empty string before it reaches the
            ' parameter.
            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, strSQL, New SqlParameter("@LockMachine", GetDomainComputer() & ""))

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the flag on every row this machine holds, across all orders, and leaves the machine
    ''' name and lock date as they were.
    ''' </summary>
    Public Sub UnLockOrderDetailAll()

        Dim strSQL As String

        Try

            strSQL = "UPDATE OrdersDetails SET OrdersDetailLock = 0"

            strSQL += " WHERE OrdersDetailLockMachine=@LockMachine"

            SqlHelper.ExecuteNonQuery(g_strConnectionStringSMS, CommandType.Text, strSQL, New SqlParameter("@LockMachine", GetDomainComputer() & ""))

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

#Region "Get Order Detail Locked By"

    ''' <summary>
    ''' Returns the other machine's name while its lock is live, otherwise an empty string,
    ''' including when no detail row exists. When the check itself fails, a non-empty value is
    ''' returned so callers treat the line as held.
    ''' </summary>
    Public Function GetOrderDetailLockedBy(ByVal lngOrderID As Long, lngProductID As Long) As String

        Dim dtsSQLDatabase As DataSet
        Dim dtrRow As DataRow
        Dim strName As String = ""
        Dim blnLock As Boolean
        Dim strComputer As String
        Dim dteUpdate As DateTime

        Dim intSeconds As Long

        Try

            dtsSQLDatabase = ReturnSQLDatabaseTableDataset_SMS("SELECT * FROM OrdersDetails WHERE OrderID = " & lngOrderID & " AND [ProductID]=" & lngProductID)

            ' An empty setting gives 60 seconds; otherwise the string is converted implicitly, so
            ' a value of "30" keeps another machine's lock live for 30 seconds after its stamp.
            If GetSMSConfigItem("DefaultOrderLockSeconds") = "" Then
                intSeconds = 60
            Else
                intSeconds = GetSMSConfigItem("DefaultOrderLockSeconds")
            End If

            ' With no matching row, strName stays empty and the line counts as free.
            If dtsSQLDatabase.Tables(0).Rows.Count > 0 Then

                dtrRow = dtsSQLDatabase.Tables(0).Rows(0)

                blnLock = clsMethods.ParseBoolean(dtrRow.Item("OrdersDetailLock"))
                strComputer = dtrRow.Item("OrdersDetailLockMachine") & ""
                dteUpdate = clsMethods.ParseDateTime(dtrRow.Item("OrdersDetailLockDate"))

                ' Locks stamped by this machine are ignored; the names are compared trimmed and
                ' case-insensitively.
                If blnLock = True And strComputer.Trim.ToUpper <> GetDomainComputer.Trim.ToUpper Then
                    ' A lock stamped at 10:00:00 with 60 seconds counts until 10:01:00; after that
                    ' it is stale, and the empty result lets the caller take it over.
                    If DateAdd(DateInterval.Second, intSeconds, dteUpdate) > Date.Now Then
                        strName = strComputer
                    End If
                End If
            End If

            GetOrderDetailLockedBy = strName

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returning "UNKNOWN" makes CheckLockScreen disable the screen rather than take a lock
            ' it could not check.
            GetOrderDetailLockedBy = "UNKNOWN"

        End Try

    End Function

    ''' <summary>
    ''' Runs only when both the order and product IDs are non-zero. It re-stamps this machine's lock
    ''' so that it stays live, and it skips the re-stamp while another machine's lock is live or
    ''' when the check returned "UNKNOWN". Exceptions are swallowed without a message.
    ''' </summary>
    Private Sub KeepLockingCurrentOrderLineItem()
        Try
            If m_lngSMSOrderID <> 0 And g_lngCurrentProductID <> 0 Then
                LogInfo("GetOrderDetailLockedBy Begin")
                Dim strLockedBy As String = GetOrderDetailLockedBy(m_lngSMSOrderID, g_lngCurrentProductID)
                LogInfo("GetOrderDetailLockedBy End")
                If strLockedBy.Trim.Length = 0 Then
                    LogInfo("LockOrderDetail Begin")
                    LockOrderDetail(m_lngSMSOrderID, g_lngCurrentProductID, True)
                    LogInfo("LockOrderDetail End")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Set Current Pack Date BBD and Setup BBD"

    ''' <summary>
    ''' Does nothing while g_strCurrentProductCode is empty. The pack date is always now, and the
    ''' packing falls back to "BP" when the product has no default.
    ''' </summary>
    Private Sub SetupBBD(ByVal blnDefault As Boolean)

        Try

            If g_strCurrentProductCode <> "" Then

                m_dteCurrentPackDate = Date.Now
                ' get current packing

                m_strCurrentPacking = GetProductDefaultPackage(g_strCurrentProductCode)

                If m_strCurrentPacking = "" Then
                    m_strCurrentPacking = "BP"
                End If
                txtPackage.Text = m_strCurrentPacking

                ' When the button reads "FROZEN", m_blnCurrentFresh is set to False and the BBD is
                ' always recomputed. In the other case, with blnDefault False, the previous offset
                ' and BBD are kept.
                If btnFreshFrozen.Text = "FROZEN" Then
                    m_blnCurrentFresh = False
                    m_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, m_blnCurrentFresh, m_strCurrentPacking)


                    ' An expiry offset of 0 is replaced by 5, so the BBD becomes the pack day plus
                    ' 5 days.
                    If m_intCurrentOffset = 0 Then
                        m_intCurrentOffset = 5
                    End If

                    m_dteCurrentBBD = DateAdd(DateInterval.Day, m_intCurrentOffset, m_dteCurrentPackDate)
                Else
                    m_blnCurrentFresh = True
                End If

                ' When frozen and blnDefault is True, the same offset is looked up and applied a
                ' second time with identical inputs.
                If blnDefault = True Then
                    m_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(g_strCurrentProductCode, m_blnCurrentFresh, m_strCurrentPacking)


                    If m_intCurrentOffset = 0 Then
                        m_intCurrentOffset = 5
                    End If
                    m_dteCurrentBBD = DateAdd(DateInterval.Day, m_intCurrentOffset, m_dteCurrentPackDate)
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

#Region "Populate Run Combo"

    ''' <summary>
    ''' Lists each non-zero run number of companies whose CompanyInactive is not 1; rows where it is
    ''' NULL also fail the &lt;&gt; 1 test and are left out. A 0 row is appended so that "0" can be
    ''' selected, and it is shown as the initial value.
    ''' </summary>
    Private Sub PopulateRunCombo()

        Dim dtsSQLDatabase As DataSet
        Dim dtrRow As DataRow

        Try

            dtsSQLDatabase = ReturnSQLDatabaseTableDataset_SMS("SELECT TOP 100 PERCENT CompanyTruckRunNo FROM Company GROUP BY CompanyTruckRunNo,CompanyInactive HAVING (CompanyTruckRunNo <> 0) AND (CompanyInactive <> 1) ORDER BY CompanyTruckRunNo")
            dtrRow = dtsSQLDatabase.Tables(0).NewRow

            dtrRow.Item(0) = 0

            dtsSQLDatabase.Tables(0).Rows.Add(dtrRow)

            ' The view is kept in m_dvRunNo, and it is unsorted, so the added 0 row sits last.
            m_dvRunNo = New DataView(dtsSQLDatabase.Tables(0), "", "", DataViewRowState.CurrentRows)

            cmbRun.DataSource = m_dvRunNo
            cmbRun.DisplayMember = "CompanyTruckRunNo"
            cmbRun.ValueMember = "CompanyTruckRunNo"
            cmbRun.Text = "0"

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' This runs in Finally, so pending UI messages are processed on both success and
            ' failure.
            Application.DoEvents()

        End Try

    End Sub

#End Region

#Region "Populate Location Combo"

    Private Sub PopulateLocationCombo()

        Dim dtsSQLDatabase As DataSet
        Dim dtrRow As DataRow

        Try

            ' The appended row has ID 0 and a NULL description, and it sits at the end of the
            ' unsorted view held in m_dvLocation.
            dtsSQLDatabase = ReturnSQLDatabaseTableDataset_SMS("SELECT TOP 100 PERCENT ProductLocationID, ProductLocationDescription FROM dbo.ProductLocation WHERE (ProductLocationActive = 1) AND (ProductLocationDescription <> '') ORDER BY ProductLocationDescription")
            dtrRow = dtsSQLDatabase.Tables(0).NewRow

            dtrRow.Item(0) = 0
            dtsSQLDatabase.Tables(0).Rows.Add(dtrRow)

            m_dvLocation = New DataView(dtsSQLDatabase.Tables(0), "", "", DataViewRowState.CurrentRows)

            cmbLocation.DataSource = m_dvLocation
            cmbLocation.DisplayMember = "ProductLocationDescription"
            cmbLocation.ValueMember = "ProductLocationID"
            cmbLocation.Text = "0"

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Application.DoEvents()
        End Try

    End Sub

#End Region

#Region "Populate SubGroup Combo"

    ''' <summary>
    ''' The column name is built from g_strBoningRoomSubGroupCustomText, so a value of "3" reads
    ''' CompanyCustomText3. An empty value leaves the combo untouched, though Finally still calls
    ''' DoEvents.
    ''' </summary>
    Private Sub PopulateSubGroupCombo()

        Dim dtsSQLDatabase As DataSet
        Dim dtrRow As DataRow

        Try
            If g_strBoningRoomSubGroupCustomText = "" Then
                Exit Sub
            Else
                dtsSQLDatabase = ReturnSQLDatabaseTableDataset_SMS("SELECT CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " FROM Company  GROUP BY CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " HAVING (CompanyCustomText" & g_strBoningRoomSubGroupCustomText & " IS NOT NULL)")
                dtrRow = dtsSQLDatabase.Tables(0).NewRow

                ' A blank row is added so that no subgroup can be chosen, and it matches the empty
                ' text set below.
                dtrRow.Item(0) = ""
                dtsSQLDatabase.Tables(0).Rows.Add(dtrRow)

                m_dvSubGroup = New DataView(dtsSQLDatabase.Tables(0), "", "", DataViewRowState.CurrentRows)

                cmbSubGroup.DataSource = m_dvSubGroup
                cmbSubGroup.DisplayMember = "CompanyCustomText" & g_strBoningRoomSubGroupCustomText
                cmbSubGroup.ValueMember = "CompanyCustomText" & g_strBoningRoomSubGroupCustomText
                cmbSubGroup.Text = ""
            End If

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Application.DoEvents()
        End Try

    End Sub

#End Region

#Region "Check Sync Setup Timer"

#End Region

#Region "Writing Log to Text"

#End Region

End Class
