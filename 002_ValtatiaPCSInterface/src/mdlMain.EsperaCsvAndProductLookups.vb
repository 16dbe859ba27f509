' Builds the comma-separated text rows for the product, ingredient and nutrition tables of
' CreateEsperaProductValueCSVLines, CreateEsperaIngredientsValueCSVLines and
' CreateEsperaNutritionValueCSVLines, and provides lookup helpers that read the dbo.PRODUCT table
' by product code or EAN barcode. Each value row is built from a PRODUCT DataRow. Long texts are
' first wrapped into fixed-width rows by SplitStringToRowsArray, and each builder then picks a
' fixed number of those rows, so text beyond that number is dropped. Every lookup builds its SQL
' through ReturnSQLDatabaseTableDataset and reads only the first returned row. On an exception
' each one shows an error message box and returns a default value instead of throwing.
Imports UnifiedAutomation.UaClient
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaClient.MasterServer
Imports BCSLib
Imports System.Configuration
Imports System.Threading
Imports UnifiedAutomation.UaBase.Windows
Imports Wedderburn.SamPlus.Model.DTO
Imports Valtatia.ExLabel.SDK
Imports GVS.WindowsAPI
Imports Newtonsoft.Json
Imports Antlr.Runtime.Tree
Imports Valtatia.Logging

