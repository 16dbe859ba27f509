Option Explicit On

Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Security.Principal
Imports System
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data
Imports System.Configuration
Imports Microsoft.PointOfService
Imports System.Xml
Imports System.Diagnostics

''' <summary>
''' Shared helpers for a full-screen machine front end: rewriting the application's own .config
''' file, hiding the taskbar and cursor, timed waits that keep the UI responsive, conversions
''' between Hashtable, DataTable, CSV, XML and Excel data, Windows identity lookups, event-log
''' writes and a file copy made under other network credentials. Most routines catch their own
''' exceptions, show them in a message box and return a fallback (Nothing, an empty string, zero or
''' an unset value) instead of rethrowing, so callers must check results rather than rely on
''' exceptions. The public field dt is state shared between GetActiveProcesses and its EnumWindows
''' callback FillActiveProcessDataTable. SetMainMachineForm chains SetTaskBarEnabled,
''' SetMouseEnabled and FormFullScreen, and DelaymSeconds is built on Pause.
''' </summary>
Module mdlGeneralRoutines

    ''' <summary>
    ''' Replaced by each GetActiveProcesses call and filled row by row by
    ''' FillActiveProcessDataTable. The parameters named dt in ConvertDataTableToHashTable and
    ''' ExportDataTableToCSV hide this field inside those methods and never touch it.
    ''' </summary>
    Public dt As DataTable

    ''' <summary>
    ''' Window-position flags passed by SetTaskBarEnabled as the last SetWindowPos argument; the
    ''' hide and show calls differ only in this flag.
    ''' </summary>
    Public Const SWP_HIDEWINDOW As Integer = &H80
    Public Const SWP_SHOWWINDOW As Integer = &H40

    ''' <summary>
    ''' Passed as ShowCursor's bShow argument: 0 lowers the system cursor display counter by one and
    ''' 1 raises it by one.
    ''' </summary>
    Public Const HIDEMOUSE As Long = 0
    Public Const SHOWMOUSE As Long = 1

    ''' <summary>
    ''' Sets the value attribute of every appSettings add element whose key equals strKey, then
    ''' saves the file. No entry is created when the key is absent, and the file is still rewritten.
    ''' The file is edited as plain XML, so this method does not refresh settings the .NET
    ''' configuration system has already cached in this process.
    ''' </summary>
    Public Sub UpdateKeyApplicationConfig(ByVal strKey As String, ByVal strValue As String)
        Try
            Dim strAssemblyPath As String
            Dim appAssemblyPath As String
            Dim appAssembly As System.Reflection.Assembly
            Dim xmlDoc As System.Xml.XmlDocument
            Dim xmlNode As System.Xml.XmlNode
            Dim configFileInfo As FileInfo

            'We need to determine the full path to the assembly.config file
            appAssembly = System.Reflection.Assembly.GetExecutingAssembly
            ' Location is the full path including the file name; the directory and the file name
            ' are both taken from it below.
            strAssemblyPath = appAssembly.Location

            appAssemblyPath = strAssemblyPath

            appAssemblyPath = Path.GetDirectoryName(strAssemblyPath)

            ' The config file sits beside the assembly and is named after the full file name, e.g.
            ' C:\App\Pcs.exe gives C:\App\Pcs.exe.config.
            configFileInfo = _
               New FileInfo(appAssemblyPath & "\" & _
                  IO.Path.GetFileName(strAssemblyPath) & ".config")

            'Create xmlDoc
            xmlDoc = New System.Xml.XmlDocument
            'Load the config file
            xmlDoc.Load(configFileInfo.FullName)

            'Iterate through the configuration/appSettings/add nodes
            For Each xmlNode In _
               xmlDoc.Item("configuration").Item("appSettings")

                ' The name check also skips comment and whitespace nodes under appSettings, whose
                ' Attributes collection is Nothing and would fail on GetNamedItem.
                If xmlNode.Name = "add" Then
                    ' Every matching add element is updated, not just the first; an add element
                    ' with no key or value attribute raises an exception here.
                    If xmlNode.Attributes.GetNamedItem("key").Value = _
                       strKey Then
                        'Replace value in XmlDocument
                        xmlNode.Attributes.GetNamedItem("value").Value = strValue
                    End If
                End If
            Next

            'Save the customized config file
            xmlDoc.Save(configFileInfo.FullName)

        Catch ex As Exception
            ' A missing file, a missing configuration or appSettings section, or a malformed add
            ' element ends up here, and because Save comes after the loop nothing is written in
            ' those cases.
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Points the log file of the exceptionManagement publishers at PlantControlSystemErrorLog.txt
    ''' in the assembly's directory and mirrors that path into the ErrorLogFile appSetting, so the
    ''' log follows the application when it is installed in a different folder.
    ''' </summary>
    Public Sub UpdateErrorLogConfig()
        Try
            Dim strAssemblyPath As String
            Dim appAssemblyPath As String
            Dim appAssembly As System.Reflection.Assembly
            Dim xmlDoc As System.Xml.XmlDocument
            Dim xmlNode As System.Xml.XmlNode
            Dim configFileInfo As FileInfo
            Dim strValue As String

            appAssembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Target path example: an assembly in C:\App gives
            ' C:\App\PlantControlSystemErrorLog.txt.
            strValue = Path.GetDirectoryName(appAssembly.Location) & "\" & "PlantControlSystemErrorLog.txt"

            'We need to determine the full path to the assembly.config file
            appAssembly = System.Reflection.Assembly.GetExecutingAssembly
            strAssemblyPath = appAssembly.Location

            appAssemblyPath = strAssemblyPath

            appAssemblyPath = Path.GetDirectoryName(strAssemblyPath)

            configFileInfo = _
               New FileInfo(appAssemblyPath & "\" & _
                  IO.Path.GetFileName(strAssemblyPath) & ".config")

            'Create xmlDoc
            xmlDoc = New System.Xml.XmlDocument
            'Load the config file
            xmlDoc.Load(configFileInfo.FullName)

            'Iterate through the configuration/exceptionManagement/publisher nodes
            For Each xmlNode In _
               xmlDoc.Item("configuration").Item("exceptionManagement")

                ' Only publisher elements are examined; each must carry a fileName attribute,
                ' otherwise the lookup throws and the file is not saved.
                If xmlNode.Name = "publisher" Then
                    ' Rewrites only when the stored path differs, so a file that already matches
                    ' produces no change in the saved content.
                    If Path.GetDirectoryName(appAssembly.Location) & "\" & "PlantControlSystemErrorLog.txt" <> _
                       xmlNode.Attributes.GetNamedItem("fileName").Value Then
                        'Replace value in XmlDocument
                        xmlNode.Attributes.GetNamedItem("fileName").Value = Path.GetDirectoryName(appAssembly.Location) & "\" & "PlantControlSystemErrorLog.txt"
                        ' ErrorLogFile is updated only inside this branch, i.e. only when some
                        ' publisher path was out of date; an already-matching publisher leaves the
                        ' appSetting untouched, and a missing ErrorLogFile entry is skipped rather
                        ' than created.
                        Dim settingNode As System.Xml.XmlNode = xmlDoc.SelectSingleNode("configuration/appSettings/add[@key='ErrorLogFile']")
                        If settingNode IsNot Nothing Then settingNode.Attributes.GetNamedItem("value").Value = Path.GetDirectoryName(appAssembly.Location) & "\" & "PlantControlSystemErrorLog.txt"
                    End If
                End If
            Next

            'Save the customized config file
            xmlDoc.Save(configFileInfo.FullName)

        Catch ex As Exception
            ' Any failure before Save, such as a missing exceptionManagement section, leaves the
            ' config file as it was.
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Busy-waits for at least lng_mSec milliseconds by polling the tick count, pumping the message
    ''' loop on every pass so the window keeps repainting and responding.
    ''' </summary>
    Public Sub Pause(ByVal lng_mSec As Long)
        Try
            Dim NowTick As Long
            NowTick = Win32API.GetTickCount()
            Do
                ' Because DoEvents runs queued messages, clicks and timer events can execute other
                ' handlers during the wait, so callers must tolerate re-entry.
                Application.DoEvents() ' Yield to other processes
            Loop Until Win32API.GetTickCount() >= NowTick + lng_mSec
        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Hides or shows the Windows taskbar by locating its top-level window by class name and
    ''' changing only its visibility flag.
    ''' </summary>
    Public Sub SetTaskBarEnabled(ByVal blnEnable As Boolean)
        Try

            Dim hwnd As Integer
            Dim className As String = "Shell_traywnd"
            Dim windowCaption As String = ""

            ' The taskbar window is found by its window class name; the handle is re-read on each
            ' call rather than cached.
            hwnd = Win32API.FindWindow(className, windowCaption)

            If Not blnEnable Then
                Win32API.SetWindowPos(hwnd, 0, 0, 0, 0, 0, SWP_HIDEWINDOW)
            Else
                Win32API.SetWindowPos(hwnd, 0, 0, 0, 0, 0, SWP_SHOWWINDOW)
            End If

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' ShowCursor keeps a counter and the cursor is visible only while it is zero or above, so hide
    ''' and show calls must be balanced: two show calls followed by one hide leave the cursor
    ''' visible.
    ''' </summary>
    Public Sub SetMouseEnabled(ByVal blnEnable As Boolean)
        Try
            If Not blnEnable Then
                Win32API.ShowCursor(HIDEMOUSE)
            Else
                Win32API.ShowCursor(SHOWMOUSE)
            End If

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the primary screen's pixel size formatted as "width X height", e.g. "1024 X 768";
    ''' returns an empty string if reading the screen fails.
    ''' </summary>
    Public Function ScreenResolution() As String

        Dim strResolution As String = ""

        Try

            Dim scrWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
            Dim scrHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

            strResolution = scrWidth & " X " & scrHeight

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strResolution

    End Function

    ''' <summary>
    ''' Moves the form to the top-left corner and sizes it to the primary screen's full bounds,
    ''' which include the taskbar area; border style and WindowState are left as they are.
    ''' </summary>
    Public Sub FormFullScreen(ByVal frm As Form)
        Try
            Dim scrWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
            Dim scrHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height

            frm.Location = New System.Drawing.Point(0, 0)
            frm.Width = scrWidth
            frm.Height = scrHeight

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Puts a form into kiosk-style display: taskbar hidden, cursor hidden, then the form stretched
    ''' to the primary screen. Nothing here undoes the first two steps, so code that leaves this
    ''' mode must call SetTaskBarEnabled(True) and SetMouseEnabled(True).
    ''' </summary>
    Public Sub SetMainMachineForm(ByVal frm As Form)
        Try
            SetTaskBarEnabled(False)
            SetMouseEnabled(False)
            FormFullScreen(frm)
        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Copies each Hashtable entry into a two-column string table named "HashTable";
    ''' ConvertDataTableToHashTable reads the same Key and Value column names back. Returns Nothing
    ''' if anything fails.
    ''' </summary>
    Public Function ConvertHashTableToDataTable(ByVal ht As System.Collections.Hashtable) As DataTable
        Dim tbResult As DataTable = Nothing

        Dim tbData As DataTable
        Dim transRow As DataRow
        Dim keyColumn As DataColumn
        Dim valueColumn As DataColumn
        Dim de As System.Collections.IDictionaryEnumerator

        Try
            tbData = New DataTable("HashTable")

            keyColumn = New DataColumn("Key")
            keyColumn.DataType = System.Type.GetType("System.String")
            tbData.Columns.Add(keyColumn)

            valueColumn = New DataColumn("Value")
            valueColumn.DataType = System.Type.GetType("System.String")
            tbData.Columns.Add(valueColumn)

            ' Row order follows the Hashtable's enumeration order, which is not the order in which
            ' entries were added.
            de = ht.GetEnumerator()

            While de.MoveNext
                transRow = tbData.NewRow
                ' Non-string keys and values are converted to strings by the string-typed columns,
                ' e.g. an Integer 5 is stored as "5", so the original types are lost on a round
                ' trip.
                transRow("Key") = de.Key
                transRow("Value") = de.Value
                tbData.Rows.Add(transRow)
            End While

            tbResult = tbData

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return tbResult
    End Function

    ''' <summary>
    ''' Builds a Hashtable from a table that must have columns named Key and Value, for example one
    ''' produced by ConvertHashTableToDataTable.
    ''' </summary>
    Public Function ConvertDataTableToHashTable(ByVal dt As DataTable) As System.Collections.Hashtable

        Dim htResults As Hashtable = Nothing

        Dim workTable As Hashtable
        Dim objResult As DataRow

        Try
            workTable = New Hashtable

            For Each objResult In dt.Rows
                ' Hashtable.Add throws on a duplicate key, so one repeated Key makes the whole
                ' call return Nothing rather than a partial table.
                workTable.Add(objResult.Item("Key"), objResult.Item("Value"))
            Next

            htResults = workTable

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return htResults
    End Function

    ''' <summary>
    ''' Removes every row of the named table through the shared connection string
    ''' g_strConnectionString.
    ''' </summary>
    Public Sub DeleteAllRecords(ByVal strTableName As String)
        Try

            Dim strSQL As String

            ' The name is wrapped in square brackets with any "]" doubled so it stays inside the
            ' identifier, e.g. "a]b" becomes "[a]]b]".
            strSQL = "DELETE [" & Replace(strTableName, "]", "]]") & "]"

            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the assembly's directory with a trailing backslash, so a file name can be appended
    ''' directly; returns Nothing on failure.
    ''' </summary>
    Public Function GetAssemblyPath() As String

        Dim strPath As String = Nothing

        Try

            strPath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location) & "\"

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strPath

    End Function

    ''' <summary>
    ''' Lists every top-level window with its caption, class name and handle. A new table is
    ''' assigned to the module field dt, and EnumWindows calls FillActiveProcessDataTable once per
    ''' window to append a row.
    ''' </summary>
    Public Function GetActiveProcesses() As DataTable

        Dim tbResult As DataTable = Nothing

        Dim wCaption As DataColumn
        Dim cName As DataColumn
        Dim wHandle As DataColumn

        Try


            ' dt must be assigned before EnumWindows starts, because the callback writes to
            ' whatever table the field holds at that moment.
            dt = New DataTable("Processes")

            wCaption = New DataColumn("WindowCaption")
            wCaption.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(wCaption)

            cName = New DataColumn("ClassName")
            cName.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(cName)

            wHandle = New DataColumn("WindowHandle")
            wHandle.DataType = System.Type.GetType("System.String")
            dt.Columns.Add(wHandle)

            ' EnumWindows runs synchronously, so every row is in dt by the time it returns.
            Win32API.EnumWindows(AddressOf FillActiveProcessDataTable, 0)

            tbResult = dt

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return tbResult

    End Function

    ''' <summary>
    ''' EnumWindows callback: adds one row for hWnd to the module table dt and returns True so
    ''' enumeration continues.
    ''' </summary>
    Private Function FillActiveProcessDataTable(ByVal hWnd As Integer, ByVal lParam As Integer) As Boolean

        Dim blnResult As Boolean
        Dim str1 As StringBuilder = New StringBuilder(255)
        Dim str2 As StringBuilder = New StringBuilder(255)
        Dim dr As DataRow

        Try
            ' Buffers hold 255 characters and the count includes the terminating null, so captions
            ' and class names longer than 254 characters are cut off.
            Win32API.GetWindowText(hWnd, str1, 255)
            Win32API.GetClassName(hWnd, str2, 255)

            dr = dt.NewRow()

            dr("WindowCaption") = str1.ToString
            dr("ClassName") = str2.ToString
            dr("WindowHandle") = hWnd.ToString

            dt.Rows.Add(dr)

            blnResult = True

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' After a caught exception blnResult is still False, and a False return makes EnumWindows
        ' stop, so the table then holds only the windows processed so far.
        Return blnResult

    End Function

    ''' <summary>
    ''' Takes the part of the current Windows account name before the backslash, e.g.
    ''' "SITE\operator": InStr finds position 5 and Mid(…, 1, 4) gives "SITE". A name without a
    ''' backslash yields an empty string.
    ''' </summary>
    Public Function GetDomainName() As String

        Dim strDomainName As String = ""

        Try


            Dim strDomainUserName As String = WindowsIdentity.GetCurrent.Name
            Dim iPos As Integer

            iPos = InStr(strDomainUserName, "\")

            If iPos > 0 Then
                strDomainName = Mid(strDomainUserName, 1, iPos - 1)
            End If

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strDomainName

    End Function

    ''' <summary>
    ''' Takes the part after the backslash, e.g. "SITE\operator" gives Mid(…, 6) = "operator"; a
    ''' name without a backslash yields an empty string rather than the whole name.
    ''' </summary>
    Public Function GetDomainUser() As String

        Dim strDomainUser As String = ""

        Try

            Dim strDomainUserName As String = WindowsIdentity.GetCurrent.Name
            Dim iPos As Integer

            iPos = InStr(strDomainUserName, "\")

            If iPos > 0 Then
                strDomainUser = Mid(strDomainUserName, iPos + 1)
            End If

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strDomainUser

    End Function

    ''' <summary>
    ''' Returns the local computer's NetBIOS name, not a domain name, and an empty string on
    ''' failure.
    ''' </summary>
    Public Function GetDomainComputer() As String

        Dim strDomainComputer As String = ""

        Try

            strDomainComputer = SystemInformation.ComputerName

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strDomainComputer

    End Function

    ''' <summary>
    ''' Asks every process with the given name (without the .exe extension) to close its main
    ''' window. It neither waits nor forces termination, so processes with no main window or that
    ''' ignore the request keep running.
    ''' </summary>
    Public Sub CloseRunningProcess(ByVal strProcesName As String)
        Try

            Dim arProcess() As Process

            arProcess = Process.GetProcessesByName(strProcesName)

            For i As Integer = 0 To arProcess.Length - 1

                arProcess(i).CloseMainWindow()
                arProcess(i).Close()
                ' Close and Dispose release only this program's handle to the process object and
                ' do not end the process.
                arProcess(i).Dispose()

            Next

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Waits lngmSeconds milliseconds measured with Environment.TickCount, pumping messages and
    ''' calling Pause(1) on each pass, so the same re-entry rules as Pause apply.
    ''' </summary>
    Public Sub DelaymSeconds(ByVal lngmSeconds As Long)
        Try
            Dim lngStartTime As Long

            lngStartTime = Environment.TickCount

            Do While lngStartTime + lngmSeconds > Environment.TickCount

                Application.DoEvents()
                Pause(1)

            Loop

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a database null to 0 and returns any other value unchanged; Nothing is not DBNull, so
    ''' it comes back as Nothing.
    ''' </summary>
    Public Function ConvertNullToZero(ByVal objData As Object) As Object

        Dim objResult As Object = 0

        Try
            If IsDBNull(objData) Then
                objResult = 0
            Else
                objResult = objData
            End If
        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return objResult
    End Function

    'Purpose: Nulls means empty. Thus this func converts the field to empty string in the database.
    Public Function ConvertNullToEmptyString(ByVal objData As Object) As Object

        ' Non-null values go through CStr, which formats numbers and dates with the current
        ' culture; although the return type is Object, the result is always a String.
        Dim objResult As Object = ""

        Try
            If IsDBNull(objData) Then
                objResult = ""
            Else
                objResult = CStr(objData)
            End If
        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                       "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return objResult
    End Function

    ''' <summary>
    ''' Pads strInput with strChar on the left (blnLeft True) or right until it reaches intLength,
    ''' then cuts it to exactly intLength, e.g. ("42", "0", 5, True) gives "00042" and ("123456",
    ''' "0", 5, True) gives "12345".
    ''' </summary>
    Public Function FillString(ByVal strInput As String, ByVal strChar As String, ByVal intLength As Integer, ByVal blnLeft As Boolean) As String

        Dim strResult As String = strInput

        Try


            If Len(strInput) < intLength Then

                Do While Len(strInput) < intLength

                    If blnLeft Then
                        strInput = strChar & strInput
                    Else
                        strInput = strInput & strChar
                    End If

                Loop

            End If

            ' Mid keeps the leftmost intLength characters, which also trims overshoot when strChar
            ' is longer than one character.
            strResult = Mid(strInput, 1, intLength)


        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                      "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strResult

    End Function

    ''' <summary>
    ''' Writes a comma-separated file with an optional quoted header row. String cells are quoted
    ''' and all other values are written bare, e.g. a row ("A", 5) becomes "A",5. Returns an empty
    ''' string as Object.
    ''' </summary>
    Public Function ExportDataTableToCSV(ByVal dt As DataTable, ByVal blnHeadings As Boolean, ByVal strFileName As String)

        Dim Line As String = ""
        Dim AllData As String = ""
        Dim HLine As String = ""
        ExportDataTableToCSV = ""


        ' An existing file is deleted first, so the output always starts empty.
        If File.Exists(strFileName) Then
            Kill(strFileName)
        End If

        ' create a text file
        Using sw As TextWriter = File.CreateText((strFileName))

            If blnHeadings Then
                For Each columnn As DataColumn In dt.Columns

                    Line = Line & """" & columnn.ColumnName & ""","

                Next
                ' Drops the trailing comma left by the header loop, e.g. "Id","Name", becomes
                ' "Id","Name".
                Line = Line.Substring(0, Line.Length - 1)

            End If

            For Each o As DataRow In dt.Rows
                Dim row() As Object = o.ItemArray

                For i As Integer = 0 To row.Length - 1
                    ' A database null has type DBNull, not String, so it is written as an empty
                    ' unquoted field.
                    If Not (row(i).GetType Is GetType(System.String)) Then
                        HLine = HLine & row(i).ToString & ","
                    Else
                        HLine = HLine & """" & row(i).ToString & ""","
                    End If
                Next

                ' The whole file is built in memory and written in a single call after the loop.
                AllData = AllData & HLine.Substring(0, HLine.Length - 1) & vbNewLine
                HLine = ""

            Next

            If blnHeadings Then
                sw.Write(Line & vbNewLine & AllData)
            Else
                sw.Write(AllData)
            End If

            sw.Close()
        End Using

    End Function

    ''' <summary>
    ''' Writes rows only, with no header, using semicolons as separators. Dates use the installed UI
    ''' culture's sortable pattern, strings are wrapped in quotes, and other values are quoted only
    ''' when their text contains a carriage return.
    ''' </summary>
    Public Sub ExportCSV(ByVal Table As DataTable, ByVal strFileNamePath As String)
        Using sw As New StreamWriter(strFileNamePath)
            For Each row As DataRow In Table.Rows
                For Each column As DataColumn In Table.Columns
                    If row(column).GetType Is GetType(Date) Then
                        sw.Write(CDate(row(column)).ToString(My.Computer.Info.InstalledUICulture.DateTimeFormat.SortableDateTimePattern))
                    Else
                        If row(column).GetType Is GetType(String) Then
                            sw.Write(""""c & row(column) & """"c)
                        Else
                            If row(column).ToString.Contains(vbCr) Then
                                sw.Write("""" & row(column).ToString & """")
                            Else
                                sw.Write(row(column).ToString)
                            End If
                        End If
                    End If

                    ' The separator goes after every column except the last, found from the
                    ' column's ordinal position.
                    If column.Ordinal + 1 < Table.Columns.Count Then sw.Write(";")
                Next
                sw.WriteLine()
            Next
            sw.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Reads a named range or a sheet reference such as [Sheet1$] from an Excel workbook into a
    ''' DataSet with one table; returns Nothing after showing the error if opening or querying
    ''' fails.
    ''' </summary>
    Public Function GetDataSetFromExcel(ByVal FileName As String, ByVal RangeName As String) As DataSet
        Try
            ' Uses the Jet OLE DB 4.0 provider with Excel 8.0 format, which reads .xls workbooks.
            Dim Connection As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName & ";Extended Properties=Excel 8.0;"

            Using objConn As New OleDb.OleDbConnection(Connection)
                objConn.Open()

                ' The below will query a named range from the spreadsheet
                ' But you can also use the worksheet name as shown below
                ' e.g. FROM [Sheet1$]

                Dim cmd As New OleDb.OleDbCommand("SELECT * FROM " & RangeName, objConn)
                Dim da As New OleDb.OleDbDataAdapter()
                da.SelectCommand = cmd
                Dim ds As New DataSet()
                da.Fill(ds)
                objConn.Close()

                Return ds
            End Using
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Turns a table into a results element holding one row element per DataRow, with one attribute
    ''' per column; nulls become empty attributes. The element belongs to a new XmlDocument but is
    ''' not attached to it, so it must be imported before being appended to another document, and
    ''' column names must be valid XML attribute names.
    ''' </summary>
    Private Function DataTableToXmlElement(ByVal objTable As DataTable) As XmlElement
        Dim objXmlDoc As New XmlDocument
        Dim objXmlRoot As XmlElement = objXmlDoc.CreateElement("results")
        Dim objXmlEle As XmlElement
        Dim objRow As DataRow
        Dim objColumn As DataColumn

        For Each objRow In objTable.Rows

            objXmlEle = objXmlDoc.CreateElement("row")

            For Each objColumn In objTable.Columns

                If Not objRow.IsNull(objColumn.ColumnName) Then
                    objXmlEle.SetAttribute(objColumn.ColumnName, CStr(objRow(objColumn.ColumnName)))
                Else
                    objXmlEle.SetAttribute(objColumn.ColumnName, "")
                End If

            Next

            objXmlRoot.AppendChild(objXmlEle)

        Next

        Return objXmlRoot

    End Function

    ''' <summary>
    ''' Reads a date from characters 1–4 (year), 5–6 (month) and 7–8 (day) of the input's string
    ''' form. Separators or short input make the conversion fail, and the default Date value is then
    ''' returned.
    ''' </summary>
    Public Function ConvertStringYYYYMMDDToDate(ByVal strDate) As Date

        Dim dtDate As Date

        Try
            dtDate = New Date(CInt(Mid(CStr(strDate), 1, 4)), CInt(Mid(CStr(strDate), 5, 2)), CInt(Mid(CStr(strDate), 7, 2)))
        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                      "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return dtDate

    End Function

    ''' <summary>
    ''' Writes one entry to a Windows event log, registering AppName as a source under LogName the
    ''' first time it is seen. Returns True on success and False on any failure, without showing a
    ''' message.
    ''' </summary>
    Public Function WriteToEventLog(ByVal Entry As String, _
                    Optional ByVal AppName As String = "VB.NET Application", _
                    Optional ByVal EventType As EventLogEntryType = EventLogEntryType.Information, _
                    Optional ByVal LogName As String = "Application") As Boolean
        ' AppName is the name of the application Or source Of the event log entry.
        ' Valid values For LogName are System, Application, And Security.. With VB.NET the default Is Application.
        ' Event types are: Error, Warning, Information, SuccessAudit Or FailureAudit

        Dim objEventLog As New EventLog()

        Try
            ' Register the application as an event source If it doesn't exist 
            If Not EventLog.SourceExists(AppName) Then
                ' Only administrator has permission to create a New event source.
                EventLog.CreateEventSource(AppName, LogName)
            End If

            ' The source must be set before WriteEntry, otherwise the write fails.
            objEventLog.Source = AppName

            objEventLog.WriteEntry(Entry, EventType)
            WriteToEventLog = True

        Catch Ex As Exception
            WriteToEventLog = False
        End Try
    End Function

    ''' <summary>
    ''' Converts a Boolean to the 0/1 value used for SQL bit columns: True gives 1 and False gives
    ''' 0.
    ''' </summary>
    Public Function CBit(ByVal blnData As Boolean) As Integer

        Dim intResult As Integer

        Try

            If Not blnData Then
                intResult = 0
            Else
                intResult = 1
            End If

        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                       "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return intResult

    End Function

    ''' <summary>
    ''' Deletes files and folders directly under the TEMP directory whose path contains "rpt". Each
    ''' delete has its own empty Try, so a locked or missing item is skipped and the rest are still
    ''' processed.
    ''' </summary>
    Public Sub DeleteCrystalTempFiles()
        Dim strFile As String

        For Each strFile In Directory.GetFiles(Environment.GetEnvironmentVariable("TEMP"))
            Try
                ' GetFiles returns full paths, so the "rpt" test applies to the whole path, not
                ' only the file name.
                If InStr(strFile, "rpt") > 0 Then
                    File.Delete(strFile)
                End If
            Catch
            End Try
        Next strFile

        For Each strFile In Directory.GetDirectories(Environment.GetEnvironmentVariable("TEMP"))
            Try
                If InStr(strFile, "rpt") > 0 Then
                    Directory.Delete(strFile, True)
                End If
            Catch
            End Try
        Next strFile
    End Sub

    ''' <summary>
    ''' Strips apostrophes, ampersands, exclamation marks, commas, periods, hyphens and plus signs,
    ''' e.g. "A&amp;B, Co." becomes "AB Co".
    ''' </summary>
    Public Function RemoveSQLSpecialCharacters(ByVal strString As String) As String
        Dim strResult As String = ""
        Try
            ' Remove apostrophes and other special characters
            strResult = Replace(strString, "'", "")
            strResult = Replace(strResult, "&", "")
            strResult = Replace(strResult, "!", "")
            strResult = Replace(strResult, ",", "")
            strResult = Replace(strResult, ".", "")
            strResult = Replace(strResult, ",", "")
            strResult = Replace(strResult, "-", "")
            strResult = Replace(strResult, "+", "")

            RemoveSQLSpecialCharacters = strResult
        Catch ex As Exception
            Dim intError As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Runs a single-value lookup and returns the first column of the first row, or 0 when there
    ''' are no rows, the value is null or the query fails.
    ''' </summary>
    Public Function GetFieldFromTable(ByVal strFieldName As String, ByVal strTable As String, ByVal strCriteria As String) As Object
        Dim objvarReturnValue As Object = 0
        Dim objDS As DataSet = Nothing

        Try
            ' The three arguments are joined as SQL text, so strCriteria must be a complete
            ' condition, e.g. ("Qty", "Stock", "Id=3") gives SELECT Qty FROM Stock WHERE Id=3.
            objDS = ReturnSQLDatabaseTableDataset("SELECT " & strFieldName & " FROM " & strTable & " WHERE " & strCriteria)

            If objDS.Tables(0).Rows.Count > 0 Then
                If Not IsDBNull(objDS.Tables(0).Rows(0).Item(0)) Then
                    objvarReturnValue = objDS.Tables(0).Rows(0).Item(0)

                Else
                    objvarReturnValue = 0
                End If
            Else
                objvarReturnValue = 0
            End If
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return objvarReturnValue
    End Function

    ''' <summary>
    ''' Replaces the file's contents with strData. A failed delete is ignored because the writer
    ''' below opens with append set to False, which overwrites anyway.
    ''' </summary>
    Public Sub WriteToFile(ByVal strData As String, ByVal strPath As String)

        Try
            If File.Exists(strPath) Then
                Kill(strPath)
            End If
        Catch ex As Exception

        End Try

        Try

            ' StreamWriter created this way writes UTF-8 without a byte-order mark.
            Using sw As New StreamWriter(strPath, False)
                sw.Write(strData)
                sw.Close()
            End Using

        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & _
                        "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Added to copy CrossDock file on the Esperia machine
    Public Sub CopyFileToEspera(ByVal strSrcFilePath As String, ByVal strDestFilePah As String)
        ' Each pass tries one logon and copy; a failure asks the user, Yes starts another full
        ' attempt and No gives up, while success reaches the final Exit Do.
        Do
            Const LOGON32_PROVIDER_DEFAULT As Integer = 0
            Const LOGON32_LOGON_NEW_CREDENTIALS As Integer = 9

            Dim token As New IntPtr(0)
            Try
                ' NEW_CREDENTIALS logon type: the returned token keeps the local identity and
                ' applies the given user and password only to outgoing network connections such as
                ' the target share.
                If LogonUser(g_strEsperaGuestUser, g_strEsperaIPAddress, g_strEsperaGuestPass,
                            LOGON32_LOGON_NEW_CREDENTIALS, LOGON32_PROVIDER_DEFAULT, token) Then
                    Try
                        ' Impersonation lasts only for this Using block, so only File.Copy runs
                        ' under the network credentials; an existing destination file is
                        ' overwritten.
                        Using impersonatedUser As WindowsImpersonationContext = New WindowsIdentity(token).Impersonate()
                            File.Copy(strSrcFilePath, strDestFilePah, True)
                        End Using
                    Finally
                        ' The token handle is closed whether or not the copy succeeded.
                        CloseHandle(token)
                    End Try
                Else
                    Throw New Exception("Unable to login into " & g_strEsperaIPAddress & " Shared Folder")
                End If
            Catch ex As Exception
                MessageBox.Show("Cannot copy file: " & strDestFilePah & "Error: " & ex.Message)
                If MessageBox.Show("Do you want to retry?", "Retry",
                    MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    Continue Do
                Else
                    Exit Do
                End If
            End Try

            Exit Do
        Loop

    End Sub

End Module
