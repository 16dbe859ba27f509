' Shows the public fields of clsSettings as Key/Value rows in a filterable grid, except
' AppInterfaceMode and AppMode. It writes edits back into the shared g_AppSettings object by
' reflection and persists them through SaveSettings. Both the first load and each search rebuild
' the table from the current g_AppSettings values, so edits already written by the cell handler
' stay visible. The two mode fields and the scanner name come from combo boxes and are applied
' only on Save. m_blnIsSaved records whether anything was persisted, and a toggle button starts or
' stops the on-screen keyboard process held in m_proOnscreenKeyboard.
Imports System.Runtime.InteropServices
Public Class frmSettings

    ''' <summary>
    ''' Holds the Key/Value rows behind the grid. It is replaced on every LoadSettingData call, and
    ''' SaveSettingData reads whatever it currently holds.
    ''' </summary>
    Private m_dtConfig As DataTable
    Private m_proOnscreenKeyboard As System.Diagnostics.Process
    ''' <summary>
    ''' Set after any successful SaveSettings call. btnCancel_Click then returns OK, so the caller
    ''' learns settings changed even when the form is closed with Cancel.
    ''' </summary>
    Private m_blnIsSaved As Boolean = False
#Region "Methods"

    ''' <summary>
    ''' Rebuilds the table from live field values and binds a filtered view of it. Filtering only
    ''' narrows the view, so m_dtConfig still holds every row.
    ''' </summary>
    Private Sub LoadSettingData()
        m_dtConfig = New DataTable()
        m_dtConfig.TableName = "HashTable"
        m_dtConfig.Columns.Add("Key", GetType(String))
        m_dtConfig.Columns.Add("Value", GetType(String))

        Dim fieldList As Reflection.FieldInfo() = GetType(clsSettings).GetFields()
        Dim newRow As DataRow
        For Each obj As Reflection.FieldInfo In fieldList
            If obj.Name <> "AppInterfaceMode" And obj.Name <> "AppMode" Then 'Exclude field, xử lý trên form Login thì ko cần tạo change trong config
                newRow = m_dtConfig.NewRow()
                newRow(0) = obj.Name
                newRow(1) = obj.GetValue(g_AppSettings)
                m_dtConfig.Rows.Add(newRow)
            End If

        Next
        Dim dv = New DataView(m_dtConfig)
        ' Matches keys that contain the search text anywhere. For example, typing a%b gives Key
        ' LIKE '%a[%]b%', so the percent sign matches literally.
        dv.RowFilter = "Key LIKE '%" & EscapeLikeValue(txtConfigKey.Text) & "%'"

        gvConfig.DataSource = dv
        lblTotalRecords.Text = dv.Count.ToString()
    End Sub

    ''' <summary>
    ''' Escapes text for a DataView LIKE filter by bracketing wildcard and bracket characters and
    ''' doubling single quotes. Appending "" turns Nothing into an empty string, and an empty result
    ''' gives '%%', which matches every key.
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim sbResult As New System.Text.StringBuilder()
        For Each ch As Char In value & ""
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sbResult.Append("[").Append(ch).Append("]")
                Case "'"c
                    sbResult.Append("''")
                Case Else
                    sbResult.Append(ch)
            End Select
        Next
        Return sbResult.ToString()
    End Function

    ''' <summary>
    ''' Walks every row of m_dtConfig, not just the filtered view. A value that Convert.ChangeType
    ''' cannot convert, such as "abc" for an Integer field, throws partway through. Fields handled
    ''' before that point are already changed, SaveSettings is not reached, and btnSave_Click
    ''' reports the error.
    ''' </summary>
    Private Sub SaveSettingData()
        For Each rowData As DataRow In m_dtConfig.Rows
            Dim KeyName As String = CType(rowData("Key"), String)
            ' Appending "" turns a DBNull cell into an empty string before conversion.
            Dim KeyValue As String = rowData("Value") & ""
            Dim fieldInfo As System.Reflection.FieldInfo = GetType(clsSettings).GetField(KeyName)
            If fieldInfo IsNot Nothing Then
                fieldInfo.SetValue(g_AppSettings, Convert.ChangeType(KeyValue, fieldInfo.FieldType))
            End If
        Next
        'Add Manual
        g_AppSettings.AppMode = CType(cboAppMode.SelectedValue, String)
        g_AppSettings.AppInterfaceMode = CType(cboInterfaceMode.SelectedValue, String)

        ' Takes the combo text, so a typed name or "Disabled" is stored as it stands.
        g_AppSettings.ScannerOPOSName = cboOPOSName.Text
        g_AppSettings.SaveSettings()
        m_blnIsSaved = True
    End Sub
    ''' <summary>
    ''' Lists the service object names of Scanner devices found by POS for .NET, with "Disabled" as
    ''' the first choice.
    ''' </summary>
    Private Sub LoadScannerDeviceList()
        Dim posExplorer As New Microsoft.PointOfService.PosExplorer
        posExplorer.Refresh()
        cboOPOSName.Items.Clear()
        cboOPOSName.Items.Add("Disabled")
        For Each element As Microsoft.PointOfService.DeviceInfo In posExplorer.GetDevices("Scanner")
            cboOPOSName.Items.Add(element.ServiceObjectName)
        Next
    End Sub