Partial Module mdlMain

    ''' <summary>
    ''' One call-up row of a PRODUCT table row, in the 31 columns of CreateEsperaProductHeaderCSVLine.
    ''' lngProductCode is the call-up number and also the ingredient and nutrition text number, as
    ''' in the rows of CreateEsperaIngredientsValueCSVLines and CreateEsperaNutritionValueCSVLines.
    ''' </summary>
    Public Function CreateEsperaProductValueCSVLines(lngProductCode As Long, dr As DataRow) As String
        ' Appending "" turns a DBNull description into an empty string. CR/LF pairs and lone LFs
        ' are removed so the text wraps as one stream. SplitStringToRowsArray pads its result with
        ' empty strings, so indexes 0 to 2 always exist after a successful split. Rows after the
        ' third are not written.
        Dim strDescription As String() = SplitStringToRowsArray((dr("fldProductDescription") & "").Replace(vbCrLf, "").Replace(vbLf, ""), g_intLabelItemDescMaxLineLength)
        Dim strPackage As String = dr("fldProductPackage") & ""
        Dim strCode As String = lngProductCode.ToString()

        ' Price and tare go through ParseDecimal with a 0D default and are formatted to two and
        ' three decimals; for example, a price of 3.5 is written as '3.50'. Text fields are
        ' wrapped in single quotes. The call-up number appears at the start, in the two
        ' text-number columns after the tare, and again near the end.
        CreateEsperaProductValueCSVLines = strCode & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & strPackage & "',25,'0','" &
            Format(clsMethods.ParseDecimal(dr("fldProductPrice"), 0D, -1), "0.00") & "','" & Format(clsMethods.ParseDecimal(dr("fldProductTareWeight"), 0D, -1), "0.000") & "',1," &
            strCode & "," & strCode & ",'" & clsDbPCSProductExpiry.CheckBBD(dr("fldProductCode") & "", True, strPackage) & "',0,'Standard','1','0','0','0','0','0',10,1,'','',100,'" &
            strCode & "','AR_KundenNr;','U/I'" & vbNewLine
    End Function

    ''' <summary>
    ''' Returns one header line of 22 double-quoted column names, ending with SYS_COMMAND and CRLF.
    ''' It matches the 22 fields written by CreateEsperaIngredientsValueCSVLines.
    ''' </summary>
    Public Function CreateEsperaIngredientsHeaderCSVLine()
        CreateEsperaIngredientsHeaderCSVLine = """ZU_ZutatentextNr"",""ZU_Zutatentext1Zeile"",""ZU_Zutatentext2Zeile"",""ZU_Zutatentext3Zeile"",""ZU_Zutatentext4Zeile"",""ZU_Zutatentext5Zeile"",""ZU_Zutatentext6Zeile"",""ZU_Zutatentext7Zeile"",""ZU_Zutatentext8Zeile"",""ZU_Zutatentext9Zeile"",""ZU_Zutatentext10Zeile"",""ZU_Zutatentext11Zeile"",""ZU_Zutatentext12Zeile"",""ZU_Zutatentext13Zeile"",""ZU_Zutatentext14Zeile"",""ZU_Zutatentext15Zeile"",""ZU_Zutatentext16Zeile"",""ZU_Zutatentext17Zeile"",""ZU_Zutatentext18Zeile"",""ZU_Zutatentext19Zeile"",""ZU_Zutatentext20Zeile"",""SYS_COMMAND""" & vbCrLf
    End Function

    ''' <summary>
    ''' Writes the product number, 18 ingredient rows, 2 allergen rows and the literal "U/I", which
    ''' gives 22 double-quoted fields that line up with CreateEsperaIngredientsHeaderCSVLine.
    ''' </summary>
    Public Function CreateEsperaIngredientsValueCSVLines(lngProductCode As Long, dr As DataRow) As String
        Dim strIngredients As String
        Dim strAllergens As String
        Dim strRows() As String
        Dim strAllergenRows() As String
        Dim strCSVRow As String

        strIngredients = dr("fldProductNutritionIngredients") & ""
        strAllergens = dr("fldProductNutritionAllergens") & ""

        ' Only CRLF pairs and bare LF characters are removed. A lone carriage return stays in the
        ' text.
        strIngredients = strIngredients.Replace(vbCrLf, "").Replace(vbCrLf, "").Replace(vbLf, "")
        strAllergens = strAllergens.Replace(vbCrLf, "").Replace(vbCrLf, "").Replace(vbLf, "")

        ' Ingredients and allergens wrap at separate configured widths. Only the first 18
        ' ingredient rows and the first 2 allergen rows are used, so any further wrapped rows are
        ' discarded.
        strRows = SplitStringToRowsArray(strIngredients, g_intLabelIngredientMaxLineLength)
        strAllergenRows = SplitStringToRowsArray(strAllergens, g_intLabelAllergenMaxLineLength)

        strCSVRow = lngProductCode.ToString() & "," &
            """" & strRows(0) & ""","  & """" & strRows(1) & ""","  &
            """" & strRows(2) & ""","  & """" & strRows(3) & ""","  &
            """" & strRows(4) & ""","  & """" & strRows(5) & ""","  &
            """" & strRows(6) & ""","  & """" & strRows(7) & ""","  &
            """" & strRows(8) & ""","  & """" & strRows(9) & ""","  &
            """" & strRows(10) & """," & """" & strRows(11) & """," &
            """" & strRows(12) & """," & """" & strRows(13) & """," &
            """" & strRows(14) & """," & """" & strRows(15) & """," &
            """" & strRows(16) & """," & """" & strRows(17) & """," &
            """" & strAllergenRows(0) & """," & """" & strAllergenRows(1) & """," &
            """" & "U/I" & """" & vbCrLf

        CreateEsperaIngredientsValueCSVLines = strCSVRow

    End Function

    ''' <summary>
    ''' Returns one header line of 22 double-quoted column names, ending with SYS_COMMAND and CRLF.
    ''' It pairs with CreateEsperaNutritionValueCSVLines.
    ''' </summary>
    Public Function CreateEsperaNutritionHeaderCSVLine() As String
        CreateEsperaNutritionHeaderCSVLine = """WE_Nr"",""WE_Zeile1"",""WE_Zeile2"",""WE_Zeile3"",""WE_Zeile4"",""WE_Zeile5"",""WE_Zeile6"",""WE_Zeile7"",""WE_Zeile8"",""WE_Zeile9"",""WE_Zeile10"",""WE_Zeile11"",""WE_Zeile12"",""WE_Zeile13"",""WE_Zeile14"",""WE_Zeile15"",""WE_Zeile16"",""WE_Zeile17"",""WE_Zeile18"",""WE_Zeile19"",""WE_Zeile20"",""SYS_COMMAND""" & vbCrLf
    End Function

    ''' <summary>
    ''' Produces 22 fields: the product number, eight stored nutrient values, the keep-chilled text,
    ''' an empty field, the same eight nutrients passed through CalculateServeNutrition with the
    ''' size, then the size, the serves count and 'U/I'.
    ''' </summary>
    Public Function CreateEsperaNutritionValueCSVLines(lngProductCode As Long, dr As DataRow) As String

        Dim decServes As Decimal
        Dim decSize As Decimal
        Dim decEnergy As Decimal
        Dim decProtein As Decimal
        Dim decFatTotal As Decimal
        Dim decFat As Decimal
        Dim decCarbTotal As Decimal
        Dim decSugars As Decimal
        Dim decSodium As Decimal
        Dim decPotassium As Decimal

        ' Each column is converted implicitly to Decimal. A DBNull in any of these ten columns
        ' raises a cast exception, and because this method has no handler, the exception reaches
        ' the caller.
        decServes = dr("fldProductNutritionServes")
        decSize = dr("fldProductNutritionSize")
        decEnergy = dr("fldProductNutritionEnergy")
        decProtein = dr("fldProductNutritionProtein")
        decFatTotal = dr("fldProductNutritionFatTotal")
        decFat = dr("fldProductNutritionFat")
        decCarbTotal = dr("fldProductNutritionCarbTotal")
        decSugars = dr("fldProductNutritionSugars")
        decSodium = dr("fldProductNutritionSodium")
        decPotassium = dr("fldProductNutritionPotassium")

        ' Format with "0" rounds each nutrient to a whole number before the unit is appended; for
        ' example, 12.6 protein becomes '13g'. The per-serve block keeps the same nutrient order
        ' as the stored block.
        CreateEsperaNutritionValueCSVLines = lngProductCode.ToString() & ",'" &
            Format(decEnergy, "0") & "kj','" & Format(decProtein, "0") & "g','" & Format(decFatTotal, "0") & "g','" & Format(decFat, "0") & "g','" & Format(decCarbTotal, "0") & "g','" & Format(decSugars, "0") & "g','" & Format(decSodium, "0") & "mg','" & Format(decPotassium, "0") & "mg','" &
            g_strKeepChilledDegText & "','" & "" & "','" &
            Format(CalculateServeNutrition(decEnergy, decSize), "0") & "kj','" & Format(CalculateServeNutrition(decProtein, decSize), "0") & "g','" & Format(CalculateServeNutrition(decFatTotal, decSize), "0") & "g','" & Format(CalculateServeNutrition(decFat, decSize), "0") & "g','" & Format(CalculateServeNutrition(decCarbTotal, decSize), "0") & "g','" & Format(CalculateServeNutrition(decSugars, decSize), "0") & "g','" & Format(CalculateServeNutrition(decSodium, decSize), "0") & "mg','" & Format(CalculateServeNutrition(decPotassium, decSize), "0") & "mg','" &
            Convert.ToInt32(decSize) & "g','" & Convert.ToInt32(decServes) & "','" & "U/I'" & vbCrLf

    End Function

    ''' <summary>
    ''' Wraps text into rows no longer than intMaxLengths, breaking after a space or comma. It
    ''' returns a 51-element array in which unused rows are empty strings, and it returns Nothing if
    ''' an exception occurs. For example, "abc def ghi jkl" at width 10 gives "abc def", then "ghi
    ''' jkl", then empty rows.
    ''' </summary>
    Public Function SplitStringToRowsArray(strData As String, intMaxLengths As Integer) As String()
        Dim strRowsArray() As String = Nothing
        Dim intLen As Integer
        ' Declaring the upper bound as 50 gives 51 slots. Callers can therefore index the first
        ' rows without checking their length.
        Dim RowsArray(50) As String

        Try

            Dim i As Integer
            Dim intMaxLen As Integer
            Dim intRow As Integer

            intRow = 0
            ' intLen starts as the text length and serves as a step budget. It drops by one for
            ' every backward scan step and for every emitted row, and the main loop stops once the
            ' budget reaches zero.
            intLen = Len(strData)

            For i = 0 To RowsArray.Length - 1
                RowsArray(i) = ""
            Next


            Do While Len(strData) > 0

                ' Each row starts its search at the full width and then moves left, one character
                ' at a time, looking for a break.
                intMaxLen = intMaxLengths

                While intMaxLen >= 1

                    ' This test uses the full width rather than the shrinking scan position. Once
                    ' the remainder fits, it becomes the last row, trimmed, and the remaining data
                    ' is cleared.
                    If Len(strData) <= intMaxLengths Then
                        RowsArray(intRow) = strData.Trim
                        strData = ""
                        Exit While
                    End If

                    ' The break character stays at the end of the row. Trim removes a trailing
                    ' space, but a trailing comma is kept.
                    If (Mid(strData, intMaxLen, 1) = " " Or Mid(strData, intMaxLen, 1) = ",") Then
                        RowsArray(intRow) = Mid(strData, 1, intMaxLen).Trim
                        Exit While
                    End If

                    ' On every scan step the code processes pending UI messages and sleeps about a
                    ' millisecond, so wrapping long text takes time in proportion to its length.
                    Application.DoEvents()
                    Thread.Sleep(1)

                    intLen = intLen - 1

                    If intLen <= 0 Then
                        Exit Do
                    End If

                    ' If no break is found, intMaxLen reaches 0. The row then stays empty, and the
                    ' Mid call below keeps the whole remainder for the next attempt.
                    intMaxLen = intMaxLen - 1
                End While

                intRow = intRow + 1

                ' Rows after the 51st are never written. Any text that remains at that point is
                ' discarded.
                If intRow > RowsArray.Length - 1 Then
                    Exit Do
                End If

                ' This cuts off the characters taken for the row just filled. After the last row,
                ' intMaxLen is past the end of the data, so Mid returns an empty string and the
                ' loop ends.
                strData = Mid(strData, intMaxLen + 1)

                Application.DoEvents()
                Thread.Sleep(1)

                intLen = intLen - 1

                If intLen <= 0 Then
                    Exit Do
                End If

            Loop

            'Adjust if first line is "" to 1 line
            If RowsArray(0).Length = 0 Then
                ' When no row was ever filled, row 0 receives the unsplit remainder. For example,
                ' "abcdefgh" at width 5 has no break, uses up its budget, and ends up whole in row
                ' 0 even though it is longer than 5.
                RowsArray(0) = strData
            End If

            strRowsArray = RowsArray

        Catch ex As Exception
            Dim intErr = Err.Number

            ' Shows a modal box with Err.Number and the exception text. Because strRowsArray is
            ' still Nothing here, callers get Nothing rather than an array.
            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return strRowsArray

    End Function

    ''' <summary>
    ''' Returns the first PRODUCT row whose code matches, or Nothing when no row matches or an error
    ''' occurs. Single quotes in the code are doubled so that they stay inside the SQL string
    ''' literal.
    ''' </summary>
    Public Function GetProductDataRow(strProductCode As String) As DataRow
        Dim dsProduct As DataSet = Nothing

        GetProductDataRow = Nothing

        Try
            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductDataRow = dsProduct.Tables(0).Rows(0)
            Else
                GetProductDataRow = Nothing
            End If

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dsProduct IsNot Nothing Then dsProduct.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns True only when a row with this code also has fldProductActive = 1. The result is
    ''' False when nothing matches or an exception occurs after the initial assignment.
    ''' </summary>
    Public Function CheckProductCodeActive(strProductCode As String) As Boolean
        Try
            Dim dsProduct As DataSet
            dsProduct = Nothing

            CheckProductCodeActive = False

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "') AND (fldProductActive = 1)")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                CheckProductCodeActive = True
            End If


        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' The result defaults to True. It stays True when no active product matches, when the column
    ''' is null, or when an exception occurs. Otherwise the stored fldProductWeightBase value is
    ''' converted to Boolean.
    ''' </summary>
    Public Function CheckProductCodeWeightBase(strProductCode As String) As Boolean
        Dim dsProduct As DataSet = Nothing

        Try
            CheckProductCodeWeightBase = True

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "') AND (fldProductActive = 1)")

            If dsProduct.Tables(0).Rows.Count > 0 Then

                If IsDBNull(dsProduct.Tables(0).Rows(0)("fldProductWeightBase")) = False Then
                    CheckProductCodeWeightBase = dsProduct.Tables(0).Rows(0)("fldProductWeightBase")
                Else
                    CheckProductCodeWeightBase = True
                End If

            End If


        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Returns the EAN barcode of the first matching code, or 0 when nothing matches. A DBNull
    ''' barcode fails the Long conversion, and the handler then also leaves 0 as the result.
    ''' </summary>
    Public Function GetProductEANCodeByCode(strProductCode As String) As Long
        Dim dsProduct As DataSet

        Try
            dsProduct = Nothing

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductEANCodeByCode = dsProduct.Tables(0).Rows(0)("fldProductEANBarcode")
            Else
                GetProductEANCodeByCode = 0
            End If

            dsProduct.Dispose()

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Prefers the trimmed retail-ready description and falls back to fldProductDescription only
    ''' when that column is DBNull. A non-null blank value is returned as an empty string.
    ''' </summary>
    Public Function GetProductRetailReadyDescription(strProductCode As String) As String
        Dim dsProduct As DataSet

        GetProductRetailReadyDescription = ""

        Try
            dsProduct = Nothing

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                If Not (IsDBNull(dsProduct.Tables(0).Rows(0)("fldProductRetailReadyDescription"))) Then
                    GetProductRetailReadyDescription = dsProduct.Tables(0).Rows(0)("fldProductRetailReadyDescription").ToString.Trim()
                Else
                    GetProductRetailReadyDescription = dsProduct.Tables(0).Rows(0)("fldProductDescription").ToString.Trim()
                End If
            Else
                GetProductRetailReadyDescription = ""
            End If

            dsProduct.Dispose()

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Both configured layouts in AppSettings POSEANRandomWeightFormat take five characters
    ''' starting at position 3 as the product code. For example, "2012345678901" gives 12345, and
    ''' leading zeros are dropped. An unknown or missing setting returns 0. Non-numeric or too-short
    ''' input fails the conversion and also ends with 0.
    ''' </summary>
    Public Function GetEAN13TradeProductCode(strEAN As String) As Long
        Dim strWeightBasedEANFormat As String

        Try
            GetEAN13TradeProductCode = 0

            strWeightBasedEANFormat = System.Configuration.ConfigurationManager.AppSettings("POSEANRandomWeightFormat")

            Select Case strWeightBasedEANFormat
                Case "20AAAAAPPPPPC"
                    GetEAN13TradeProductCode = CType(Mid(strEAN, 2 + 1, 5), Long)
                Case "20AAAAAVPPPPC"
                    GetEAN13TradeProductCode = CType(Mid(strEAN, 2 + 1, 5), Long)
                Case Else
                    GetEAN13TradeProductCode = 0
            End Select


        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' The barcode is compared as a number without quotes, and the active flag is ignored, so
    ''' inactive products also count as existing.
    ''' </summary>
    Public Function CheckEANProductExists(lngEANCode As Long) As Boolean
        Try
            Dim dsProduct As DataSet
            dsProduct = Nothing

            CheckEANProductExists = False

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductEANBarcode = " & lngEANCode & ")")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                CheckEANProductExists = True
            End If


        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Unlike CheckProductCodeActive, this returns True for any product with a matching code,
    ''' whether it is active or not.
    ''' </summary>
    Public Function CheckProductCodeValid(strProductCode As String) As Boolean
        Try
            Dim dsProduct As DataSet
            dsProduct = Nothing

            CheckProductCodeValid = False

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                CheckProductCodeValid = True
            End If


        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same query and reads the same column as GetProductEANCodeByCode, giving 0 when
    ''' nothing matches or an error occurs.
    ''' </summary>
    Public Function GetProductEAN13(strProductCode As String) As Long
        Dim dsProduct As DataSet = Nothing

        Try
            GetProductEAN13 = 0

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductEAN13 = dsProduct.Tables(0).Rows(0)("fldProductEANBarcode")
            Else
                GetProductEAN13 = 0
            End If

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' With no ORDER BY in the query, when several products share a barcode, the description comes
    ''' from whichever row the database returns first. The result is an empty string when nothing
    ''' matches or an error occurs.
    ''' </summary>
    Public Function GetProductDescriptionByEAN(lngEAN As Long) As String
        Dim dsProduct As DataSet = Nothing

        GetProductDescriptionByEAN = ""

        Try
            GetProductDescriptionByEAN = ""

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductEANBarcode = " & lngEAN & ")")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductDescriptionByEAN = dsProduct.Tables(0).Rows(0)("fldProductDescription")
            End If

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Returns the product code of the first row with this barcode, or an empty string when nothing
    ''' matches or an error occurs.
    ''' </summary>
    Public Function GetProductCodeByEAN(lngEAN As Long) As String
        Dim dsProduct As DataSet

        GetProductCodeByEAN = ""

        Try
            dsProduct = Nothing

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductEANBarcode = " & lngEAN & ")")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductCodeByEAN = dsProduct.Tables(0).Rows(0)("fldProductCode")
            Else
                GetProductCodeByEAN = ""
            End If

            dsProduct.Dispose()

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' fldProductLevel is converted to Single. The result stays 0 when nothing matches or when the
    ''' conversion or query fails.
    ''' </summary>
    Public Function GetProductLevelByEAN(lngEAN As Long) As Single
        Dim dsProduct As DataSet = Nothing

        Try
            GetProductLevelByEAN = 0

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductEANBarcode = " & lngEAN & ")")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductLevelByEAN = dsProduct.Tables(0).Rows(0)("fldProductLevel")
            End If

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dsProduct IsNot Nothing Then dsProduct.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as GetProductLevelByEAN but reads fldProductLevelWeight. The dataset is
    ''' disposed in Finally on every path.
    ''' </summary>
    Public Function GetProductLevelWeightByEAN(lngEAN As Long) As Single
        Dim dsProduct As DataSet = Nothing

        Try
            GetProductLevelWeightByEAN = 0

            dsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductEANBarcode = " & lngEAN & ")")

            If dsProduct.Tables(0).Rows.Count > 0 Then
                GetProductLevelWeightByEAN = dsProduct.Tables(0).Rows(0)("fldProductLevelWeight")
            End If

        Catch ex As Exception
            Dim intErr = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString() & ControlChars.NewLine & ControlChars.NewLine & "Exception Information :" & ex.ToString(), "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dsProduct IsNot Nothing Then dsProduct.Dispose()
        End Try
    End Function

End Module
