' Builds the XML command strings sent to the device that serves PLU, ingredient, nutrifact,
' customer and conveyor requests, and reads status back from its XML replies. Most builders write
' a utf-8 declaration and a <commands> root holding read, delete, write, selectplu or
' conveyorcontrol elements. Record writers first delete the rows keyed by the product's
' CurrentEsperaPID, then write a header plus one <datum> per template field through
' CreateDatumXmlString. The PLU, ingredient and nutrifact writers share that one id, so their
' records line up. Global g_ settings pick label formats, barcodes, units and batch numbers, so
' the same product can give different XML under different settings.
Imports Valtatia.Logging
Public Class clsWordViewHelper
    ' structure used to create commands snippet...
    '   <datum>
    '     <field name="FieldName">name of field in label template</field>
    '     <field name="FieldData">data for field</field>
    '     <field name="Parameter1">additional parameter for field</field>
    '     <field name="Parameter2">another parameter for field</field>
    '   </datum>

    Private Shared Function CreateDatumXmlString(ByVal strFieldName As String, ByVal strFieldData As String, Optional ByVal strParameter1 As String = "", Optional ByVal strParameter2 As String = "") As String
        ' Builds one <datum> element in the layout shown above, with its four fields always in the
        ' order FieldName, FieldData, Parameter1, Parameter2.
        Dim strReturn As String

        ' Every value, the field name included, goes through SecurityElement.Escape, so <, >, &,
        ' quotes and apostrophes in product text become entities and cannot break the enclosing
        ' XML. Omitted parameters default to empty strings, which gives empty Parameter1 or
        ' Parameter2 elements rather than leaving them out.
        strReturn = "<datum>" & _
                        "<field name=""FieldName"">" & System.Security.SecurityElement.Escape(strFieldName) & "</field>" & _
                        "<field name=""FieldData"">" & System.Security.SecurityElement.Escape(strFieldData) & "</field>" & _
                        "<field name=""Parameter1"">" & System.Security.SecurityElement.Escape(strParameter1) & "</field>" & _
                        "<field name=""Parameter2"">" & System.Security.SecurityElement.Escape(strParameter2) & "</field>" & _
                        "</datum>"

        Return strReturn
    End Function

    ''' <summary>
    ''' Returns a document with one read command for the named table. The name is placed verbatim
    ''' inside a double-quoted attribute, so it must not contain quotes or XML special characters.
    ''' </summary>
    Public Shared Function GetReadDataTableXML(ByVal strTableName As String) As String
        Dim strXMLTemplateHeader As String
        Dim strXMLTemplateFooter As String
        Dim strReturn As String

        strXMLTemplateHeader = ""
        strXMLTemplateHeader = strXMLTemplateHeader & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXMLTemplateHeader = strXMLTemplateHeader & "<commands>"
        strXMLTemplateHeader = strXMLTemplateHeader & "<read table=""" & strTableName & """ />"

        ' The footer was never assigned, so it is Nothing, which VB concatenation treats as an
        ' empty string; the footer therefore ends up as just the closing tag.
        strXMLTemplateFooter = strXMLTemplateFooter & "</commands>"

        strReturn = strXMLTemplateHeader & strXMLTemplateFooter

        Return strReturn
    End Function

    ''' <summary>
    ''' Reads the plu table filtered to one row; for strPLU "123" the command is &lt;read
    ''' table="plu" where="pluid = 123" /&gt;. The value is unquoted inside the where text, so it is
    ''' expected to be plain digits.
    ''' </summary>
    Public Shared Function GetReadPLUDataTableXML(ByVal strPLU As String) As String
        Dim strXMLTemplateHeader As String
        Dim strXMLTemplateFooter As String
        Dim strReturn As String

        strXMLTemplateHeader = ""
        strXMLTemplateHeader = strXMLTemplateHeader & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXMLTemplateHeader = strXMLTemplateHeader & "<commands>"
        strXMLTemplateHeader = strXMLTemplateHeader & "<read table=""plu"" where=""pluid = " & strPLU & """ />"

        strXMLTemplateFooter = strXMLTemplateFooter & "</commands>"

        strReturn = strXMLTemplateHeader & strXMLTemplateFooter

        Return strReturn
    End Function

    ''' <summary>
    ''' Returns a prepared command document from disk as one string. XmlDocument.Load throws on a
    ''' missing file or malformed XML, and nothing here catches it, so the exception reaches the
    ''' caller.
    ''' </summary>
    Public Shared Function GetXMLCreateCommand(ByVal strTemplateXmlFilePath As String) As String
        Dim objXmlDocument As New System.Xml.XmlDocument

        objXmlDocument.Load(strTemplateXmlFilePath)

        Return objXmlDocument.InnerXml
    End Function

    ''' <summary>
    ''' Wraps the PLU number in a single selectplu command. The number is inserted verbatim.
    ''' </summary>
    Public Shared Function GetSelectPLUXML(ByVal strPLUNumber As String) As String

        Dim strXML As String

        strXML = ""
        strXML = strXML & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXML = strXML & "<commands>"
        strXML = strXML & "<selectplu>" & strPLUNumber & "</selectplu>"
        strXML = strXML & "</commands>"

        Return strXML
    End Function

    Public Shared Function GetPLUResponseStatus(ByVal strXML As String) As String
        Dim strStatus As String

        strStatus = "OK"

        Dim objXmlDoc As New System.Xml.XmlDocument
        Try
            objXmlDoc.LoadXml(strXML)
            ' A missing error attribute leaves the status "OK"; empty input and malformed XML
            ' fall into the Catch and report the parse error message.
            Dim objErrorNode As System.Xml.XmlNode = objXmlDoc.DocumentElement.SelectSingleNode("./@error")
            If objErrorNode IsNot Nothing Then
                strStatus = objErrorNode.Value
            End If
        Catch ex As Exception
            strStatus = ex.Message
        End Try

        Return strStatus
    End Function

    ''' <summary>
    ''' Builds a different format from the other builders: a standalone declaration, a Write root
    ''' naming the set NewPlu and a DATAPACKET whose METADATA declares one field, PLUnumber, of type
    ''' i4. The single ROW carries strPLUNumber as that attribute, so it should be integer text.
    ''' </summary>
    Public Shared Function GetAddPLUXML1(ByVal strPLUNumber As String) As String

        Dim strXML As String

        strXML = ""
        strXML = strXML & "<?xml version=""1.0"" standalone=""yes""?>"
        strXML = strXML & "<Write set=""NewPlu"">"
        strXML = strXML & "<DATAPACKET Version=""2.0"">"
        strXML = strXML & "<METADATA>"
        strXML = strXML & "<FIELDS>"
        strXML = strXML & "<FIELD attrname=""PLUnumber"" fieldtype=""i4"" />"
        strXML = strXML & "</FIELDS>"
        strXML = strXML & "</METADATA>"
        strXML = strXML & "<ROWDATA>"
        strXML = strXML & "<ROW PLUnumber=""" & strPLUNumber & """ /> "
        strXML = strXML & "</ROWDATA>"
        strXML = strXML & "</DATAPACKET>"
        strXML = strXML & "</Write>"


        Return strXML
    End Function

    ''' <summary>
    ''' Builds the PLU record for a product. It first works out description rows, prices, weights,
    ''' the FF and CC barcode parts and three labeller format ids from the product and the global
    ''' settings. Then it emits a delete of any rows for the same id followed by a write of the
    ''' header and every datum. intCodeConfig decides which labeller slots stay active, and -1 marks
    ''' a slot that is switched off.
    ''' </summary>
    Public Shared Function GetAddPLUXML(ByVal intCodeConfig As Integer, ByVal objProduct As clsProductEntity) As String
        Dim strXML As String

        Dim strProductDesc As String()
        Dim intLabellerID1 As Integer
        Dim intLabellerID2 As Integer
        Dim intLabellerID3 As Integer
        Dim intWeightBased As Integer
        Dim strPackPrice As String
        Dim strMinWeight As String
        Dim strMaxWeight As String
        Dim strPLU As String
        Dim strUnitPrice As String
        Dim strFF As String
        Dim strCC As String
        Dim strEANBarcode As String
        Dim strBarcode1 As String
        Dim strBarcode2 As String
        Dim strCoOLLogoFile As String
        Dim intBoxTotal As Integer
        Dim intPalletTotal As Integer
        Dim strBatchNo As String
        Dim strTemp As String

        strXML = ""

        strPackPrice = ""

        ' These -1 values are what gets sent for any labeller, barcode, total or logo that the
        ' branches below do not set.
        intLabellerID1 = -1
        intLabellerID2 = -1
        intLabellerID3 = -1

        intWeightBased = 0

        strPLU = ""
        strUnitPrice = ""
        strMinWeight = "0"
        strMaxWeight = "0"

        strEANBarcode = objProduct.ProductEANBarcode

        strBarcode1 = "-1"
        strBarcode2 = "-1"

        intBoxTotal = -1
        intPalletTotal = -1

        strCoOLLogoFile = "-1"

        strFF = ""
        strCC = ""

        strPLU = objProduct.CurrentEsperaPID


        ' In retail-ready mode a non-blank retail-ready description wins; a blank one falls back
        ' to ProductDescription. The text is split into rows no longer than
        ' g_intLabelItemDescMaxLineLength. Rows 0 and 1 are read below, so the split must return
        ' at least two elements.
        If g_blnRetailReadyMode = True Then

            If objProduct.ProductDescriptionRetailReady.Trim.Length > 0 Then
                strProductDesc = SplitStringToRowsArray(objProduct.ProductDescriptionRetailReady, g_intLabelItemDescMaxLineLength)
            Else
                strProductDesc = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
            End If
        Else
            strProductDesc = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
        End If

        ' Pack price is the product's current price with two decimals, for example 3.5 becomes
        ' "3.50". Minimum and maximum weight use the same format in place of their "0" defaults.
        strPackPrice = Format(objProduct.CurrentPrice, "0.00")

        strMinWeight = Format(objProduct.ProductMinWeight, "0.00")
        strMaxWeight = Format(objProduct.ProductMaxWeight, "0.00")

        ' With the Z total option on, the box total is the remaining tray count and the pallet
        ' total is 1; otherwise both stay at -1.
        If g_blnEsperaEnableZTotal = True Then
            intBoxTotal = g_intNumOfRemainingTrays
            intPalletTotal = 1
        End If

        ' Batch selection takes the product's current batch. Failing that, batch transactions
        ' build prefix + two-digit year + three-digit day of year, so year digits 24 and day 36
        ' give prefix & "24036".
        If g_blnEnableBatchSelection = True Then
            strBatchNo = objProduct.CurrentBatchNo
        ElseIf g_blnEnableBatchTransaction = True Then
            strBatchNo = g_strBatchNoPrefix & Date.Now.ToString("yy") & Date.Now.DayOfYear.ToString.PadLeft(3, "0")
        End If

        ' Only products flagged with a CoOL logo get here. The detector is handed strCoOLLogoFile
        ' and the CoOL percentage. Afterwards a non-blank name gets g_strLabelFormatCoOLLogoSuffix
        ' appended and a blank one is left blank. Without a logo the value stays "-1".
        If objProduct.ProductCoOLHasLogo = True Then

            clsMethods.CountryOfOriginLogoDetectorWorldView(strCoOLLogoFile, objProduct.ProductCoOLPercentage)


            If strCoOLLogoFile.Trim.Length > 0 Then
                strCoOLLogoFile = strCoOLLogoFile & g_strLabelFormatCoOLLogoSuffix
            End If

        End If

        ' Weight-based products use weighing mode 0, the weight-based formats for labeller slots 1
        ' and 3 and the weight-based barcode numbers. Their unit price equals the pack price.
        If objProduct.ProductWeightBased = True Then

            intWeightBased = 0
            intLabellerID1 = g_strLabelFormatWeightBaseID
            intLabellerID3 = g_strLabelFormatSubWeightBaseID

            strBarcode1 = g_strLabelFormatWeightBaseBarcodeNo
            strBarcode2 = g_strLabelFormatWeightBaseBarcodeNo2

            ' When the customer code is used, FF is its first two characters and CC its last four
            ' or five, chosen by the article length setting. For example, customer code "2112345"
            ' with length "4" gives FF "21" and CC "2345"; any other length gives "12345".
            If g_blnUseProductCustCodeForEAN13Article = True Then
                strFF = Microsoft.VisualBasic.Left(objProduct.ProductCustCode, 2)
                If g_strLabelEAN13ArticleLength = "4" Then
                    strCC = Microsoft.VisualBasic.Right(objProduct.ProductCustCode, 4)
                Else
                    strCC = Microsoft.VisualBasic.Right(objProduct.ProductCustCode, 5)
                End If
            Else
                ' Otherwise FF is the configured default flag and CC is the leading characters of
                ' ProductCode, as many as the parsed article length setting. A length of 0 gives
                ' an empty CC.
                strFF = g_strLabelEAN13FlagNoDefault

                strCC = Microsoft.VisualBasic.Left(objProduct.ProductCode, clsMethods.ParseInteger(g_strLabelEAN13ArticleLength, 0))
            End If

            strUnitPrice = strPackPrice

        Else
            ' Fixed-weight products use weighing mode 1 and the fixed-weight formats and barcode
            ' numbers. FF and CC come from one of three sources, tried in order: the customer
            ' code, the product's EAN13, then the default flag with the product code.
            intWeightBased = 1
            intLabellerID1 = g_strLabelFormatFixedWeightID
            intLabellerID3 = g_strLabelFormatSubFixedWeightID

            strBarcode1 = g_strLabelFormatFixedWeightBarcodeNo
            strBarcode2 = g_strLabelFormatFixedWeightBarcodeNo2

            If g_blnUseProductCustCodeForEAN13ArticleFixedWeight = True Then
                strFF = Microsoft.VisualBasic.Left(objProduct.ProductCustCode, 2)
                If g_strLabelEAN13ArticleLength = "4" Then
                    strCC = Microsoft.VisualBasic.Right(objProduct.ProductCustCode, 4)
                Else
                    strCC = Microsoft.VisualBasic.Right(objProduct.ProductCustCode, 5)
                End If
            Else
                If g_blnUseProductEAN13ForEAN13ArticleFixedWeight = True Then
                    ' handle 11 digit barcode which actually started with a zero by adding in the leading zero
                    If strEANBarcode.Length = 11 And strEANBarcode.StartsWith("2") Then
                        strEANBarcode = "0" & strEANBarcode
                    End If

                    strFF = Microsoft.VisualBasic.Left(strEANBarcode, 2)
                    strCC = Microsoft.VisualBasic.Right(strEANBarcode, 10)
                Else
                    strFF = g_strLabelEAN13FlagNoDefault

                    strCC = Microsoft.VisualBasic.Left(objProduct.ProductCode, clsMethods.ParseInteger(g_strLabelEAN13ArticleLength, 0))
                End If

            End If

            ' The unit price is the retail-ready price divided by the retail-ready fixed weight,
            ' or by ProductFixedWeight if that weight is not positive, or the price itself if
            ' neither weight is. The > 0 checks keep the divisor positive. For example, 7.00 over
            ' 0.5 gives "14.00".
            If g_blnRetailReadyMode = True Then

                Dim strFW As String = Format(objProduct.ProductFixedWeightRetailReady, "0.000")
                If objProduct.ProductFixedWeightRetailReady > 0 Then
                    strUnitPrice = Format((objProduct.ProductPriceRetailReady) / (objProduct.ProductFixedWeightRetailReady), "0.00")
                ElseIf objProduct.ProductFixedWeight > 0 Then
                    strUnitPrice = Format((objProduct.ProductPriceRetailReady) / (objProduct.ProductFixedWeight), "0.00")
                Else
                    strUnitPrice = Format(objProduct.ProductPriceRetailReady, "0.00")
                End If

                If g_blnAddPriceToFixedWeightBarcode = True Then

                    ' At most the first six characters of strCC are kept and four price digits
                    ' follow, e.g. CC "1234567890" and price
                    ' 3.50 give "123456" & "0350" = "1234560350". PadLeft never truncates, so a
                    ' price of 100.00 or more gives five digits.
                    strCC = Microsoft.VisualBasic.Left(strCC, 6)

                    ' remove dec point
                    strTemp = Format(objProduct.ProductPriceRetailReady, "0.00")
                    strCC = strCC & Replace(strTemp, ".", "").PadLeft(4, "0")
                End If

            Else

                ' Outside retail-ready mode the same rule uses ProductPrice and ProductFixedWeight
                ' only. A fixed weight of zero or less sends the plain price as the unit price.
                Dim strFW As String = Format(objProduct.ProductFixedWeight, "0.000")
                If objProduct.ProductFixedWeight > 0 Then
                    strUnitPrice = Format((objProduct.ProductPrice) / (objProduct.ProductFixedWeight), "0.00")
                Else
                    strUnitPrice = Format(objProduct.ProductPrice, "0.00")
                End If

            End If


        End If

        ' Slot 2 starts with the nutrition format, and the Select then turns slots off. The active
        ' slots end up as: ImageOnly 1; NutrifactPanelOnly 2; NutrifactPanelAndImage 1 and 2;
        ' PrePackImageOnly 3; PrePackNutrifactPanelOnly 1 and 3; PrePackNutrifactPanelAndImage 2
        ' and 3; any other value 1.
        intLabellerID2 = g_strLabelFormatNutritionID

        Select Case intCodeConfig
            Case ProductCodeConfig.ImageOnly
                intLabellerID2 = -1
                intLabellerID3 = -1

            Case ProductCodeConfig.NutrifactPanelOnly
                intLabellerID1 = -1
                intLabellerID3 = -1

            Case ProductCodeConfig.NutrifactPanelAndImage
                intLabellerID3 = -1

            Case ProductCodeConfig.PrePackImageOnly
                intLabellerID1 = -1
                intLabellerID2 = -1

            Case ProductCodeConfig.PrePackNutrifactPanelOnly
                intLabellerID2 = -1

            Case ProductCodeConfig.PrePackNutrifactPanelAndImage
                intLabellerID1 = -1

            Case Else
                intLabellerID2 = -1
                intLabellerID3 = -1
        End Select

        ' For these two configurations the assignments here match what the Select already left, so
        ' the slot table above still holds.
        If intCodeConfig = ProductCodeConfig.NutrifactPanelOnly Then
            intLabellerID1 = -1
            intLabellerID2 = g_strLabelFormatNutritionID
            intLabellerID3 = -1
        ElseIf intCodeConfig = ProductCodeConfig.NutrifactPanelAndImage Then
            intLabellerID2 = g_strLabelFormatNutritionID
        End If

        strXML = strXML & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXML = strXML & "<commands>"

        ' Both plu and pludata rows for this id are deleted before the write, so resending a
        ' product does not leave its earlier rows behind. The id is inserted unquoted into the
        ' where text.
        strXML = strXML & "<delete table=""plu"" where=""pluid = " & strPLU & """ />"
        strXML = strXML & "<delete table=""pludata"" where=""pluid = " & strPLU & """ />"

        strXML = strXML & "<write table=""plu"">"
        strXML = strXML & "<record>"
        strXML = strXML & "<header>"
        ' Header values are concatenated directly, unlike datum values, so CurrentEsperaPID and
        ' ProductCode must not contain XML special characters. WeighingMode carries the 0 or 1
        ' chosen above.
        strXML = strXML & "<field name=""PLUID"">" & strPLU & "</field>"
        strXML = strXML & "<field name=""PLUName"">" & objProduct.ProductCode & "</field>"
        strXML = strXML & "<field name=""Enabled"">True</field>"
        strXML = strXML & "<field name=""ID_Category"">0</field>"
        strXML = strXML & "<field name=""WeighingMode"">" & intWeightBased.ToString & "</field>"
        strXML = strXML & "<field name=""TemplateID"">1</field>"
        strXML = strXML & "</header>"

        ' Each datum's FieldName must match a field name in the label template. The two
        ' description rows fill Commodity Name 1 and 2.
        strXML = strXML & CreateDatumXmlString("Commodity Name 1", strProductDesc(0), "", "")
        strXML = strXML & CreateDatumXmlString("Commodity Name 2", strProductDesc(1), "", "")
        strXML = strXML & CreateDatumXmlString("Batch Number", objProduct.CurrentBatchNo, "", "")
        ' Both prices carry the currency as Parameter1 and the currency symbol as Parameter2.
        ' Quantity passes "0" as Parameter1, and Best Before Date sends the product's
        ' CurrentOffset number, not a formatted date.
        strXML = strXML & CreateDatumXmlString("Unit Price", strUnitPrice, g_strProductPriceCurrency, g_strProductPriceCurrencySymbol)
        strXML = strXML & CreateDatumXmlString("Pack Price", strPackPrice, g_strProductPriceCurrency, g_strProductPriceCurrencySymbol)
        strXML = strXML & CreateDatumXmlString("Quantity", CStr(objProduct.CurrentItemPersPack), "0", "")
        strXML = strXML & CreateDatumXmlString("Best Before Date", CStr(objProduct.CurrentOffset), "", "")
        strXML = strXML & CreateDatumXmlString("Tare", Format(objProduct.CurrentTareWeight, "0.000"), "", "")
        strXML = strXML & CreateDatumXmlString("Minimum Weight", strMinWeight, "", "")
        strXML = strXML & CreateDatumXmlString("Maximum Weight", strMaxWeight, "", "")
        ' The barcode numbers, FF and CC are "-1", "", or the values from the weight-based or
        ' fixed-weight branch above.
        strXML = strXML & CreateDatumXmlString("Barcode 1", strBarcode1, "", "")
        strXML = strXML & CreateDatumXmlString("Barcode 2", strBarcode2, "", "")
        strXML = strXML & CreateDatumXmlString("FF", strFF, "", "")
        strXML = strXML & CreateDatumXmlString("CC", strCC, "", "")

        ' GTIN prefixes the product's ProductEANBarcode as stored, not the zero-padded copy, with
        ' "9" for weight-based and "1" for fixed-weight products. For example, "9312345678901"
        ' becomes "99312345678901" for a weight-based product.
        If objProduct.ProductWeightBased = True Then
            strXML = strXML & CreateDatumXmlString("GTIN", "9" & objProduct.ProductEANBarcode, "", "")
        Else
            strXML = strXML & CreateDatumXmlString("GTIN", "1" & objProduct.ProductEANBarcode, "", "")
        End If

        ' Fresh products get the keep-chilled text and all others the keep-frozen text.
        If objProduct.CurrentProductFresh = True Then
            strXML = strXML & CreateDatumXmlString("Text 1", g_strKeepChilledDegText, "", "")
        Else
            strXML = strXML & CreateDatumXmlString("Text 1", g_strKeepFrozenText, "", "")
        End If

        strXML = strXML & CreateDatumXmlString("Text 2", objProduct.CurrentPackage, "", "")

        ' Text 3 repeats the items-per-pack count, and Text 4 repeats the unit price without the
        ' currency parameters.
        strXML = strXML & CreateDatumXmlString("Text 3", CStr(objProduct.CurrentItemPersPack), "", "")
        strXML = strXML & CreateDatumXmlString("Text 4", strUnitPrice, "", "")
        strXML = strXML & CreateDatumXmlString("Text 5", objProduct.ProductCoOLDescription, "", "")

        strXML = strXML & CreateDatumXmlString("Image 1", strCoOLLogoFile, "", "")

        ' Nutrifacts and Ingredients Library 1 carry the same id that GetAddNutrifactXML and
        ' GetAddIngredientXML write as NutrifactID and IngredientID. This is how the PLU record
        ' points at those two records.
        strXML = strXML & CreateDatumXmlString("Nutrifacts", strPLU, "", "")
        strXML = strXML & CreateDatumXmlString("Ingredients Library 1", strPLU, "", "")

        strXML = strXML & CreateDatumXmlString("Box Total", CStr(intBoxTotal), "", "")
        strXML = strXML & CreateDatumXmlString("Pallet Total", CStr(intPalletTotal), "", "")

        ' Labeller slots carry the format ids left after the configuration step, with -1 for a
        ' slot that is switched off.
        strXML = strXML & CreateDatumXmlString("Labeller1", CStr(intLabellerID1), "", "")
        strXML = strXML & CreateDatumXmlString("Labeller2", CStr(intLabellerID2), "", "")
        strXML = strXML & CreateDatumXmlString("Labeller3", CStr(intLabellerID3), "", "")

        Dim aData As String

        aData = ""

        strXML = strXML & aData

        strXML = strXML & "</record>"
        strXML = strXML & "</write>"

        strXML = strXML & "</commands>"

        Return strXML
    End Function


    ''' <summary>
    ''' Builds the ingredient record for a product. Its single datum holds ingredients and allergens
    ''' as one RTF document, keyed by the same CurrentEsperaPID as the PLU record.
    ''' </summary>
    Public Shared Function GetAddIngredientXML(ByVal objProduct As clsProductEntity) As String
        Dim strXML As String
        Dim strRecord As String

        Dim strPLU As String
        Dim strIngredients As String
        Dim strAllergens As String

        strPLU = objProduct.CurrentEsperaPID

        Dim strOn As String
        Dim strOff As String
        ' \b and \b0 are the RTF bold-on and bold-off control words. The spaces keep them from
        ' running into adjacent text.
        strOn = "\b "
        strOff = " \b0"

        strRecord = ""

        ' Appending "" turns a Nothing value into an empty string, so TrimEnd below does not fail
        ' on a missing ingredient or allergen text.
        strIngredients = objProduct.ProductNutrition.Ingredients & ""
        strAllergens = objProduct.ProductNutrition.Allergens & ""

        strIngredients = strIngredients.TrimEnd()
        strAllergens = strAllergens.TrimEnd()

        ' ApplyPEALFormat gets the bold markers for both texts. Only the ingredients also get the
        ' g_dtPEALKeywords table; the allergens get Nothing.
        strIngredients = clsLabels.ApplyPEALFormat(strIngredients, strOn, strOff, g_dtPEALKeywords)
        strAllergens = clsLabels.ApplyPEALFormat(strAllergens, strOn, strOff, Nothing)

        ' \par puts the allergens in a paragraph after the ingredients. The text is then wrapped
        ' in an RTF header with one font and a size of fs16, which is in half-points and so means
        ' 8 point.
        strRecord = strIngredients & "\par" & strAllergens
        strRecord = "{\rtf1\ansi\deff0{\fonttbl{\f0\fnil\fcharset0 Arial Unicode MS;}}{\*\generator Msftedit 5.41.15.1515;}\viewkind4\uc1\pard\lang2057\f0\fs16 " & strRecord & "}"


        strXML = ""
        strXML = strXML & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXML = strXML & "<commands>"

        ' Existing ingredient and ingredientdata rows for the id are deleted before the new record
        ' is written.
        strXML = strXML & "<delete table=""ingredient"" where=""ingredientid = " & strPLU & """ />"
        strXML = strXML & "<delete table=""ingredientdata"" where=""ingredientid = " & strPLU & """ />"

        strXML = strXML & "<write table=""ingredient"">"
        strXML = strXML & "<record>"
        strXML = strXML & "<header>"
        strXML = strXML & "<field name=""IngredientID"">" & strPLU & "</field>"
        strXML = strXML & "<field name=""IngredientName"">" & objProduct.ProductCode & "</field>"
        strXML = strXML & "<field name=""Enabled"">True</field>"
        strXML = strXML & "<field name=""ID_Category"">0</field>"
        strXML = strXML & "<field name=""TemplateID"">7</field>"
        strXML = strXML & "</header>"

        ' CreateDatumXmlString escapes the RTF for XML. Backslashes and braces are not XML special
        ' characters, so the RTF control words arrive unchanged.
        strXML = strXML & CreateDatumXmlString("Ingredients 1", strRecord & "", "", "")

        strXML = strXML & "</record>"
        strXML = strXML & "</write>"

        strXML = strXML & "</commands>"

        Return strXML
    End Function

    ''' <summary>
    ''' Builds the nutrifact record for a product from its nutrition values, keyed by
    ''' CurrentEsperaPID. Each per-serve value is paired with a per-100g value and written as two
    ''' datums.
    ''' </summary>
    Public Shared Function GetAddNutrifactXML(ByVal objProduct As clsProductEntity) As String

        Dim strXML As String

        Dim decServingSize As Decimal
        Dim decServingsPerPackage As Decimal
        Dim decEnergyPerServe As Decimal
        Dim decEnergyPer100g As Decimal
        Dim decProteinPerServe As Decimal
        Dim decProteinPer100g As Decimal
        Dim decSaturatedFatPerServe As Decimal
        Dim decSaturatedFatPer100g As Decimal
        Dim decCholesterolPerServe As Decimal
        Dim decCholesterolPer100g As Decimal
        Dim decPotassiumPerServe As Decimal
        Dim decPotassiumPer100g As Decimal
        Dim decCarbohydratePerServe As Decimal
        Dim decCarbohydratePer100g As Decimal
        Dim decSodiumPerServe As Decimal
        Dim decSodiumPer100g As Decimal

        Dim strServingSize As String
        Dim strServingsPerPackage As String
        Dim strEnergyPerServe As String
        Dim strEnergyPer100g As String
        Dim strProteinPerServe As String
        Dim strProteinPer100g As String
        Dim strSaturatedFatPerServe As String
        Dim strSaturatedFatPer100g As String
        Dim strCholesterolPerServe As String
        Dim strCholesterolPer100g As String
        Dim strPotassiumPerServe As String
        Dim strPotassiumPer100g As String
        Dim strCarbohydratePerServe As String
        Dim strCarbohydratePer100g As String
        Dim strSodiumPerServe As String
        Dim strSodiumPer100g As String

        Dim strPLU As String

        strXML = ""

        strPLU = objProduct.CurrentEsperaPID

        decServingSize = objProduct.ProductNutrition.Size
        decServingsPerPackage = objProduct.ProductNutrition.Serves
        decEnergyPerServe = objProduct.ProductNutrition.Energy

        ' Each per-100g figure comes from clsMethods.CalculateNutritionPerServe, given the
        ' per-serve figure and the serving size. Local names do not match their sources: FatTotal
        ' feeds Total fat, Fat feeds Saturated fat, CarbTotal feeds Carbohydrates and Sugars feeds
        ' Sugars, so follow the datum names further down.
        decEnergyPer100g = clsMethods.CalculateNutritionPerServe(decEnergyPerServe, decServingSize)
        decProteinPerServe = objProduct.ProductNutrition.Protein
        decProteinPer100g = clsMethods.CalculateNutritionPerServe(decProteinPerServe, decServingSize)
        decSaturatedFatPerServe = objProduct.ProductNutrition.FatTotal
        decSaturatedFatPer100g = clsMethods.CalculateNutritionPerServe(decSaturatedFatPerServe, decServingSize)
        decCholesterolPerServe = objProduct.ProductNutrition.Fat
        decCholesterolPer100g = clsMethods.CalculateNutritionPerServe(decCholesterolPerServe, decServingSize)
        decPotassiumPerServe = objProduct.ProductNutrition.CarbTotal
        decPotassiumPer100g = clsMethods.CalculateNutritionPerServe(decPotassiumPerServe, decServingSize)
        decCarbohydratePerServe = objProduct.ProductNutrition.Sugars
        decCarbohydratePer100g = clsMethods.CalculateNutritionPerServe(decCarbohydratePerServe, decServingSize)
        decSodiumPerServe = objProduct.ProductNutrition.Sodium
        decSodiumPer100g = clsMethods.CalculateNutritionPerServe(decSodiumPerServe, decServingSize)

        ' Serving size, servings, energy and sodium are rounded to whole numbers and the rest to
        ' one decimal. For example, energy 1234.6 becomes "1235" and protein 12.345 becomes
        ' "12.3".
        strServingSize = Format(decServingSize, "0")
        strServingsPerPackage = Format(decServingsPerPackage, "0")
        strEnergyPerServe = Format(decEnergyPerServe, "0")
        strEnergyPer100g = Format(decEnergyPer100g, "0")
        strProteinPerServe = Format(decProteinPerServe, "0.0")
        strProteinPer100g = Format(decProteinPer100g, "0.0")
        strSaturatedFatPerServe = Format(decSaturatedFatPerServe, "0.0")
        strSaturatedFatPer100g = Format(decSaturatedFatPer100g, "0.0")
        strCholesterolPerServe = Format(decCholesterolPerServe, "0.0")
        strCholesterolPer100g = Format(decCholesterolPer100g, "0.0")
        strPotassiumPerServe = Format(decPotassiumPerServe, "0.0")
        strPotassiumPer100g = Format(decPotassiumPer100g, "0.0")
        strCarbohydratePerServe = Format(decCarbohydratePerServe, "0.0")
        strCarbohydratePer100g = Format(decCarbohydratePer100g, "0.0")
        strSodiumPerServe = Format(decSodiumPerServe, "0")
        strSodiumPer100g = Format(decSodiumPer100g, "0")

        ' Units are appended unless hidden by the setting, giving for example "12.3g", "1235kJ" or
        ' "450mg". Servings per package never gets a unit.
        If g_blnHideUOMInNutritionPanel = False Then
            strServingSize = strServingSize & "g"
            strEnergyPerServe = strEnergyPerServe & "kJ"
            strEnergyPer100g = strEnergyPer100g & "kJ"
            strProteinPerServe = strProteinPerServe & "g"
            strProteinPer100g = strProteinPer100g & "g"
            strSaturatedFatPerServe = strSaturatedFatPerServe & "g"
            strSaturatedFatPer100g = strSaturatedFatPer100g & "g"
            strCholesterolPerServe = strCholesterolPerServe & "g"
            strCholesterolPer100g = strCholesterolPer100g & "g"
            strPotassiumPerServe = strPotassiumPerServe & "g"
            strPotassiumPer100g = strPotassiumPer100g & "g"
            strCarbohydratePerServe = strCarbohydratePerServe & "g"
            strCarbohydratePer100g = strCarbohydratePer100g & "g"
            strSodiumPerServe = strSodiumPerServe & "mg"
            strSodiumPer100g = strSodiumPer100g & "mg"
        End If

        strXML = strXML & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXML = strXML & "<commands>"

        ' Existing nutrifact and nutrifactdata rows for the id are deleted before the new record
        ' is written.
        strXML = strXML & "<delete table=""nutrifact"" where=""nutrifactid = " & strPLU & """ />"
        strXML = strXML & "<delete table=""nutrifactdata"" where=""nutrifactid = " & strPLU & """ />"

        strXML = strXML & "<write table=""nutrifact"">"
        strXML = strXML & "<record>"
        strXML = strXML & "<header>"
        strXML = strXML & "<field name=""NutrifactID"">" & strPLU & "</field>"
        strXML = strXML & "<field name=""NutrifactName"">" & objProduct.ProductCode & "</field>"
        strXML = strXML & "<field name=""Enabled"">True</field>"
        strXML = strXML & "<field name=""ID_Category"">0</field>"

        strXML = strXML & "<field name=""TemplateID"">8</field>"
        strXML = strXML & "</header>"

        ' The datum order and names here follow the nutrition panel fields: serving figures first,
        ' then each nutrient's per-serve and per-100g pair.
        strXML = strXML & CreateDatumXmlString("Serving size", strServingSize, "", "")
        strXML = strXML & CreateDatumXmlString("Servings per package", strServingsPerPackage, "", "")

        strXML = strXML & CreateDatumXmlString("Energy per serve", strEnergyPerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Energy per 100g", strEnergyPer100g, "", "")

        strXML = strXML & CreateDatumXmlString("Protein per serve", strProteinPerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Protein per 100g", strProteinPer100g, "", "")

        strXML = strXML & CreateDatumXmlString("Total fat per serve", strSaturatedFatPerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Total fat per 100g", strSaturatedFatPer100g, "", "")

        strXML = strXML & CreateDatumXmlString("Saturated fat per serve", strCholesterolPerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Saturated fat per 100g", strCholesterolPer100g, "", "")

        strXML = strXML & CreateDatumXmlString("Carbohydrates per serve", strPotassiumPerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Carbohydrates per 100g", strPotassiumPer100g, "", "")

        strXML = strXML & CreateDatumXmlString("Sugars per serve", strCarbohydratePerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Sugars per 100g", strCarbohydratePer100g, "", "")

        strXML = strXML & CreateDatumXmlString("Sodium per serve", strSodiumPerServe, "", "")
        strXML = strXML & CreateDatumXmlString("Sodium per 100g", strSodiumPer100g, "", "")

        strXML = strXML & "</record>"
        strXML = strXML & "</write>"

        strXML = strXML & "</commands>"

        Return strXML
    End Function

    ''' <summary>
    ''' Unlike the other builders there is no &lt;commands&gt; root, so selectcustomer is the
    ''' document element. The customer number is inserted verbatim.
    ''' </summary>
    Public Shared Function GetSelectCustomerXML(ByVal strCustomerNumber As String) As String
        Dim strXML As String

        strXML = ""
        strXML = strXML & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXML = strXML & "<selectcustomer>" & strCustomerNumber & "</selectcustomer>"

        Return strXML
    End Function

    ''' <summary>
    ''' Uses the same rule as GetPLUResponseStatus: only an error attribute on the reply's root
    ''' element is read.
    ''' </summary>
    Public Shared Function GetCustomerResponseStatus(ByVal strXML As String) As String
        Dim strStatus As String

        strStatus = "OK"

        Dim objXmlDoc As New System.Xml.XmlDocument
        Try
            objXmlDoc.LoadXml(strXML)
            ' Same rule as the PLU status: no error attribute yields "OK"; empty input or
            ' unparsable XML yield the parse error message.
            Dim objErrorNode As System.Xml.XmlNode = objXmlDoc.DocumentElement.SelectSingleNode("./@error")
            If objErrorNode IsNot Nothing Then
                strStatus = objErrorNode.Value
            End If
        Catch ex As Exception
            strStatus = ex.Message
        End Try

        Return strStatus
    End Function


    ''' <summary>
    ''' Starting writes an optional speed and then a run state for all conveyors. For example, speed
    ''' 400 gives &lt;speed conveyor="all"&gt;400 &lt;/speed&gt;&lt;state
    ''' conveyor="all"&gt;run&lt;/state&gt;. A speed of -1, the default, leaves out the speed
    ''' element. Stopping ignores intSpeed and sends only the stop state.
    ''' </summary>
    Public Shared Function GetStartStopInfeedXML(blnStartInfeed As Boolean, Optional intSpeed As Integer = -1) As String

        Dim strXML As String

        strXML = ""
        strXML = strXML & "<?xml version=""1.0"" encoding=""utf-8""?>"
        strXML = strXML & "<commands>"


        strXML = strXML & "<conveyorcontrol>"

        ' <commands><conveyorcontrol><speed conveyor="all">400</speed><state conveyor="all">run</state></conveyorcontrol></commands>


        If blnStartInfeed = True Then
            If intSpeed <> -1 Then
                strXML = strXML & "<speed conveyor=""all"">" & intSpeed.ToString & " </speed>"
            End If
            strXML = strXML & "<state conveyor=""all"">run</state>"
        Else
            strXML = strXML & "<state conveyor=""all"">stop</state>"
        End If


        strXML = strXML & "</conveyorcontrol>"

        strXML = strXML & "</commands>"


        Return strXML
    End Function
End Class
