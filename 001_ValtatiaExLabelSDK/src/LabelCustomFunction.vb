' Builds the custom functions that label expressions can call, returns each as a delegate, and
' registers them with ExpressionBuilder along with three fixed custom variables. The barcode
' functions share one path: a price string is padded, a verifier digit is derived from it through
' fixed digit lookup tables, and the assembled digits get a final check digit from
' CheckDigitCalculation. The logo and data-transform functions read the LabelContainer passed to
' the constructor, so LoadCustomFunctions must run on an instance built with the container for the
' label being printed. Most registered names are also collected into the shared
' CustomFunctionList.
Imports Neodynamic.SDK.Printing

''' <summary>
''' LabelCustomFunction
''' </summary>
''' <remarks>Do not change this class</remarks>
Public Class LabelCustomFunction
    ''' <summary>
    ''' Set by the constructor; read by CF_GetCoOLLogoPath for the label file location and by
    ''' CF_TransformData for label items and their data sources.
    ''' </summary>
    Dim m_LabelContainer As LabelContainer

    ''' <summary>
    ''' List of custom functions defined in the SDK
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared CustomFunctionList As List(Of String)

    ''' <summary>
    ''' Check Digit Calculation Function
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CheckDigitCalculation() As Func(Of String, String)
        ' Returns one check digit (0-9) for the given digits. Each digit is weighted 3 or 1
        ' alternately and the products are summed; the result is the gap from the sum's last digit
        ' up to the next multiple of ten. The Integer result becomes the delegate's String return
        ' by implicit conversion.
        Return Function(strBarcode As String) 'Ref-20110810
                   Dim intTotal As Integer
                   Dim intRemainder As Integer
                   Dim strTempArray As String()
                   Dim intCounter As Integer
                   ' The array has one more slot than there are characters; Mid returns an empty
                   ' string for the last slot, and the IsNullOrEmpty checks below skip it.
                   ReDim strTempArray(0 To strBarcode.Length)
                   ' break string into array
                   For intCounter = 0 To strBarcode.Length
                       strTempArray(intCounter) = Mid$(strBarcode, intCounter + 1, 1).ToString
                   Next

                   ' compute check digit based on barcode type
                   Select Case strBarcode.Length + 1
                       Case 8
                           For k = 0 To CType(strTempArray, Array).Length - 1 'Ref-20110810 : length -1 as check digit already removed
                               If Not String.IsNullOrEmpty(strTempArray(k)) Then
                                   If k Mod 2 = 0 Then
                                       intTotal += (CDbl(strTempArray(k)) * 3)
                                   Else
                                       intTotal += (CDbl(strTempArray(k)) * 1)
                                   End If
                               End If
                           Next

                       Case 12
                           For k = 0 To CType(strTempArray, Array).Length - 1
                               If Not String.IsNullOrEmpty(strTempArray(k)) Then
                                   If k Mod 2 = 0 Then
                                       intTotal += (CDbl(strTempArray(k)) * 3)
                                   Else
                                       intTotal += (CDbl(strTempArray(k)) * 1)
                                   End If
                               End If
                           Next

                       ' For a 13-digit code the first digit is weighted 1 and the second 3, the
                       ' reverse of the other cases. Example: "200000000000" gives a total of 2
                       ' and a last digit of 2, so the check digit is 10 - 2 = 8.
                       Case 13
                           For k = 0 To CType(strTempArray, Array).Length - 1
                               If Not String.IsNullOrEmpty(strTempArray(k)) Then
                                   If k Mod 2 = 0 Then
                                       intTotal += (CDbl(strTempArray(k)) * 1)
                                   Else
                                       intTotal += (CDbl(strTempArray(k)) * 3)
                                   End If
                               End If
                           Next

                       Case 14
                           For k = 0 To CType(strTempArray, Array).Length - 1
                               If Not String.IsNullOrEmpty(strTempArray(k)) Then
                                   If k Mod 2 = 0 Then
                                       intTotal += (CDbl(strTempArray(k)) * 3)
                                   Else
                                       intTotal += (CDbl(strTempArray(k)) * 1)
                                   End If
                               End If
                           Next

                       Case 18
                           For k = 0 To CType(strTempArray, Array).Length - 1
                               If Not String.IsNullOrEmpty(strTempArray(k)) Then
                                   If k Mod 2 = 0 Then
                                       intTotal += (CDbl(strTempArray(k)) * 3)
                                   Else
                                       intTotal += (CDbl(strTempArray(k)) * 1)
                                   End If
                               End If
                           Next

                       Case 9, 10, 11

                   End Select

                   ' calculate check digit - EAN and UPC use same algorithm
                   intRemainder = CType(intTotal.ToString().Substring(intTotal.ToString().Length - 1), Integer)

                   ' A last digit of 0 keeps the check digit at 0 instead of producing 10.
                   If intRemainder > 0 Then
                       intRemainder = 10 - intRemainder
                   End If

                   Return intRemainder
               End Function
    End Function

    ''' <summary>
    ''' Fixed lookup used by the price verifiers. It maps each digit 0-9 to a distinct digit and
    ''' maps anything outside 0-9 to 0.
    ''' </summary>
    Private Function GetPVDWeightingFactor2Min(intDig As Integer) As Integer
        Try
            Select Case intDig

                Case 0
                    Return 0

                Case 1
                    Return 2

                Case 2
                    Return 4

                Case 3
                    Return 6

                Case 4
                    Return 8

                Case 5
                    Return 9

                Case 6
                    Return 1

                Case 7
                    Return 3

                Case 8
                    Return 5

                Case 9
                    Return 7

                Case Else
                    Return 0

            End Select

        Catch ex As Exception
            Throw ex
        End Try

    End Function
    ''' <summary>
    ''' Same lookup shape with another table; each value equals three times the digit, mod 10 (for
    ''' example, 7 gives 21, so 1).
    ''' </summary>
    Private Function GetPVDWeightingFactor3(intDig As Integer) As Integer
        Try
            Select Case intDig

                Case 0
                    Return 0

                Case 1
                    Return 3

                Case 2
                    Return 6

                Case 3
                    Return 9

                Case 4
                    Return 2

                Case 5
                    Return 5

                Case 6
                    Return 8

                Case 7
                    Return 1

                Case 8
                    Return 4

                Case 9
                    Return 7
                Case Else
                    Return 0
            End Select

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Another fixed digit table, used at the first and fourth positions of the 5-digit verifier;
    ''' inputs outside 0-9 give 0.
    ''' </summary>
    Private Function GetPVDWeightingFactor5Plus(intDig As Integer) As Integer
        Try
            Select Case intDig

                Case 0
                    Return 0

                Case 1
                    Return 5

                Case 2
                    Return 1

                Case 3
                    Return 6

                Case 4
                    Return 2

                Case 5
                    Return 7

                Case 6
                    Return 3

                Case 7
                    Return 8

                Case 8
                    Return 4

                Case 9
                    Return 9

                Case Else
                    Return 0

            End Select

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Fixed digit table used by both verifiers. GetPVDWeightingFactor5MinRev undoes it: 2 maps to
    ''' 9 here, and 9 maps back to 2 there.
    ''' </summary>
    Private Function GetPVDWeightingFactor5Min(intDig As Integer) As Integer
        Try
            Select Case intDig

                Case 0
                    Return 0

                Case 1
                    Return 5

                Case 2
                    Return 9

                Case 3
                    Return 4

                Case 4
                    Return 8

                Case 5
                    Return 3

                Case 6
                    Return 7

                Case 7
                    Return 2

                Case 8
                    Return 6

                Case 9
                    Return 1

                Case Else
                    Return 0

            End Select

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Inverse of the GetPVDWeightingFactor5Min table. The 5-digit verifier passes its final digit
    ''' through it.
    ''' </summary>
    Private Function GetPVDWeightingFactor5MinRev(intDig As Integer) As Integer
        Try
            Select Case intDig
                Case 0
                    Return 0

                Case 1
                    Return 9

                Case 2
                    Return 7

                Case 3
                    Return 5

                Case 4
                    Return 3

                Case 5
                    Return 1

                Case 6
                    Return 8

                Case 7
                    Return 6

                Case 8
                    Return 4

                Case 9
                    Return 2

                Case Else
                    Return 0

            End Select
        Catch ex As Exception
            Throw ex
        End Try


    End Function


    ''' <summary>
    ''' Returns a one-digit verifier for a 4-digit price, or the text "Price is empty" for an empty
    ''' string. Each digit goes through a table chosen by its position; the sum is tripled and its
    ''' units digit returned. Example: "1234" gives 2 + 4 + 9 + 8 = 23, times 3 is 69, so "9".
    ''' </summary>
    Public Function CF_GetPriceVerifier4Digit() As Func(Of String, String)
        Return Function(strPrice As String)
                   Dim intProcessTotal As Integer
                   Dim intProcessTotalRem As Integer


                   If strPrice = "" Then
                       Return "Price is empty"
                   End If


                   ' Short prices get leading zeros. A longer string is not cut, and only its
                   ' first four characters are read below. A non-digit character makes the Integer
                   ' conversion throw.
                   strPrice = strPrice.PadLeft(4, "0")

                   For k As Integer = 0 To strPrice.Length - 1
                       ' last 4 digits to check
                       If k = 0 Then
                           intProcessTotal += GetPVDWeightingFactor2Min(CType(Mid(strPrice, 1, 1), Integer))
                       ElseIf k = 1 Then
                           intProcessTotal += GetPVDWeightingFactor2Min(CType(Mid(strPrice, 2, 1), Integer))
                       ElseIf k = 2 Then
                           intProcessTotal += GetPVDWeightingFactor3(CType(Mid(strPrice, 3, 1), Integer))
                       ElseIf k = 3 Then
                           intProcessTotal += GetPVDWeightingFactor5Min(CType(Mid(strPrice, 4, 1), Integer))
                       End If

                   Next

                   intProcessTotal = intProcessTotal * 3

                   intProcessTotalRem = intProcessTotal Mod 10


                   Return intProcessTotalRem.ToString
               End Function
    End Function

    ''' <summary>
    ''' Returns a one-digit verifier for a 5-digit price, or "Price is empty" for an empty string.
    ''' Example: "01250" maps to 0 + 2 + 9 + 7 + 0 = 18; the complement to ten gives 2, and the
    ''' inverse table turns 2 into "7".
    ''' </summary>
    Public Function CF_GetPriceVerifier5Digit() As Func(Of String, String)
        Return Function(strPrice As String)
                   Dim intProcessTotal As Integer
                   Dim intProcessTotalAsc As Integer

                   If strPrice = "" Then

                       Return "Price is empty"
                   End If

                   strPrice = strPrice.PadLeft(5, "0")

                   ' The loop runs one step past the last index. That step, and any index above 4,
                   ' matches no branch and adds nothing.
                   For k As Integer = 0 To strPrice.Length
                       If k = 0 Then
                           intProcessTotal += GetPVDWeightingFactor5Plus(CType(Mid(strPrice, 1, 1), Integer))
                       ElseIf k = 1 Then
                           intProcessTotal += GetPVDWeightingFactor2Min(CType(Mid(strPrice, 2, 1), Integer))
                       ElseIf k = 2 Then
                           intProcessTotal += GetPVDWeightingFactor5Min(CType(Mid(strPrice, 3, 1), Integer))
                       ElseIf k = 3 Then
                           intProcessTotal += GetPVDWeightingFactor5Plus(CType(Mid(strPrice, 4, 1), Integer))
                       ElseIf k = 4 Then
                           intProcessTotal += GetPVDWeightingFactor2Min(CType(Mid(strPrice, 5, 1), Integer))
                       End If
                   Next k

                   ' Reduces to (10 - total mod 10) mod 10, the amount needed to reach the next
                   ' multiple of ten. It is 0 when the total already is one: 18 gives 2, and 20
                   ' gives 0.
                   intProcessTotalAsc = ((intProcessTotal - (intProcessTotal Mod 10)) + 10 - (intProcessTotal)) Mod 10

                   Return GetPVDWeightingFactor5MinRev(intProcessTotalAsc)

               End Function
    End Function

    ''' <summary>
    ''' Builds a price-embedded barcode from an item prefix and a price. The order is prefix,
    ''' 5-digit verifier, price in hundredths, then a check digit over everything before it.
    ''' Example: "212345" with 12.50 gives price "01250" and verifier "7"; "212345701250" gets check
    ''' digit 6, so the result is "2123457012506".
    ''' </summary>
    Public Function CF_GetRetail13DigitPriceEmbeddedBarcode() As Func(Of String, Object, String)

        Return Function(strGS1ItemIDWithPrefix, objPrice2Decimal)
                   Dim result As String = ""
                   Dim price As Decimal
                   Dim strPrice As String
                   result &= strGS1ItemIDWithPrefix

                   price = GeneralMethods.ConvertToDecimal(CType(objPrice2Decimal, String), Decimal.Zero)

                   ' Formats with two decimals in the invariant culture so the separator is always
                   ' a point, then removes it to get hundredths and left-pads to 5: 12.5 becomes
                   ' "12.50", then "01250".
                   strPrice = price.ToString("F2", System.Globalization.CultureInfo.InvariantCulture).Replace(".", "").PadLeft(5, "0") '5 is default price number digits
                   ' A price of 1000.00 or more gives six or more characters. In that case the
                   ' verifier is left out, and the price is still appended at full length.
                   If strPrice.Length = 5 Then
                       result &= CF_GetPriceVerifier5Digit().Invoke(strPrice)
                   End If

                   result &= strPrice 'Price

                   ' The check digit covers prefix, verifier and price together. A 6-character
                   ' prefix makes 12 digits and so selects the 13-digit weighting.
                   result &= CheckDigitCalculation().Invoke(result)

                   Return result
               End Function

    End Function

    ''' <summary>
    ''' Works like the basic version, but derives the price as price per kilogram times net weight
    ''' and lets the caller choose 4 or 5 price digits. That choice also sets how many prefix
    ''' characters are kept. The fourth argument arrives as Object and is converted to Integer when
    ''' the delegate is invoked.
    ''' </summary>
    Public Function CF_GetRetail13DigitPriceEmbeddedBarcodeFull() As Func(Of String, Object, Object, Object, String)

        Return Function(strGS1ItemIDWithPrefix As String, objPricePerKg As Object, objNetWeightKg As Object, intNumberOfPriceDigits As Integer)

                   Dim result As String = ""
                   Dim pricePerKg, netWeight, totalPrice As Decimal
                   Dim strPrice As String
                   pricePerKg = GeneralMethods.ConvertToDecimal(CType(objPricePerKg, String), Decimal.Zero)
                   netWeight = GeneralMethods.ConvertToDecimal(CType(objNetWeightKg, String), Decimal.Zero)
                   ' The product keeps all its decimal places until the F2 format below.
                   totalPrice = GeneralMethods.ConvertToDecimal(pricePerKg * netWeight, Decimal.Zero)

                   ' The price is padded to the requested width but never truncated, so a total
                   ' with more digits than requested runs longer. Example: 2.50 per kg times 1.5
                   ' kg is 3.75, giving "0375" for 4 digits.
                   strPrice = totalPrice.ToString("F2", System.Globalization.CultureInfo.InvariantCulture).Replace(".", "").PadLeft(intNumberOfPriceDigits, "0")
                   ' Each width fixes the prefix length so that prefix, verifier and price total
                   ' 12 digits before the check digit: 6 + 1 + 5, or 7 + 1 + 4. Short prefixes are
                   ' right-padded with zeros and long ones are cut.
                   If intNumberOfPriceDigits = 5 Then
                       result &= (strGS1ItemIDWithPrefix.PadRight(6, "0")).Substring(0, 6)
                       result &= CF_GetPriceVerifier5Digit().Invoke(strPrice)
                   ElseIf intNumberOfPriceDigits = 4 Then
                       result &= (strGS1ItemIDWithPrefix.PadRight(7, "0")).Substring(0, 7)
                       result &= CF_GetPriceVerifier4Digit().Invoke(strPrice)
                   Else
                       result &= strGS1ItemIDWithPrefix
                       result &= CF_GetPriceVerifier5Digit().Invoke(strPrice)
                   End If

                   result &= strPrice

                   result &= CheckDigitCalculation().Invoke(result)

                   Return result

               End Function

    End Function

    ''' <summary>
    ''' Stores the container that the logo and transform functions read; it is set before any of
    ''' their delegates can run.
    ''' </summary>
    Sub New(objLabelContainer As LabelContainer)
        m_LabelContainer = objLabelContainer
    End Sub

    ''' <summary>
    ''' Wraps each comma-separated keyword found in the source text in [b] and [/b] markers, one
    ''' keyword at a time, so later keywords also search text that is already marked.
    ''' </summary>
    Public Function CF_BoldTextByKeywords() As Func(Of String, String, String)
        Return Function(strSource, strKeywords)
                   Dim arr As String() = strKeywords.Split(",")

                   For Each word As String In arr
                       word = word.Trim
                       ' $& is the .NET regular expression token for the whole match, so when
                       ' ReplaceString applies it as a regex substitution, the marked text keeps
                       ' its matched casing.
                       Dim newVal As String = "[b]$&[/b]"
                       strSource = GeneralMethods.ReplaceString(strSource, word, newVal, True, True)
                   Next

                   Return strSource
               End Function
    End Function

    ''' <summary>
    ''' Custom function
    ''' </summary>
    ''' <param name="intPercentage"></param>
    ''' <param name="strPrefix"></param>
    ''' <param name="strSufFix"></param>
    ''' <param name="strImageFolderPath">Relative location from the tlx file</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' ''' <example>
    ''' Set it at the Label Element's [P1.Barcode].Data
    ''' {CF_GetCoOLLogoPath(31, "Cool_Logo_Ruler_", ".png", "Images\")} 
    ''' </example>
    Public Function CF_GetCoOLLogoPath() As Func(Of Object, String, String, String, String)
        ' Picks a logo image name from a percentage bucket and returns its full path, resolving
        ' the folder against the directory of the label file. It throws if the resulting file does
        ' not exist.
        Return Function(strPercentage As String, strPrefix As String, strSufFix As String, strImageFolderPath As String)

                   Dim strResultImage = "Cool_Logo_Ruler_"
                   Dim strExt = ".png"
                   Dim intValue As Integer
                   Dim strValue = ""
                   Dim strTlxPath As String
                   Dim objTlxPath As System.IO.FileInfo
                   Dim strImageFilename As String
                   Dim strImagePath As String

                   strImageFolderPath = strImageFolderPath.Trim

                   ' Blank prefix or extension arguments keep the defaults; non-blank ones are
                   ' used untrimmed.
                   If strPrefix.Trim.Length > 0 Then strResultImage = strPrefix
                   If strSufFix.Trim.Length > 0 Then strExt = strSufFix

                   intValue = GeneralMethods.ConvertToInteger(strPercentage, 0)

                   ' Buckets: 0 gives "00", 1-9 gives "05", 10-94 rounds down to a multiple of ten
                   ' (37 gives "30"), 95-99 gives "95" and 100 gives "100". Negative values or
                   ' values above 100 leave the bucket empty, so the name becomes prefix plus
                   ' extension.
                   If intValue = 0 Then
                       strValue = "00"
                   ElseIf intValue > 0 And intValue < 10 Then
                       strValue = "05"
                   ElseIf intValue >= 10 And intValue <= 94 Then
                       Dim tmpVal As Integer = Math.Floor(CDbl(strPercentage) / 10)
                       strValue = (10 * tmpVal).ToString
                   ElseIf intValue >= 95 And intValue <= 99 Then
                       strValue = "95"
                   ElseIf intValue = 100 Then
                       strValue = "100"
                   End If

                   strTlxPath = m_LabelContainer.LabelFilePath
                   objTlxPath = New System.IO.FileInfo(strTlxPath)

                   strImageFilename = strResultImage & strValue & strExt

                   strImagePath = ""
                   ' A relative folder is joined to the label file's directory, while Path.Combine
                   ' returns the folder itself when it is rooted. With no folder, the label file's
                   ' directory is used.
                   If strImageFolderPath.Trim.Length > 0 Then
                       If System.IO.File.Exists(strImageFolderPath) Then
                           strImagePath = strImageFolderPath
                       Else
                           strImagePath = System.IO.Path.Combine(objTlxPath.Directory.ToString, strImageFolderPath)
                       End If
                   Else
                       strImagePath = objTlxPath.Directory.ToString
                   End If

                   strImagePath = System.IO.Path.Combine(strImagePath, strImageFilename)
                   ' Throwing here reports the exact path that was tried instead of passing a
                   ' missing file on to the label.
                   If System.IO.File.Exists(strImagePath) = False Then Throw New Exception("Invalid file path '" & strImagePath & "'")

                   Return strImagePath

               End Function
    End Function

    ''' <summary>
    ''' Passes the AI code and value straight to BarcodeParser.GS1Field.
    ''' </summary>
    Public Function CF_GS1Field() As Func(Of String, String, String)
        Return Function(strAICode As String, strValue As String)
                   Return BarcodeParser.GS1Field(strAICode, strValue)
               End Function
    End Function

    ''' <summary>
    ''' Removes every trailing È, the same character registered as EAN128_FIELD_TERMINATOR, so a
    ''' barcode built from terminated fields does not end with one.
    ''' </summary>
    Public Function CF_TrimTrailDelimeter() As Func(Of String, String)
        Return Function(strBarcode As String)
                   Return strBarcode.TrimEnd("È"c)
               End Function
    End Function

    Public Function CF_TransformData() As Func(Of Integer, Integer, Object, String)
        ' Looks up the data source by item index and then by index within that item's DataSources,
        ' and formats the value with the container's TransformData. An index out of range throws.
        Return Function(intItemIndex, intItemDataSourceIndex, strOutPutValue)
                   ' Concatenating an empty string turns the Object argument into a String, with
                   ' Nothing becoming empty.
                   strOutPutValue &= ""

                   Dim objLabelItemDataSource As DataSource
                   objLabelItemDataSource = LabelContainer.GetLabelItemDataSource(m_LabelContainer.ThermalLabel.Items(intItemIndex).Tag).DataSources(intItemDataSourceIndex)
                   Return m_LabelContainer.TransformData(objLabelItemDataSource, strOutPutValue)

               End Function
    End Function

    Public Function CF_CStrProperCase() As Func(Of String, String)
        ' StrConv with vbProperCase capitalizes the first letter of each word and lowercases the
        ' rest: "NEW york" becomes "New York".
        Return Function(strData)
                   Return StrConv(strData, vbProperCase)
               End Function
    End Function


    ''' <summary>
    ''' Registers each delegate under the name expressions use to call it, then publishes the name
    ''' list. Each registration creates a fresh delegate that captures this instance's container.
    ''' </summary>
    Public Sub LoadCustomFunctions()

        Dim strCustomFunctionList As New List(Of String)

        'ADD YOUR CUSTOM FUNCTION HERE
        ExpressionBuilder.SetCustomFunction("CF_GetCoOLLogoPath", CF_GetCoOLLogoPath)
        strCustomFunctionList.Add("CF_GetCoOLLogoPath")

        ExpressionBuilder.SetCustomFunction("CF_GetRetail13DigitPriceEmbeddedBarcode", CF_GetRetail13DigitPriceEmbeddedBarcode)
        strCustomFunctionList.Add("CF_GetRetail13DigitPriceEmbeddedBarcode")

        ExpressionBuilder.SetCustomFunction("CF_GetRetail13DigitPriceEmbeddedBarcodeFull", CF_GetRetail13DigitPriceEmbeddedBarcodeFull)
        strCustomFunctionList.Add("CF_GetRetail13DigitPriceEmbeddedBarcodeFull")

        ExpressionBuilder.SetCustomFunction("CF_GetPriceVerifier4Digit", CF_GetPriceVerifier4Digit)
        strCustomFunctionList.Add("CF_GetPriceVerifier4Digit")

        ExpressionBuilder.SetCustomFunction("CF_GetPriceVerifier5Digit", CF_GetPriceVerifier5Digit)
        strCustomFunctionList.Add("CF_GetPriceVerifier5Digit")

        ExpressionBuilder.SetCustomFunction("CF_TrimTrailDelimeter", CF_TrimTrailDelimeter)
        strCustomFunctionList.Add("CF_TrimTrailDelimeter")

        ExpressionBuilder.SetCustomFunction("CF_CStrProperCase", CF_CStrProperCase)
        strCustomFunctionList.Add("CF_CStrProperCase")

        ExpressionBuilder.SetCustomFunction("CF_BoldTextByKeywords", CF_BoldTextByKeywords)
        strCustomFunctionList.Add("CF_BoldTextByKeywords")

        ' These two are registered but left out of CustomFunctionList.
        ExpressionBuilder.SetCustomFunction("CF_GS1Field", CF_GS1Field)
        ExpressionBuilder.SetCustomFunction("CF_TransformData", CF_TransformData)

        'ADD SPECIAL CUSTOM VARIABLES - DO NOT CHANGE THESE
        ExpressionBuilder.SetCustomVariable("EAN128_FIELD_TERMINATOR", "È"c, GetType(Char))
        ExpressionBuilder.SetCustomVariable("CURRENT_PAGE_NUMBER", 1, GetType(Integer))
        ExpressionBuilder.SetCustomVariable("TOTAL_NUMBER_OF_PAGES", 1, GetType(Integer))

        ' Replaces the shared list, so the most recent call to this method, on any instance,
        ' decides its contents.
        CustomFunctionList = strCustomFunctionList

    End Sub
End Class
