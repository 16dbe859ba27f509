' Starts an external label program through the Windows shell and controls it with command-line
' switches, or prints through the ExLabel SDK instead, depending on a global flag. Control flows
' from the public print, open and close routines into SendCommandsToLabelProgram, which re-checks
' the shared global program path with FindLabelProgramPath before every launch.
' CheckLabelProgramRunning looks for a running instance by matching window captions, so
' OpenLabelProgramSilent and CloseLabelProgram can act only when needed. Most errors are reported
' in a message box, but the open and close routines ignore them silently.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Configuration
Imports Valtatia.ExLabel.SDK

Module mdlGeneralLabel

    ''' <summary>
    ''' Prompts for the executable only when a path is configured but its file is missing; an empty
    ''' path is left empty. A cancelled dialog keeps the old path.
    ''' </summary>
    Private Sub FindLabelProgramPath()
        Try
            Dim objStartFileDlg As OpenFileDialog, strFilter As String

            objStartFileDlg = New OpenFileDialog

            If (g_strLabelProgramPath.Trim.Length > 0) AndAlso (File.Exists(g_strLabelProgramPath) = False) Then
                With objStartFileDlg
                    .CheckFileExists = True
                    .CheckPathExists = True
                    .DefaultExt = "exe"
                    .DereferenceLinks = True
                    .Filter = "Application Files (*.exe)|*.exe"
                    .Multiselect = False
                    .RestoreDirectory = True
                    .ShowHelp = True
                    .ShowReadOnly = False
                    .Title = "Select the Label program executable."
                    .ValidateNames = True

                    ' Only an OK result overwrites the shared global path, so every later launch
                    ' uses the chosen file.
                    If .ShowDialog = DialogResult.OK Then
                        g_strLabelProgramPath = .FileName
                    End If
                End With
            End If
        Catch ex As Exception
            Dim lngErrNumber As Integer

            lngErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' An empty command launches the program with no switches, which just opens it. It is skipped
    ''' when the configured file is absent or an instance is already found.
    ''' </summary>
    Public Sub OpenLabelProgramSilent()
        Try
            If File.Exists(g_strLabelProgramPath) Then
                If Not CheckLabelProgramRunning() Then
                    SendCommandsToLabelProgram("")
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Each pass re-checks the running state, because `And` evaluates both operands. At most five
    ''' "/X" launches are issued, so a program that never exits cannot hold this loop forever.
    ''' </summary>
    Public Sub CloseLabelProgram()
        Try
            ' Send exit only 5 Times in case of frozen applications
            Dim intLoop As Integer = 5
            Do While CheckLabelProgramRunning() And intLoop > 0
                SendCommandsToLabelProgram("/X")
                intLoop -= 1
            Loop
            ' Runs after the loop whether or not the program closed in response to "/X".
            CloseRunningProcess("bartend")
        Catch ex As Exception

        End Try
    End Sub

    Private Function CheckLabelProgramRunning() As Boolean
        Try
            Dim dtRunnigProcess As DataTable
            Dim objRunnigProcess As DataRow
            Dim strApplicationCaption As String

            ' The row list holds open windows, and each row carries a "WindowCaption" value that
            ' is tested below.
            dtRunnigProcess = GetActiveProcesses()
            For Each objRunnigProcess In dtRunnigProcess.Rows
                ' Only the start of the caption is compared, so any caption that starts with
                ' "BarTender" or "ExLabel" counts as running.
                strApplicationCaption = CStr(objRunnigProcess("WindowCaption"))
                Select Case True
                    Case strApplicationCaption.StartsWith("BarTender", StringComparison.Ordinal), strApplicationCaption.StartsWith("ExLabel", StringComparison.Ordinal)
                        Return True
                End Select

            Next objRunnigProcess
            Return False
        Catch ex As Exception
            ' After the message, the function returns its default value, False, so an error counts
            ' as not running.
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Function

    ''' <summary>
    ''' Does nothing when the path is blank. The Boolean result is never assigned, so callers cannot
    ''' use it to learn whether the launch worked.
    ''' </summary>
    Private Function SendCommandsToLabelProgram(strCommand) As Boolean
        Try
            If (g_strLabelProgramPath.Trim.Length > 0) Then
                Dim hShell As Object, hLabelProgram As String
                Dim dblResult As Double

                hShell = CreateObject("WScript.Shell")

                ' May replace the global path through a dialog, so the path is read only after
                ' this call.
                FindLabelProgramPath()

                hLabelProgram = g_strLabelProgramPath

                ' The path is quoted so spaces survive; a command of "/X" gives a line such as
                ' "C:\Apps\prog.exe" /X.
                hLabelProgram = """" & hLabelProgram & """ " & strCommand

                ' The window opens minimized without taking focus. Because no wait argument is
                ' passed, the shell does not wait for the program to finish.
                dblResult = hShell.Run(hLabelProgram, vbMinimizedNoFocus)
            End If
        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Function

    ''' <summary>
    ''' Template folder defaults to the directory of the running assembly, and quantity defaults to
    ''' 1.
    ''' </summary>
    Public Sub LabelProgramPrintLabel(strLabelTemplateFileName As String, Optional strLabelTemplateFolderPath As String = "", Optional strLabelDataTXTFilePath As String = "", Optional intQty As Integer = 1, Optional strPrinerName As String = "")
        Try
            Dim objAssembly As Reflection.Assembly
            Dim strCommand As String, strTemplateFullPath As String = ""

            'Get current assembly from the application
            objAssembly = Reflection.Assembly.GetExecutingAssembly()
            If strLabelTemplateFolderPath = "" Then strLabelTemplateFolderPath = Path.GetDirectoryName(objAssembly.Location)
            strTemplateFullPath = Path.Combine(strLabelTemplateFolderPath, strLabelTemplateFileName)

            ' The SDK path reads the data text file into a table named "LabelsData" and prints it
            ' with the shared printing object. The other path passes the file name to the
            ' program's "/D" switch.
            If g_blnLabelUseExLabelSDKForPrinting Then
                Dim dtLabelData As DataTable
                dtLabelData = GeneralMethods.ReadTextFileToDataTable(strLabelDataTXTFilePath, "LabelsData", True)
                LabelProgramPrintLabelFromExLabelSDK(g_clsExlabelPrinting, strTemplateFullPath, dtLabelData, strPrinerName, intQty)

            Else
                ' A copy switch is added only above one: with intQty 3, a template "C:\L\a.tmpl"
                ' and data "d.txt" give /AF="C:\L\a.tmpl" /D="d.txt" /P /C=3. A quantity of 1 or
                ' less omits /C, so the program's own default copy count applies.
                If (intQty > 1) Then
                    strCommand = "/AF=""" & strTemplateFullPath & """ /D=""" & strLabelDataTXTFilePath & """ /P /C=" & intQty

                Else
                    strCommand = "/AF=""" & strTemplateFullPath & """ /D=""" & strLabelDataTXTFilePath & """ /P"
                End If

                SendCommandsToLabelProgram(strCommand)
            End If
        Catch ex As Exception
            Dim lngErrNumber As Integer

            lngErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' Sets file, printer and copy count on the shared object before printing. Each call overwrites
    ''' these values, so they persist into the next print that uses the same object.
    ''' </summary>
    Public Sub LabelProgramPrintLabelFromExLabelSDK(objExlabelPrinting As ExLabelPrinting, strExLabelTemplateFileFullPath As String, Optional dtSource As DataTable = Nothing, Optional strPrinerName As String = "", Optional intQty As Integer = 1)
        Try

            objExlabelPrinting.ExLabelFilePath = strExLabelTemplateFileFullPath
            objExlabelPrinting.PrinterName = strPrinerName
            objExlabelPrinting.NumberOfCopies = intQty
            objExlabelPrinting.PrintLabel(dtSource, "", True)

        Catch ex As Exception
            Dim lngErrNumber As Integer

            lngErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try
    End Sub

    ''' <summary>
    ''' The two flags pick one of four template names from app settings. All templates are taken
    ''' from the folder of the running assembly and printed with "/F=... /P".
    ''' </summary>
    Public Sub OpenBoningRoomLabelAndPrint(blnCarton As Boolean, blnExport As Boolean)
        Try
            Dim strCommand As String = "", strTemplatePath As String = ""

            strTemplatePath = Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly().Location)

            Select Case blnCarton
                Case True
                    If blnExport = False Then
                        strCommand = "/F=""" & strTemplatePath & "\" & ConfigurationManager.AppSettings("LabelCarton") & """ /P"
                    Else
                        strCommand = "/F=""" & strTemplatePath & "\" & ConfigurationManager.AppSettings("LabelCartonExport") & """ /P"
                    End If
                Case False
                    If blnExport = False Then
                        strCommand = "/F=""" & strTemplatePath & "\" & ConfigurationManager.AppSettings("LabelBulk") & """ /P"
                    Else
                        strCommand = "/F=""" & strTemplatePath & "\" & ConfigurationManager.AppSettings("LabelBulkExport") & """ /P"
                    End If
            End Select

            ' The command is sent only when the file named in a separate app setting exists;
            ' otherwise nothing is printed and no message is shown.
            If System.IO.File.Exists(ConfigurationManager.AppSettings("BartenderPath")) Then SendCommandsToLabelProgram(strCommand)

        Catch ex As Exception
            Dim lngErrNumber As Integer

            lngErrNumber = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Hand)
        End Try

    End Sub

End Module
