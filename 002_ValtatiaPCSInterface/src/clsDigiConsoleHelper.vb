' Builds XML request strings for a weighing and labelling console, reads the status attribute from
' its replies, and fills template files with product data that it sends through a clsTCPClient.
' Each Download routine loads a template from the relative Templates folder, sets attributes on
' the ROW element under DATAPACKET/ROWDATA with clsXML.SetInnerTextSingleNode, and sends the
' finished document's OuterXml. Most of the packets share the product's CurrentEsperaPID as their
' record number, and the product packet points at the barcode, ingredient and nutrition records by
' that value. DownloadBarcodeToDigiConsole writes ProductGTIN (and can rewrite ProductCustCode) on
' the product object, and DownloadProductToDigiConsole reads ProductGTIN's length, so the product
' packet depends on whether the barcode routine ran first. The three status parsers return "Error"
' instead of throwing.
Imports System.Xml

Public Class clsDigiConsoleHelper

    ''' <summary>
    ''' Builds a Request for a whole dataset; the name is placed inside the attribute quotes as is,
    ''' so it must already be valid attribute text with no quote or ampersand.
    ''' </summary>
    Public Shared Function GetDatasetXML(ByVal strDatasetName As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<Request set=""" & strDatasetName & """/>"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Builds a RequestOne for a single record: the dataset name and key both go unescaped into
    ''' attributes, e.g. ("Plu", "42") gives set="Plu" key="42".
    ''' </summary>
    Public Shared Function GetDatasetXML(ByVal strDatasetName As String, ByVal strKey As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<RequestOne set=""" & strDatasetName & """ key=""" & strKey & """/>"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Reads a template file and returns its markup as a string; a relative path resolves against
    ''' the process's current directory, and a missing or malformed file throws to the caller
    ''' because nothing here catches it. Callers parse the string again with LoadXml, so each call
    ''' yields a fresh document.
    ''' </summary>
    Public Shared Function GetXMLCreateCommand(ByVal strTemplateXmlFilePath As String) As String
        Dim xmlTemplate As XmlDocument = New XmlDocument()
        xmlTemplate.Load(strTemplateXmlFilePath)
        Return xmlTemplate.InnerXml
    End Function

    ''' <summary>
    ''' Builds a SelectPlu request with the number placed verbatim in the number attribute.
    ''' </summary>
    Public Shared Function GetSelectPLUXML(ByVal strPLUNumber As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<SelectPlu number=""" & strPLUNumber & """ />"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Returns the root element's status attribute, e.g. a reply whose root has status="0" gives
    ''' "0". Malformed XML makes LoadXml throw, and a root without status makes SelectSingleNode
    ''' return Nothing so .Value throws; the empty Catch swallows both, leaving the initial "Error".
    ''' </summary>
    Public Shared Function GetPLUResponseStatus(ByVal strXML As String) As String
        Dim strReturnValue As String = "Error"
        Dim xmlInputDoc As XmlDocument = New XmlDocument
        Try
            xmlInputDoc.LoadXml(strXML)
            strReturnValue = xmlInputDoc.DocumentElement.SelectSingleNode("./@status").Value
        Catch ex As Exception

        End Try
        Return strReturnValue
    End Function

    ''' <summary>
    ''' Builds a NewPlu write packet inline: the metadata declares PLUnumber as a four-byte integer
    ''' field and ROWDATA holds one ROW carrying only that number. The space after the ROW tag is
    ''' whitespace inside ROWDATA, not part of the row.
    ''' </summary>
    Public Shared Function GetAddPLUXML1(ByVal strPLUNumber As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<Write set=""NewPlu"">"
        strReturnXML &= "<DATAPACKET Version=""2.0"">"
        strReturnXML &= "<METADATA>"
        strReturnXML &= "<FIELDS>"
        strReturnXML &= "<FIELD attrname=""PLUnumber"" fieldtype=""i4"" />"
        strReturnXML &= "</FIELDS>"
        strReturnXML &= "</METADATA>"
        strReturnXML &= "<ROWDATA>"
        strReturnXML &= "<ROW PLUnumber=""" & strPLUNumber & """ /> "
        strReturnXML &= "</ROWDATA>"
        strReturnXML &= "</DATAPACKET>"
        strReturnXML &= "</Write>"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Template-based version of the NewPlu packet: only the PLUnumber attribute of the template's
    ''' row is replaced, so every other attribute keeps the value stored in
    ''' Templates\NewPlu_Write.xml.
    ''' </summary>
    Public Shared Function GetAddPLUXML(ByVal strPLUNumber As String) As String
        Dim xmlTemplate As XmlDocument = New XmlDocument
        xmlTemplate.Load("Templates\NewPlu_Write.xml")
        clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@PLUnumber", strPLUNumber)
        Return xmlTemplate.InnerXml
    End Function

    ''' <summary>
    ''' Sends one NewPlu record describing the product. The label format, chilled or frozen text,
    ''' description lines, price, tare, use-by offset and weight limits come from the product and
    ''' from globals, and links to barcode, ingredient and nutrition records all use
    ''' CurrentEsperaPID.
    ''' </summary>
    Public Shared Sub DownloadProductToDigiConsole(ByVal tcTCPClient As clsTCPClient, ByVal objProduct As clsProductEntity)
        ' The description is split into rows no longer than g_intLabelItemDescMaxLineLength; the
        ' Commodityname1 to 3 fields below read indexes 0 to 2, so the result must have at least
        ' three entries, and ConvertNullToEmptyString turns any that are Nothing into empty text.
        Dim arrDescs() As String = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)

        Dim strLabelFormatIDToUse As String = ""
        'CheckWeight_Type = 0: Byweigth checking
        'Bycountmodeflag = 0 (Yamato 'Byweigth checking' programing mode)
        'CheckWeight_Type = 1: By count
        'Bycountmodeflag = 1'The Yamato "By count" programming mode.
        Dim strCheckWeight_Type As String = "0"
        ' Both branches below set the check-weight type to "0"; only the label format ID differs
        ' between weight-based and fixed-weight products.
        Dim strBycountmodeflag As String = ""
        If objProduct.ProductWeightBased Then
            strCheckWeight_Type = "0"
            strLabelFormatIDToUse = g_strLabelFormatWeightBaseID
        Else
            strCheckWeight_Type = "0"
            strLabelFormatIDToUse = g_strLabelFormatFixedWeightID
        End If

        ' Despite its name, strBycountmodeflag carries the storage text (chilled or frozen) and is
        ' written to Commodityname5, while the Bycountmodeflag attribute itself receives
        ' strCheckWeight_Type.
        If objProduct.CurrentProductFresh Then
            strBycountmodeflag = g_strKeepChilledDegText
        Else
            strBycountmodeflag = g_strKeepFrozenText
        End If


        Dim xmlTemplate As XmlDocument = New XmlDocument
        ' The template text is read from disk and parsed again, so edits here never touch the
        ' template file.
        xmlTemplate.LoadXml(GetXMLCreateCommand("Templates\NewPlu_Write.xml"))
        Dim blnReturnValue As Boolean

        ' Each call's result overwrites blnReturnValue and none is tested, so the packet is sent
        ' whatever these calls return.
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@PLUnumber", objProduct.CurrentEsperaPID)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Commodityname1", mdlGeneralRoutines.ConvertNullToEmptyString(arrDescs(0)))
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Commodityname2", mdlGeneralRoutines.ConvertNullToEmptyString(arrDescs(1)))
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Commodityname3", mdlGeneralRoutines.ConvertNullToEmptyString(arrDescs(2)))
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Commodityname4", objProduct.ProductCode)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Commodityname5", strBycountmodeflag)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Labelformatname", strLabelFormatIDToUse)
        ' Either way the barcode record number is CurrentEsperaPID, the same record number
        ' DownloadBarcodeToDigiConsole writes into BarcodeRecordNumber.
        If objProduct.ProductWeightBased Then
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Barcode1recordnumber", objProduct.CurrentEsperaPID)
        Else
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Barcode1recordnumber", objProduct.CurrentEsperaPID)
        End If
        ' ProductGTIN is whatever DownloadBarcodeToDigiConsole last stored: with a pipe-style
        ' barcode setting it is the weight flag plus the EAN, e.g. "9" plus a 12-character EAN
        ' gives 13 characters and turns both flags on; without that prefix a 12-character EAN
        ' leaves the template values in place.
        If objProduct.ProductGTIN.Length >= 13 Then
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ShowAIsInBarcode1", "TRUE")
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@UseRunningForSerial", "TRUE")
        End If
        ' Fixed weight is shown with three decimals using the current culture, e.g. 0.5 becomes
        ' "0.500".
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Articletext", objProduct.ProductFixedWeight.ToString("N3"))
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Ingredientnumber1", objProduct.CurrentEsperaPID)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Nutrifactscenarionumber", objProduct.CurrentEsperaPID)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Unitprice", objProduct.CurrentPrice)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Bycountmodeflag", strCheckWeight_Type)
        ' Tare is scaled by 1000 and written as a whole number, e.g. 0.012 becomes "12".
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Tare", (objProduct.CurrentTareWeight * 1000).ToString("F0"))
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Usebydate", objProduct.CurrentOffset)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@GTIN", objProduct.ProductGTIN)
        ' Weight limits are written only when rejection is enabled; otherwise the template's own
        ' limit attributes stay unchanged. Both use the same scale-by-1000 rule as tare.
        If g_blnEnableMinMaxRejection Then
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Minweightlimit", (objProduct.ProductMinWeight * 1000).ToString("F0"))
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Maxweightlimit", (objProduct.ProductMaxWeight * 1000).ToString("F0"))
        End If
        ' The record is sent without reading a reply here; callers that need the outcome must read
        ' it from the client themselves.
        tcTCPClient.SendData(xmlTemplate.OuterXml)
    End Sub

    ''' <summary>
    ''' Sends a barcode record for the product unless a weight-based product with code 9004.11 has
    ''' no customer code. Defaults are weight flag "9", bar type "6" and application identifiers
    ''' "-1"; the chosen bar type and split codes go into the Barcode_Write template.
    ''' </summary>
    Public Shared Sub DownloadBarcodeToDigiConsole(ByVal tcTCPClient As clsTCPClient, ByVal objProduct As clsProductEntity)
        Dim strCountryCode As String = ""
        Dim strArticleCode As String = ""

        Dim strWeightFlag As String = "9"
        Dim strBarcodeNo As String = "6"
        Dim blnSendBarcode As Boolean = True
        Dim strApplicationIdentifiers As String = "-1"
        Dim strFixedData As String = ""

        ' Weight-based products with any other code leave country and article codes empty and
        ' still send a barcode record.
        If objProduct.ProductWeightBased Then
            strBarcodeNo = g_strLabelFormatWeightBaseBarcodeNo
            If objProduct.ProductCode = "9004.11" Then
                If objProduct.ProductCustCode.Length > 0 Then
                    ' A customer code of five or more non-blank characters is rebuilt as "20" plus
                    ' its first five characters, e.g. "12345678" becomes "2012345", giving country
                    ' "20" and article "12345". Shorter codes are split as they are. The rewritten
                    ' code stays on the product object, so a second call with the same object
                    ' prefixes the already rewritten value: "2012345" becomes "2020123".
                    If objProduct.ProductCustCode.Trim.Length >= 5 Then
                        objProduct.ProductCustCode = "20" & objProduct.ProductCustCode.Substring(0, 5)
                    End If
                    strCountryCode = objProduct.ProductCustCode.Substring(0, 2)
                    strArticleCode = objProduct.ProductCustCode.Substring(2)
                Else
                    ' An empty customer code means no barcode packet is sent, but ProductGTIN is
                    ' also left untouched, so the product download sees its earlier value.
                    blnSendBarcode = False
                End If
            End If
        Else
            ' Fixed-weight products take their codes from the EAN: the first two characters are
            ' the country code and the rest the article code, e.g. "9312345678901" gives "93" and
            ' "12345678901".
            strWeightFlag = "1"
            strBarcodeNo = g_strLabelFormatFixedWeightBarcodeNo
            strCountryCode = objProduct.ProductEANBarcode.Substring(0, 2)
            strArticleCode = objProduct.ProductEANBarcode.Substring(2)
        End If

        If blnSendBarcode Then
            ' A bar type setting containing a pipe is read as application identifiers, then fixed
            ' data, e.g. "x | y" gives "x" and "y", with any further pipe-separated parts ignored.
            ' The bar type then becomes "24", and ProductGTIN gets the weight flag in front of the
            ' EAN.
            If strBarcodeNo.Contains("|") Then
                Dim arrBarcode() As String = strBarcodeNo.Split("|"c)
                strApplicationIdentifiers = arrBarcode(0).Trim
                strFixedData = arrBarcode(1).Trim
                strBarcodeNo = "24" 'indicate normal barcode
                objProduct.ProductGTIN = strWeightFlag & objProduct.ProductEANBarcode
            Else
                'this variable is used as the barcode data for smart barcode
                objProduct.ProductGTIN = objProduct.ProductEANBarcode
            End If

            ' Only the six attributes set below change; the rest of the barcode row comes from
            ' Templates\Barcode_Write.xml.
            Dim xmlTemplate As XmlDocument = New XmlDocument
            xmlTemplate.LoadXml(GetXMLCreateCommand("Templates\Barcode_Write.xml"))
            Dim blnReturnValue As Boolean

            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@BarcodeRecordNumber", objProduct.CurrentEsperaPID)
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@BarType", strBarcodeNo)
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ArticleCode", strArticleCode)
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@CountryCode", strCountryCode)
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ApplicationIdentifiers", strApplicationIdentifiers)
            blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@FixedData", strFixedData)
            tcTCPClient.SendData(xmlTemplate.OuterXml)
        End If

    End Sub

    ''' <summary>
    ''' Sends one ingredients record whose Number is CurrentEsperaPID, the value the product record
    ''' stores in Ingredientnumber1. Name1 holds both texts separated by two CRLF pairs, e.g.
    ''' "INGREDIENTS: flour" then a blank line, then "ALLERGENS: wheat".
    ''' </summary>
    Public Shared Sub DownloadIngredientsToDigiConsole(ByVal tcTCPClient As clsTCPClient, ByVal objProduct As clsProductEntity)
        Dim strIngredientsDetails As String = "INGREDIENTS: " & objProduct.ProductNutrition.Ingredients.Trim & vbCrLf & vbCrLf & "ALLERGENS: " & objProduct.ProductNutrition.Allergens.Trim
        Dim xmlTemplate As XmlDocument = New XmlDocument
        xmlTemplate.LoadXml(GetXMLCreateCommand("Templates\Ingredients_Write.xml"))
        Dim blnReturnValue As Boolean

        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Number", objProduct.CurrentEsperaPID)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@Name1", strIngredientsDetails)
        tcTCPClient.SendData(xmlTemplate.OuterXml)
    End Sub

    ''' <summary>
    ''' Builds a fixed Nutrifact write packet: the metadata declares PLUnumber and Com as integer
    ''' fields, and the single row always carries Number="1".
    ''' </summary>
    Public Shared Function GetAddNutrifactXML(ByVal strPLUNumber As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<Write set=""Nutrifact"">"
        strReturnXML &= "<DATAPACKET Version=""2.0"">"
        strReturnXML &= "<METADATA>"
        strReturnXML &= "<FIELDS>"
        strReturnXML &= "<FIELD attrname=""PLUnumber"" fieldtype=""i4"" />"
        strReturnXML &= "<FIELD attrname=""Com"" fieldtype=""i4"" />"
        strReturnXML &= "</FIELDS>"
        strReturnXML &= "</METADATA>"
        strReturnXML &= "<ROWDATA>"
        strReturnXML &= "<ROW Number=""1"" /> "
        strReturnXML &= "</ROWDATA>"
        strReturnXML &= "</DATAPACKET>"
        strReturnXML &= "</Write>"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Sends one nutrition scenario numbered by CurrentEsperaPID, the same number the product
    ''' record stores in Nutrifactscenarionumber. Each nutrient gets a per-serve value from
    ''' clsMethods.CalculateNutritionPerServe and a per-100g value taken as stored, each followed by
    ''' its unit text.
    ''' </summary>
    Public Shared Sub DownloadNutrifactToDigiConsole(ByVal tcTCPClient As clsTCPClient, ByVal objProduct As clsProductEntity)
        Dim strWeightUnit As String = "g"
        Dim strEnergyUnit As String = "kJ"
        Dim strProteinUnit As String = "g"
        Dim strFatTotalUnit As String = "g"
        Dim strSatFatUnit As String = "g"
        Dim strCarbUnit As String = "g"
        Dim strSugarsUnit As String = "g"
        Dim strSodiumUnit As String = "mg"
        Dim strServingSizeValue As String = objProduct.CurrentEsperaPID

        ' When units are hidden, every nutrient unit is cleared but the weight unit stays "g", so
        ' the serving size still shows grams, e.g. "150g".
        If g_blnHideUOMInNutritionPanel Then
            strWeightUnit = "g"
            strEnergyUnit = ""
            strProteinUnit = ""
            strFatTotalUnit = ""
            strSatFatUnit = ""
            strCarbUnit = ""
            strSugarsUnit = ""
            strSodiumUnit = ""
        End If

        ' The names are crossed: sngServes holds the nutrition Size and sngServeSize holds Serves.
        ' The output pairs them correctly, with Size going to ServingSize (with the weight unit)
        ' and Serves going to ServingsPerContainer.
        Dim sngServes As Decimal = objProduct.ProductNutrition.Size
        Dim sngServeSize As Decimal = objProduct.ProductNutrition.Serves
        Dim dblEnergy As Decimal = objProduct.ProductNutrition.Energy
        Dim dblEnergyPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblEnergy, sngServes)
        Dim dblProtein As Decimal = objProduct.ProductNutrition.Protein
        Dim dblProteinPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblProtein, sngServes)
        Dim dblTotalFat As Decimal = objProduct.ProductNutrition.FatTotal
        Dim dblTotalFatPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblTotalFat, sngServes)
        Dim dblSatFat As Decimal = objProduct.ProductNutrition.Fat
        Dim dblSatFatPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblSatFat, sngServes)
        Dim dblCarb As Decimal = objProduct.ProductNutrition.CarbTotal
        Dim dblCarbPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblCarb, sngServes)
        Dim dblSugars As Decimal = objProduct.ProductNutrition.Sugars
        Dim dblSugarsPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblSugars, sngServes)
        Dim dblSodium As Decimal = objProduct.ProductNutrition.Sodium
        Dim dblSodiumPerServe As Decimal = clsMethods.CalculateNutritionPerServe(dblSodium, sngServes)

        ' Format "0" rounds to a whole number and "0.0" to one decimal, e.g. 4.26 gives "4.3".
        ' Sugars per 100g is the only nutrient that uses "0" for per-100g while using "0.0" for
        ' per serve.
        Dim strServes As String = Format(sngServes, "0")
        Dim strServeSize As String = Format(sngServeSize, "0")
        Dim strEnergyPerServe As String = Format(dblEnergyPerServe, "0")
        Dim strEnergyPer100g As String = Format(dblEnergy, "0")
        Dim strProteinPerServe As String = Format(dblProteinPerServe, "0.0")
        Dim strProteinPer100g As String = Format(dblProtein, "0.0")
        Dim strFatTotalPerServe As String = Format(dblTotalFatPerServe, "0.0")
        Dim strFatTotalPer100g As String = Format(dblTotalFat, "0.0")
        Dim strSatFatPerServe As String = Format(dblSatFatPerServe, "0.0")
        Dim strSatFatPer100g As String = Format(dblSatFat, "0.0")
        Dim strCarbPerServe As String = Format(dblCarbPerServe, "0.0")
        Dim strCarbPer100g As String = Format(dblCarb, "0.0")
        Dim strSugarsPerServe As String = Format(dblSugarsPerServe, "0.0")
        Dim strSugarsPer100g As String = Format(dblSugars, "0")
        Dim strSodiumPerServe As String = Format(dblSodiumPerServe, "0")
        Dim strSodiumPer100g As String = Format(dblSodium, "0")

        Dim xmlTemplate As XmlDocument = New XmlDocument
        xmlTemplate.LoadXml(GetXMLCreateCommand("Templates\Nutrifact_Write.xml"))
        Dim blnReturnValue As Boolean


        ' The scenario name is the PID followed by " nutrifact scenario", e.g. "1234 nutrifact
        ' scenario".
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ScenarioNumber", objProduct.CurrentEsperaPID)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ScenarioName", objProduct.CurrentEsperaPID & " nutrifact scenario")

        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ServingSize", strServes & strWeightUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ServingsPerContainer", strServeSize)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@EnergyPerServe", strEnergyPerServe & strEnergyUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ProteinPerServe", strProteinPerServe & strProteinUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@FatTotalPerServe", strFatTotalPerServe & strFatTotalUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@SatFatPerServe", strSatFatPerServe & strSatFatUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@CarbPerServe", strCarbPerServe & strCarbUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@SugarsPerServe", strSugarsPerServe & strSugarsUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@SodiumPerServe", strSodiumPerServe & strSodiumUnit)

        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@EnergyPer100g", strEnergyPer100g & strEnergyUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@ProteinPer100g", strProteinPer100g & strProteinUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@FatTotalPer100g", strFatTotalPer100g & strFatTotalUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@SatFatPer100g", strSatFatPer100g & strSatFatUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@CarbPer100g", strCarbPer100g & strCarbUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@SugarsPer100g", strSugarsPer100g & strSugarsUnit)
        blnReturnValue = clsXML.SetInnerTextSingleNode(xmlTemplate.DocumentElement, "./DATAPACKET/ROWDATA/ROW/@SodiumPer100g", strSodiumPer100g & strSodiumUnit)

        tcTCPClient.SendData(xmlTemplate.OuterXml)
    End Sub

    ''' <summary>
    ''' Builds a SelectCustomer request with the number placed verbatim in the number attribute.
    ''' </summary>
    Public Shared Function GetSelectCustomerXML(ByVal strCustomerNumber As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<SelectCustomer number=""" & strCustomerNumber & """ />"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Same status parsing as GetPLUResponseStatus: any parse failure or missing status attribute
    ''' yields "Error".
    ''' </summary>
    Public Shared Function GetCustomerResponseStatus(ByVal strXML As String) As String
        Dim strReturnValue As String = "Error"
        Dim xmlInputDoc As XmlDocument = New XmlDocument
        Try
            xmlInputDoc.LoadXml(strXML)
            strReturnValue = xmlInputDoc.DocumentElement.SelectSingleNode("./@status").Value
        Catch ex As Exception

        End Try
        Return strReturnValue
    End Function

    ''' <summary>
    ''' The field name becomes the attribute name itself, e.g. ("Lot", "A1") gives
    ''' &lt;SetDynamicField Lot="A1" /&gt;, so it must be a valid XML name and the value must need
    ''' no escaping.
    ''' </summary>
    Public Shared Function SetDynamicFieldXML(ByVal strFieldName As String, ByVal strValue As String) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        strReturnXML &= "<SetDynamicField " & strFieldName & "=""" & strValue & """ />"
        Return strReturnXML
    End Function

    ''' <summary>
    ''' True builds StartInfeed and False builds StopInfeed; neither element carries attributes.
    ''' </summary>
    Public Shared Function GetStartStopInfeedXML(ByVal blnStartInfeed As Boolean) As String
        Dim strReturnXML As String = ""
        strReturnXML &= "<?xml version=""1.0"" standalone=""yes""?>"
        If blnStartInfeed Then
            strReturnXML &= "<StartInfeed/>"
        Else
            strReturnXML &= "<StopInfeed/>"
        End If
        Return strReturnXML
    End Function

    ''' <summary>
    ''' Same status parsing as the other reply readers, returning "Error" when the reply cannot be
    ''' parsed or has no status attribute.
    ''' </summary>
    Public Shared Function GetInfeedResponseStatus(ByVal strXML As String) As String
        Dim strReturnValue As String = "Error"
        Dim xmlInputDoc As XmlDocument = New XmlDocument
        Try
            xmlInputDoc.LoadXml(strXML)
            strReturnValue = xmlInputDoc.DocumentElement.SelectSingleNode("./@status").Value
        Catch ex As Exception

        End Try
        Return strReturnValue
    End Function


End Class
