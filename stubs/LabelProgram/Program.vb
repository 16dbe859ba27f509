' Stand-in for the external label program, driven by its command line:
'   /AF="template" /D="data file" /P [/C=copies]   fill the template from the data file (none: its own) and print
'   /F="template" /P                               print the template with its own data file
'   /X                                             close (nothing runs in between, so nothing to do)
' "Printing" writes the filled label as PDF, one page a label, and its data as text, into the folder
' LABEL_PROGRAM_OUTPUT (default: "printed" in the current folder).
Imports Valtatia.ExLabel.SDK

Module Program

    Function Main(args As String()) As Integer
        Dim dic As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each a In args
            If Not a.StartsWith("/") Then Continue For
            Dim intEq = a.IndexOf("="c)
            dic(If(intEq < 0, a.Substring(1), a.Substring(1, intEq - 1))) = If(intEq < 0, "", a.Substring(intEq + 1).Trim(""""c))
        Next
        Dim strTemplate = If(dic.ContainsKey("AF"), dic("AF"), If(dic.ContainsKey("F"), dic("F"), ""))
        If strTemplate = "" OrElse Not dic.ContainsKey("P") Then Return 0
        Try
            strTemplate = strTemplate.Replace("\"c, Path.DirectorySeparatorChar)
            Dim objContainer = LabelContainer.LoadLabel(strTemplate)
            Dim strData = If(dic.ContainsKey("D") AndAlso dic("D") <> "", dic("D"), objContainer.LabelDatabase.TextFilePath).Replace("\"c, Path.DirectorySeparatorChar)
            Dim dt = GeneralMethods.ReadTextFileToDataTable(strData, "Data", objContainer.LabelDatabase.FirstRowIsHeader)
            Dim intCopies = If(dic.ContainsKey("C"), CInt(Val(dic("C"))), 1)

            Dim strOut = Environment.GetEnvironmentVariable("LABEL_PROGRAM_OUTPUT")
            If String.IsNullOrEmpty(strOut) Then strOut = "printed"
            Directory.CreateDirectory(strOut)
            Dim strName = Path.Combine(strOut, DateTime.Now.ToString("yyyyMMdd-HHmmss-fff") & "-" & Path.GetFileNameWithoutExtension(strTemplate))
            File.WriteAllLines(strName & ".txt", {"template=" & strTemplate, "data=" & strData, "copies=" & intCopies}.Concat(
                dt.Rows.Cast(Of DataRow).SelectMany(Function(r) dt.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName & "=" & r(c).ToString()))))
            Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = strTemplate, .NumberOfCopies = intCopies}
                objPrinting.ExportLabelToPDF(strName & ".tmp", dt)
            End Using
            ' The label appears whole, under its name, once it is written.
            File.Move(strName & ".tmp", strName & ".pdf")
            Console.WriteLine("printed " & strName & ".pdf")
            Return 0
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
    End Function

End Module
