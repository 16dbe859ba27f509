' Prints the carton label from its data file to the label's printer, and writes it as PNG and PDF.
' Usage: ExLabelExample.exe [template] [data file] [png] [pdf]
Module Program
    Sub Main(args As String())
        Dim strTemplate = If(args.Length > 0, args(0), "Carton.exlabel")
        Dim strData = If(args.Length > 1, args(1), "CartonData.txt")
        Dim strPng = If(args.Length > 2, args(2), "Carton.png")
        Dim strPdf = If(args.Length > 3, args(3), "Carton.pdf")

        Using objPrinting As New ExLabelPrinting With {.ExLabelFilePath = strTemplate, .DataTextFilePath = strData}
            objPrinting.PrintLabel()
            Console.WriteLine("printed " & strTemplate & " with " & strData)

            objPrinting.ExportLabelToBitMap(Sub(bytImage, intCopies)
                                                Using ms As New IO.MemoryStream(bytImage), bmp As New Bitmap(ms)
                                                    bmp.Save(strPng, Imaging.ImageFormat.Png)
                                                End Using
                                            End Sub)
            Console.WriteLine("wrote " & strPng)

            objPrinting.ExportLabelToPDF(strPdf)
            Console.WriteLine("wrote " & strPdf)
        End Using
    End Sub
End Module
