Imports System.Reflection
Imports Valtatia.PCSInterface

''' <summary>
''' What the screen tests share: the labelling-machine stand-in, waiting while the screen works,
''' clicking controls that take no PerformClick, and the labels the label program printed.
''' </summary>
Public Module ScreenTestHelpers

    Private ReadOnly m_strRoot As String = Path.GetFullPath(Path.Combine(LabelFiles.Folder, "..", "..", "..", "..", ".."))

    ''' <summary>What the operator types on the next keypads (2 when none is left).</summary>
    Public ReadOnly Keypad As New Queue(Of String)

    ''' <summary>Answers the screens' dialogs as an operator does: the first row of a list, the queued keypad value.</summary>
    Public Sub Choose(frm As Form)
        If TypeOf frm Is frmKeypadNumeric Then
            CType(frm, frmKeypadNumeric).txtValue.Text = If(Keypad.Count > 0, Keypad.Dequeue(), "2")
            CType(frm, frmKeypadNumeric).btnOK.PerformClick()
        ElseIf TypeOf frm Is frmKeypadAlpha Then
            CType(frm, frmKeypadAlpha).txtValue.Text = If(Keypad.Count > 0, Keypad.Dequeue(), "")
            CType(frm, frmKeypadAlpha).btnOK.PerformClick()
        ElseIf TypeOf frm Is frmSelectData_V2 Then
            CType(frm, frmSelectData_V2).dgvData.CurrentCell = CType(frm, frmSelectData_V2).dgvData.Rows.Cast(Of DataGridViewRow).Last().Cells.Cast(Of DataGridViewCell).First(Function(c) c.Visible)
            CType(frm, frmSelectData_V2).btnSelect.PerformClick()
        ElseIf TypeOf frm Is frmSelectTareWeight_V2 Then
            CType(frm.Controls("btnSelect"), Button).PerformClick()
        ElseIf frm.Controls.Find("grdData", True).Length = 1 Then
            ' The lists on a DataGrid: product, configuration, SMS customer, batch.
            CType(frm.Controls.Find("grdData", True).Single(), DataGrid).CurrentRowIndex = 0
            CType(frm.Controls.Find("btnSelect", True).Single(), Button).PerformClick()
        End If
    End Sub

    ''' <summary>Sub Main's settings as shipped (its loader strLoader), then a test database with one product (two packs a carton) and one configuration.</summary>
    Public Sub LoadSettings(strLoader As String, strDatabase As String)
        g_AppSettings = clsSettings.LoadSettings()
        Keypad.Clear()
        GetType(frmMain).Assembly.GetType("Valtatia.PCSInterface.mdlMain").GetMethod(strLoader, BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        g_strConnectionString = TestDatabase.Create(strDatabase, "PCS")
        g_strDatabaseNamePCS = strDatabase
        clsDBUpgrade.CheckDatabaseVersion()
        TestDatabase.Execute(strDatabase, "INSERT INTO PRODUCTTYPE VALUES (1, 'Beef', 1); INSERT INTO SPECIE VALUES (1, 'BEEF', 1); INSERT INTO CustomerOEM VALUES (1, 'Generic', 1); " &
            "INSERT INTO PRODUCT (fldProductCode, fldProductDescription, fldProductEANBarcode, fldProductGrade, fldProductPackage, fldProductActive, fldProductWeightBase, fldProductFrozen, " &
            "fldProductTareWeight, fldProductPrice, fldProductPackets, fldProductPacked, fldProductPackedWeight, fldProductLevel, fldProductLevelWeight, fldSpecieCode, fldProductTypeID, fldProductPieces, fldProductShelfSize) " &
            "VALUES ('1234', 'Beef Rump Steak', '9312345678907', 'A', 'TRAY', 1, 1, 0, 0.010, 19.99, 2, 0, 0, 0, 0, 1, 1, 1, 7)")
    End Sub

    ''' <summary>Runs act with a labelling-machine stand-in that reports strPacks and logs what it takes to the file given to act.</summary>
    Public Sub WithLabellingMachine(strOut As String, strPacks As String, act As Action(Of String))
        WithDevice(strOut, "espera --port " & System.Configuration.ConfigurationManager.AppSettings("clnPort") & " --import /127.0.0.1/Espera/Import/Slave --packs " & strPacks, act)
    End Sub

    ''' <summary>
    ''' Runs act, once the device stand-in strDevice (subcommand and options) is up, with the file it logs what it
    ''' takes to. A device shows its first line when it is listening; its lines go on to the test's output.
    ''' </summary>
    Public Sub WithDevice(strOut As String, strDevice As String, act As Action(Of String))
        Directory.CreateDirectory(strOut)
        Dim strDeviceLog = Path.Combine(strOut, strDevice.Split(" "c)(0) & ".out")
        Dim evtUp As New Threading.ManualResetEventSlim()
        Using prcDevice As New Process With {.StartInfo = New ProcessStartInfo(Path.Combine(m_strRoot, "stubs", "Devices", "bin", "Debug", "net48", "Devices.exe"),
            strDevice & " --out """ & strDeviceLog & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
            AddHandler prcDevice.OutputDataReceived, Sub(sender, e)
                                                         If e.Data IsNot Nothing Then Console.WriteLine(e.Data)
                                                         evtUp.Set()
                                                     End Sub
            prcDevice.Start()
            prcDevice.BeginOutputReadLine()
            evtUp.Wait(TimeSpan.FromSeconds(20))
            Try
                act(strDeviceLog)
            Finally
                prcDevice.Kill()
            End Try
        End Using
    End Sub

    Public Function MachineTook(strMachineLog As String, strText As String) As Boolean
        Return File.Exists(strMachineLog) AndAlso File.ReadAllText(strMachineLog).Contains(strText)
    End Function

    Public Function WaitFor(fnDone As Func(Of Boolean), intSeconds As Integer) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do Until fnDone() OrElse sw.Elapsed.TotalSeconds > intSeconds
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
        Return fnDone()
    End Function

    Public Sub ClickOn(ctl As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})
    End Sub

    ''' <summary>A folder for a test's output; the label program prints into its "printed" folder.</summary>
    Public Function NewOutputFolder() As String
        Dim strOut = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Environment.SetEnvironmentVariable("LABEL_PROGRAM_OUTPUT", Path.Combine(strOut, "printed"))
        Return strOut
    End Function

    ''' <summary>Clicks the first shown cell of row intRow of the grid, as the operator's touch does.</summary>
    Public Sub ClickRow(grd As Infragistics.Win.UltraWinGrid.UltraGrid, intRow As Integer)
        Dim dgv = CType(grd.Controls(0), DataGridView)
        Dim intColumn = dgv.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {New DataGridViewCellEventArgs(intColumn, intRow)})
    End Sub

    ''' <summary>Presses and releases the mouse on a grid's cell (column strKey, row intRow), as the operator's touch does.</summary>
    Public Sub ClickCell(grd As Infragistics.Win.UltraWinGrid.UltraGrid, strKey As String, intRow As Integer)
        Dim dgv = CType(grd.Controls(0), DataGridView)
        Dim rc = dgv.GetCellDisplayRectangle(dgv.Columns(strKey).Index, intRow, False)
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2, 0)
        ' The events of a click, in the order the control raises them.
        For Each strMethod In {"OnMouseDown", "OnMouseUp", "OnClick", "OnMouseClick"}
            GetType(DataGridView).GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {If(strMethod = "OnClick", GetType(EventArgs), GetType(MouseEventArgs))}, Nothing).Invoke(dgv, {e})
        Next
    End Sub

    Public Function Labels(strOut As String) As String()
        Dim strFolder = Path.Combine(strOut, "printed")
        Return If(Directory.Exists(strFolder), Directory.GetFiles(strFolder, "*.txt").OrderBy(Function(f) f).Select(Function(f) File.ReadAllText(f)).ToArray(), {})
    End Function

End Module