#End Region

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadSettingData()
            LoadScannerDeviceList()
            ' The combos are bound after the grid is loaded. The selected items come from
            ' g_ApplicationMode and g_AppInterfaceMode, not from g_AppSettings.
            cboAppMode.DataSource = [Enum].GetValues(GetType(mdlDecleration.ApplicationMode))

            cboInterfaceMode.DataSource = [Enum].GetValues(GetType(mdlDecleration.ApplicationInterfaceMode))

            cboAppMode.SelectedItem = g_ApplicationMode
            cboInterfaceMode.SelectedItem = g_AppInterfaceMode
            ' Set after LoadScannerDeviceList has filled the list, so a saved name matching a
            ' device is shown.
            cboOPOSName.Text = g_AppSettings.ScannerOPOSName
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        If m_blnIsSaved Then
            Me.DialogResult = DialogResult.OK
        Else
            Me.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            SaveSettingData()
            clsMethods.ShowMessage("Saved Successfully!", "Information", False, Nothing)
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        LoadSettingData()
    End Sub

    ''' <summary>
    ''' A non-Nothing m_proOnscreenKeyboard means the keyboard is treated as shown. On any exception
    ''' the state is reset to hidden.
    ''' </summary>
    Private Sub btnOnScreenKeyboard_Click(sender As Object, e As EventArgs) Handles btnOnScreenKeyboard.Click
        Try

            If m_proOnscreenKeyboard IsNot Nothing Then
                btnOnScreenKeyboard.BackColor = Control.DefaultBackColor
                Keyboard_Hide()
            Else
                Keyboard_Show()
                btnOnScreenKeyboard.BackColor = Drawing.Color.Linen
            End If
        Catch ex As Exception
            m_proOnscreenKeyboard = Nothing
            btnOnScreenKeyboard.BackColor = Control.DefaultBackColor
        End Try
    End Sub
    ''' <summary>
    ''' Persists each cell edit at once. The DataSource check skips events raised before the grid is
    ''' bound. If conversion fails, the error is shown and the field is left unchanged.
    ''' </summary>
    Private Sub gvConfig_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles gvConfig.CellValueChanged
        If gvConfig.DataSource IsNot Nothing Then
            Dim KeyName As String = gvConfig.Rows(e.RowIndex).Cells(0).Value & ""
            Dim KeyValue As String = gvConfig.Rows(e.RowIndex).Cells(1).Value & ""
            Dim fieldInfo As System.Reflection.FieldInfo = GetType(clsSettings).GetField(KeyName)
            If fieldInfo IsNot Nothing Then
                Try
                    fieldInfo.SetValue(g_AppSettings, Convert.ChangeType(KeyValue, fieldInfo.FieldType))
                    g_AppSettings.SaveSettings()
                    m_blnIsSaved = True  'Saved
                Catch ex As Exception
                    clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
                End Try
            End If
        End If
    End Sub
    ''' <summary>
    ''' On a 64-bit OS, turning off file system redirection lets a 32-bit process start the real
    ''' System32 osk.exe.
    ''' </summary>
    Public Declare Function Wow64DisableWow64FsRedirection Lib "kernel32" (ByRef oldvalue As Long) As Boolean

    Public Declare Function Wow64EnableWow64FsRedirection Lib "kernel32" (ByRef oldvalue As Long) As Boolean
    ''' <summary>
    ''' The first loop adopts an already running osk process. The second loop starts one only when
    ''' none was found; its first non-osk process is what triggers the start.
    ''' </summary>
    Public Sub Keyboard_Show()
        Dim strePath As String = "C:\Windows\System32\osk.exe"
        For Each ps As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
            If [String].Compare(ps.ProcessName, "osk", True) = 0 Then
                m_proOnscreenKeyboard = ps
            End If
        Next
        For Each ps As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
            If [String].Compare(ps.ProcessName, "osk", True) <> 0 And m_proOnscreenKeyboard Is Nothing Then
                If (System.Environment.Is64BitOperatingSystem) Then
                    Dim wow64Value As Int64
                    ' If redirection cannot be turned off, the keyboard is not started and the
                    ' field stays Nothing.
                    If Wow64DisableWow64FsRedirection(wow64Value) = False Then
                        Exit For
                    End If
                    Try
                        m_proOnscreenKeyboard = System.Diagnostics.Process.Start(strePath)
                    Finally
                        Wow64EnableWow64FsRedirection(wow64Value)
                    End Try
                    Exit Sub
                Else
                    m_proOnscreenKeyboard = System.Diagnostics.Process.Start(strePath)
                    Exit Sub
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Kills the tracked process if an osk process is running. It then polls up to 10 times at
    ''' one-second intervals, blocking the form for up to about 10 seconds. If osk is still running
    ''' after that, the field stays set and the next click tries to hide it again.
    ''' </summary>
    Public Sub Keyboard_Hide()

        For Each ps As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
            If [String].Compare(ps.ProcessName, "osk", True) = 0 And m_proOnscreenKeyboard IsNot Nothing Then
                m_proOnscreenKeyboard.Kill()
                Exit For
            End If
        Next
        For index As Integer = 1 To 10
            Dim blnOskRunning As Boolean = False
            For Each ps As System.Diagnostics.Process In System.Diagnostics.Process.GetProcesses()
                If [String].Compare(ps.ProcessName, "osk", True) = 0 Then
                    blnOskRunning = True
                    Exit For
                End If
            Next
            If blnOskRunning Then
                System.Threading.Thread.Sleep(1000)
            Else
                m_proOnscreenKeyboard = Nothing
                Exit For
            End If
        Next
    End Sub
End Class
