Imports Valtatia.PCSInterface

''' <summary>
''' Tray, carton and pallet labels as the screens print them: clsLabels writes the data file of the
''' entity and LabelProgramPrintLabel prints it, through the ExLabel SDK or through the label program.
''' </summary>
Public Class LabelPrintingTests

    ''' <summary>
    ''' One product shared by the tray and carton exports; its TransactionID, batch and packed count
    ''' reach the carton label.
    ''' </summary>
    Private Shared Function Product() As clsProductEntity
        Return New clsProductEntity With {.ProductCode = "1234", .ProductDescription = "Beef Rump Steak",
            .ProductGTIN = "09312345678907", .TransactionID = 42, .CurrentBatchNo = "B77",
            .CurrentPackedOnDate = New Date(2026, 12, 1), .CurrentExpiryDate = New Date(2026, 12, 20), .CurrentProductTrayPacked = 6}
    End Function

    Private Shared Function Pallet() As clsPalletEntity
        Return New clsPalletEntity With {.PalletID = 9, .PalletProductCode = "1234", .PalletProductDescription = "Beef Rump Steak",
            .PalletProductEANBarcode = "9312345678907", .PalletQuantity = 48, .PalletWeight = 321.5D, .PalletUsedBy = New Date(2026, 12, 20)}
    End Function

    ''' <summary>Writes the tray, carton and pallet data files into strFolder; template name and data file of each.</summary>
    Private Shared Function ExportLabels(strFolder As String) As List(Of String())
        ' Each export returns the path of the data file it wrote, and that path is passed on to
        ' LabelProgramPrintLabel.
        Dim strTray = clsLabels.ExportTrayLabelData(Path.Combine(strFolder, "Tray.txt"), Product(), 0.75D)
        Dim strCarton = clsLabels.ExportCartonLabelData(Path.Combine(strFolder, "Carton.txt"), Product(), 12.345D, 9)
        Dim strPallet = clsLabels.ExportPalletLabelData(Path.Combine(strFolder, "Pallet.txt"), Pallet())
        ' Template paths use backslashes; callers swap these for the platform separator wherever
        ' they touch the file system.
        Return New List(Of String()) From {({"Labels\Tray.exlabel", strTray}), ({"Labels\Carton.exlabel", strCarton}), ({"Labels\Pallet.exlabel", strPallet})}
    End Function

    Private Shared Function NewFolder() As String
        Dim strFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Directory.CreateDirectory(Path.Combine(strFolder, "Labels"))
        Return strFolder
    End Function

    ''' <summary>
    ''' One row per label, in the order ExportLabels returns them. The use-by date is formatted at
    ''' run time because the month abbreviation follows the current culture. Weights show three
    ''' decimals (0.75 as 0.750, 321.5 as 321.500), and ids are zero-padded to eight digits (42 as
    ''' 00000042).
    ''' </summary>
    Private Shared ReadOnly m_arrExpected As String()() = {
        ({"Beef Rump Steak", "Code: 1234", "Net weight (kg): 0.750", "Use by: " & New Date(2026, 12, 20).ToString("dd-MMM-yyyy")}),
        ({"Beef Rump Steak", "Carton: 00000042", "Net weight (kg): 12.345", "Packs: 6", "Batch: B77", "01093123456789073103012345132612012100000042"}),
        ({"Pallet 00000009", "Quantity: 48", "Net weight (kg): 321.500", "000000000000000000090209312345678907" & "3748"})}

    <Fact>
    Public Sub LabelsPrintThroughTheSDKToTheTemplatesPrinter()
        Dim strFolder = NewFolder()
        ' This flag sends LabelProgramPrintLabel down the SDK path instead of the external label
        ' program.
        g_blnLabelUseExLabelSDKForPrinting = True
        ' Sub Main makes the SDK's printer object when the setting is on.
        g_clsExlabelPrinting = New ExLabelPrinting
        Using msg As New MessageCatcher()
            Dim lstLabels = ExportLabels(strFolder)
            For i = 0 To lstLabels.Count - 1
                ' Each label gets its own capturing printer, because one accepts only a single
                ' job.
                Using prn As New CapturePrinter()
                    ' The shipped template is copied into the test folder's Labels directory with
                    ' its network port pointed at this label's printer; strFolder is then passed
                    ' as the folder the template path is relative to.
                    File.WriteAllText(Path.Combine(strFolder, lstLabels(i)(0).Replace("\", Path.DirectorySeparatorChar)),
                        File.ReadAllText(Path.Combine(LabelFiles.Folder, lstLabels(i)(0).Replace("\", Path.DirectorySeparatorChar))).Replace("<NetworkPort>9100</NetworkPort>", "<NetworkPort>" & prn.Port & "</NetworkPort>"))
                    LabelProgramPrintLabel(lstLabels(i)(0), strFolder, lstLabels(i)(1), 1, "")
                    ' A message box shown while printing would be caught here, failing the test
                    ' before the job is read.
                    Assert.Empty(msg.Messages)
                    Dim strZpl = prn.Received()
                    For Each strValue In m_arrExpected(i)
                        Assert.Contains("^FD" & strValue & "^FS", strZpl)
                    Next
                End Using
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LabelsPrintThroughTheLabelProgram()
        Dim strFolder = NewFolder()
        Dim strOut = Path.Combine(strFolder, "printed")
        ' The stub label program writes its output into this folder.
        Environment.SetEnvironmentVariable("LABEL_PROGRAM_OUTPUT", strOut)
        g_blnLabelUseExLabelSDKForPrinting = False
        ' Walks up from the test output folder to the stub label program's build output.
        g_strLabelProgramPath = Path.GetFullPath(Path.Combine(LabelFiles.Folder, "..", "..", "..", "..", "..", "stubs", "LabelProgram", "bin", "Debug", "net48", "BarTender.exe"))
        Dim lstLabels = ExportLabels(strFolder)
        Using msg As New MessageCatcher()
            For Each arrLabel In lstLabels
                ' No folder is passed, and two copies are asked for each label.
                LabelProgramPrintLabel(arrLabel(0), "", arrLabel(1), 2, "")
            Next
            Assert.Empty(msg.Messages)
        End Using
        Dim swWait = Stopwatch.StartNew()
        ' The stub runs as its own process, so the test polls for up to 30 seconds until all three
        ' PDFs exist.
        Do While swWait.ElapsedMilliseconds < 30000 AndAlso (Not Directory.Exists(strOut) OrElse Directory.GetFiles(strOut, "*.pdf").Length < 3)
            Threading.Thread.Sleep(200)
        Loop
        For i = 0 To lstLabels.Count - 1
            Dim strName = Path.GetFileNameWithoutExtension(lstLabels(i)(0).Replace("\", "/"))
            ' Each PDF name ends in a dash and the template's name, with a .txt of the same name
            ' that records the copies, the data file and the fields read from it.
            Dim strPdf = Directory.GetFiles(strOut, "*-" & strName & ".pdf").Single()
            Assert.StartsWith("%PDF", File.ReadAllText(strPdf))
            Dim strData = File.ReadAllText(Path.ChangeExtension(strPdf, ".txt"))
            Assert.Contains("copies=2", strData)
            Assert.Contains("data=" & lstLabels(i)(1), strData)
            Assert.Contains("fldLabelProductCode=1234", strData)
        Next
    End Sub

End Class
