' Builds the full set of fixed-width text registers for one product and its current customer, as a
' list of clsDibalClient.DibalRegister objects. GetImportProductToDibalRegister reads the product
' entity and several global label settings, then appends registers in a fixed order. That order
' runs from description and price, through nutrition, ingredients and barcodes, to customer data
' and blank LV records, and ends with the 4A00 string from GetCallPLURegister. It also writes
' ProductGTIN back onto the product object it is given. Most registers are assembled by padding
' each field to a set width.
Imports System.Text

Public Class clsDibalHelper

    ''' <summary>
    ''' Returns the registers in the order they are added, so the position of each Add call below
    ''' decides where its register sits in the list. intCodeConfig only affects the position field
    ''' of the MG00 register. objProduct is changed in place, because ProductGTIN is overwritten.
    ''' Every register is created with 0 as its second constructor argument. PadLeft and PadRight
    ''' only lengthen strings and never cut them, so a product code, name or description longer than
    ''' its field makes that register longer than the layout expects.
    ''' </summary>
    Public Shared Function GetImportProductToDibalRegister(intCodeConfig As Integer, objProduct As clsProductEntity) As List(Of clsDibalClient.DibalRegister)
        ' The ESC character ends the variable-length text in the X400 and TG registers. It is
        ' appended before those registers are padded with spaces.
        Dim FIELD_BREAK As String = Chr(&H1B) '<ESC>
        Dim LINE_BREAK As String = vbCrLf
        Dim ProductDescriptionArray As String()
        Dim strPrice As String = ""
        Dim strMinWeight As String = "0"
        Dim strMaxWeight As String = "0"
        Dim strFixedWeight As String = "0"
        Dim strTareWeight As String = "0"
        Dim strLabelFreigtType As String = "0"
        ' These defaults are overwritten in both weight branches below, so the values actually
        ' used always come from the global label-format settings.
        Dim intWeightBaseAutoID As Integer = 56
        Dim intSubWeightBaseAutoID As Integer = 21
        Dim FixedItemNumber As String = "0"


        Dim colRegistersGroup As New List(Of clsDibalClient.DibalRegister)
        Dim objDibalRegister As clsDibalClient.DibalRegister

        ' In retail-ready mode the retail-ready description is used only when it has text after
        ' trimming. Otherwise the plain description is used. The chosen text is split into rows of
        ' at most g_intLabelItemDescMaxLineLength characters, and L200 reads rows 0 to 2.
        If g_blnRetailReadyMode = True Then
            If objProduct.ProductDescriptionRetailReady.Trim.Length > 0 Then
                ProductDescriptionArray = SplitStringToRowsArray(objProduct.ProductDescriptionRetailReady, g_intLabelItemDescMaxLineLength)
            Else
                ProductDescriptionArray = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
            End If
        Else
            ProductDescriptionArray = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
        End If

        ' Weight-based and fixed-weight products differ in freight type (0 or 1), sub-format ID
        ' and GTIN prefix. For example, EAN "12345" becomes "000000012345", so the GTIN is
        ' "9000000012345" when weight-based and "1000000012345" otherwise. That is 13 characters,
        ' which the TG0002 register later takes with Substring(0, 13).
        If objProduct.ProductWeightBased = True Then
            strLabelFreigtType = 0
            intWeightBaseAutoID = CInt(g_strLabelFormatWeightBaseID)
            intSubWeightBaseAutoID = CInt(g_strLabelFormatSubWeightBaseID)
            ' FixedItemNumber stays "0" unless the matching barcode setting is non-empty.
            objProduct.ProductGTIN = "9" & objProduct.ProductEANBarcode.PadLeft(12, "0")
            If g_strLabelFormatWeightBaseBarcodeNo2.Length > 0 Then FixedItemNumber = g_strLabelFormatWeightBaseBarcodeNo2
        Else
            strLabelFreigtType = 1
            intWeightBaseAutoID = CInt(g_strLabelFormatWeightBaseID)
            intSubWeightBaseAutoID = CInt(g_strLabelFormatSubFixedWeightID)
            objProduct.ProductGTIN = "1" & objProduct.ProductEANBarcode.PadLeft(12, "0")
            If g_strLabelFormatFixedWeightBarcodeNo2.Length > 0 Then FixedItemNumber = g_strLabelFormatFixedWeightBarcodeNo2
        End If
        ' Amounts become implied-decimal digit strings. A price of 12.5 formats as "12.50" and
        ' becomes "1250", later padded to "00001250". A weight of 1.25 formats as "1.250" and
        ' becomes "1250", later padded to "001250" in six-digit fields or "01250" for the
        ' five-digit tare.
        strPrice = Format(objProduct.CurrentPrice, "0.00").Replace(".", "")
        strMinWeight = Format(objProduct.ProductMinWeight, "0.000").Replace(".", "")
        strMaxWeight = Format(objProduct.ProductMaxWeight, "0.000").Replace(".", "")
        strFixedWeight = Format(objProduct.ProductFixedWeight, "0.000").Replace(".", "")
        strTareWeight = Format(objProduct.CurrentTareWeight, "0.000").Replace(".", "")

        '================= L200 register ==============================
        Dim strField03 As String = "   " 'Sel, Fixed = 3 spaces for select all fields
        ' Each of the three description rows occupies exactly 24 characters when it is no longer
        ' than that. The code reads indexes 0 to 2, so it relies on the split returning at least
        ' three rows.
        Dim strField04 As String = ProductDescriptionArray(0).PadRight(24)
        Dim strField05 As String = ProductDescriptionArray(1).PadRight(24)
        Dim strField06 As String = ProductDescriptionArray(2).PadRight(24)
        ' The L200 layout is "L200M" (5), code (6), selector (3), three description rows (72),
        ' price (8) and a 34-character filler. That adds up to 128 characters.
        Dim L200_Register As String = "L200M"
        L200_Register &= objProduct.ProductCode.PadLeft(6, "0")
        L200_Register &= strField03
        L200_Register &= strField04
        L200_Register &= strField05
        L200_Register &= strField06
        L200_Register &= strPrice.PadLeft(8, "0")
        L200_Register &= "000000000000000000                "
        objDibalRegister = New clsDibalClient.DibalRegister(L200_Register, 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= L300 register ==============================
        Dim strField12 As String = "31"
        Dim strField14 As String = "1"
        Dim strField26 As String = FixedItemNumber
        Dim strField19 As String = "1"
        Dim strField20 As String = "45"
        ' The L300 fields in order are: code, freight type, offset (6), two zeroed dates, tare
        ' (5), format ID (2), field 12 (2), field 14 (4), fixed weight (6), field 19, field 20
        ' (3), min and max weight (6 each), and item number (2). Constants fill the gaps between
        ' them. With one-character freight type the total is 128 characters.
        Dim L300_Register As String = "L300"
        L300_Register &= objProduct.ProductCode.PadLeft(6, "0")
        ' The value is "0" for weight-based and "1" for fixed-weight products, and it is set in
        ' the branch above.
        L300_Register &= strLabelFreigtType
        L300_Register &= objProduct.CurrentOffset.ToString().PadLeft(6, "0")
        L300_Register &= "000000"                   'Sell by date
        L300_Register &= "000000"                   'Use by date
        L300_Register &= strTareWeight.PadLeft(5, "0")
        L300_Register &= "00"
        ' The label format ID comes from the global setting and is padded to two digits, so "5" is
        ' written as "05".
        L300_Register &= intWeightBaseAutoID.ToString.PadLeft(2, "0")
        L300_Register &= strField12.PadLeft(2, "0")
        L300_Register &= "00"
        L300_Register &= strField14.PadLeft(4, "0")
        L300_Register &= "0000000000000000000000"
        L300_Register &= strFixedWeight.PadLeft(6, "0")
        L300_Register &= "3"
        L300_Register &= "00000000000000000000"
        L300_Register &= strField19
        L300_Register &= strField20.PadLeft(3, "0")
        L300_Register &= "0000"
        L300_Register &= strMinWeight.PadLeft(6, "0")
        L300_Register &= strMaxWeight.PadLeft(6, "0")
        L300_Register &= "0"
        ' FixedItemNumber is "0" unless a barcode setting overrides it. For example, "0" is
        ' written as "00".
        L300_Register &= strField26.PadLeft(2, "0")
        L300_Register &= "0000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(L300_Register, 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= TA0000001 register ==============================
        Dim strField04_ As String = "65"
        Dim strField05_ As String = "20"
        Dim strField06_ As String = "20"
        Dim strField07_ As String = "0"
        ' The TA00 register varies only by product code. Every other field is a literal or a
        ' constant local value padded to its width, for example "65" padded to three digits is
        ' "065".
        Dim TA0000001_Register As String = "TA00"
        TA0000001_Register &= objProduct.ProductCode.PadLeft(6, "0")
        TA0000001_Register &= "00000000100001"
        TA0000001_Register &= strField04_.PadLeft(3, "0")
        TA0000001_Register &= "000"
        TA0000001_Register &= strField05_.PadLeft(4, "0")
        TA0000001_Register &= strField06_.PadLeft(4, "0")
        TA0000001_Register &= strField07_.PadLeft(4, "0")
        TA0000001_Register &= "11000001000001000000001000000000000100000001000000000000000000000000000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(TA0000001_Register, 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= LS00 register ==============================
        Dim dbServes As Decimal = objProduct.ProductNutrition.Serves
        Dim dbSize As Decimal = objProduct.ProductNutrition.Size
        Dim dbEnergy As Decimal = objProduct.ProductNutrition.Energy
        Dim dbProtein As Decimal = objProduct.ProductNutrition.Protein
        Dim dbFatTotal As Decimal = objProduct.ProductNutrition.FatTotal
        Dim dbFat As Decimal = objProduct.ProductNutrition.Fat
        Dim dbCarbTotal As Decimal = objProduct.ProductNutrition.CarbTotal
        Dim dbSugar As Decimal = objProduct.ProductNutrition.Sugars
        Dim dbSodium As Decimal = objProduct.ProductNutrition.Sodium

        Dim strServes As String = ""
        Dim strSize As String = ""
        Dim strEnergyPerServe As String = ""
        Dim strProteinPerServe As String = ""
        Dim strFatTotalPerServe As String = ""
        Dim strFatPerServe As String = ""
        Dim strCarbTotalPerServe As String = ""
        Dim strSugarPerServe As String = ""
        Dim strSodiumPerServe As String = ""
        Dim strPer100g As String = ""
        Dim strEnergyPer100g As String = ""
        Dim strProteinPer100g As String = ""
        Dim strFatTotalPer100g As String = ""
        Dim strFatPer100g As String = ""
        Dim strCarbTotalPer100g As String = ""
        Dim strSugarPer100g As String = ""
        Dim strSodiumPer100g As String = ""

        Dim NTR01 As String
        Dim NTR02 As String
        Dim NTR03 As String
        Dim NTR04 As String
        Dim NTR05 As String
        Dim NTR06 As String
        Dim NTR07 As String
        Dim NTR08 As String


        ' A serving count of 2.0 formats as "2.0", has ".0" trimmed, and gives "Per Pack: 2". A
        ' count of 2.5 stays "Per Pack: 2.5". A count of zero or less leaves the field blank.
        If dbServes > 0 Then
            strServes = Format(dbServes, "0.0")
            If strServes.EndsWith(".0") Then strServes = strServes.Substring(0, strServes.Length - 2)
            strServes = "Per Pack: " & strServes
        End If
        ' Convert.ToInt32 rounds a Decimal to the nearest integer, with halves going to the even
        ' number. So 150.4 gives "Serving Size: 150g" and 24.5 gives "Serving Size: 24g".
        If dbSize > 0 Then strSize = "Serving Size: " & Convert.ToInt32(dbSize) & "g"

        ' Each nutrient fills both its per-100g and per-serve texts only when its value is above
        ' zero, so zero or negative values leave both fields blank. Per-100g values are printed as
        ' given. Per-serve values come from clsMethods.CalculateNutritionPerServe with the serving
        ' size.
        If dbEnergy > 0 Then
            strEnergyPer100g = Format(dbEnergy, "0.0") & "kJ"
            strEnergyPerServe = Format(clsMethods.CalculateNutritionPerServe(dbEnergy, dbSize), "0") & "kJ"
        End If
        If dbProtein > 0 Then
            strProteinPer100g = Format(dbProtein, "0.0") & "g"
            strProteinPerServe = Format(clsMethods.CalculateNutritionPerServe(dbProtein, dbSize), "0.0") & "g"
        End If
        If dbFatTotal > 0 Then
            strFatTotalPer100g = Format(dbFatTotal, "0.0") & "g"
            strFatTotalPerServe = Format(clsMethods.CalculateNutritionPerServe(dbFatTotal, dbSize), "0.0") & "g"
        End If
        If dbFat > 0 Then
            strFatPer100g = Format(dbFat, "0.0") & "g"
            strFatPerServe = Format(clsMethods.CalculateNutritionPerServe(dbFat, dbSize), "0.0") & "g"
        End If
        If dbCarbTotal > 0 Then
            strCarbTotalPer100g = Format(dbCarbTotal, "0.0") & "g"
            strCarbTotalPerServe = Format(clsMethods.CalculateNutritionPerServe(dbCarbTotal, dbSize), "0.0") & "g"
        End If
        If dbSugar > 0 Then
            strSugarPer100g = Format(dbSugar, "0.0") & "g"
            strSugarPerServe = Format(clsMethods.CalculateNutritionPerServe(dbSugar, dbSize), "0.0") & "g"
        End If
        If dbSodium > 0 Then
            ' Sodium is shown in mg with no decimals, while energy per serve also uses "0" and the
            ' other nutrients use one decimal.
            strSodiumPer100g = Format(dbSodium, "0") & "mg"
            strSodiumPerServe = Format(clsMethods.CalculateNutritionPerServe(dbSodium, dbSize), "0") & "mg"
        End If

        ' Eight LS00 registers carry the numbered text slots 21 to 50, four slots per register.
        ' Each slot is a two-digit tag followed by 24 characters of text. A register is 4 + 4×26 +
        ' 20 = 128 characters. Slots 21 to 40 hold values and slots 41 to 50 hold fixed headings.
        NTR01 = "LS00"
        NTR01 &= "21" & strSize.PadRight(24)
        NTR01 &= "22" & strServes.PadRight(24)
        ' strPer100g is never assigned, so slot 23 is always 24 spaces.
        NTR01 &= "23" & strPer100g.PadRight(24)
        NTR01 &= "24" & strEnergyPerServe.PadRight(24)
        NTR01 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR01, 0)
        colRegistersGroup.Add(objDibalRegister)

        NTR02 = "LS00"
        NTR02 &= "25" & strProteinPerServe.PadRight(24)
        NTR02 &= "26" & strFatTotalPerServe.PadRight(24)
        NTR02 &= "27" & strFatPerServe.PadRight(24)
        NTR02 &= "28" & strCarbTotalPerServe.PadRight(24)
        NTR02 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR02, 0)
        colRegistersGroup.Add(objDibalRegister)

        NTR03 = "LS00"
        NTR03 &= "29" & strSugarPerServe.PadRight(24)
        NTR03 &= "30" & strSodiumPerServe.PadRight(24)
        NTR03 &= "31" & strEnergyPer100g.PadRight(24)
        NTR03 &= "32" & strProteinPer100g.PadRight(24)
        NTR03 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR03, 0)
        colRegistersGroup.Add(objDibalRegister)

        NTR04 = "LS00"
        NTR04 &= "33" & strFatTotalPer100g.PadRight(24)
        NTR04 &= "34" & strFatPer100g.PadRight(24)
        NTR04 &= "35" & strCarbTotalPer100g.PadRight(24)
        NTR04 &= "36" & strSugarPer100g.PadRight(24)
        NTR04 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR04, 0)
        colRegistersGroup.Add(objDibalRegister)

        ' Slots 38 to 40 are always blank, because these three locals are never given text.
        Dim strPer100gLine1 As String = ""
        Dim strPer100gLine2 As String = ""
        Dim strSodiumLine1 As String = ""
        NTR05 = "LS00"
        NTR05 &= "37" & strSodiumPer100g.PadRight(24)
        NTR05 &= "38" & strPer100gLine1.PadRight(24)
        NTR05 &= "39" & strPer100gLine2.PadRight(24)
        NTR05 &= "40" & strSodiumLine1.PadRight(24)
        NTR05 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR05, 0)
        colRegistersGroup.Add(objDibalRegister)

        ' Slots 41 to 50 are headings that do not depend on the product. Each heading lines up
        ' with a value slot above, for example "Energy" in 44 goes with slots 24 and 31.
        NTR06 = "LS00"
        NTR06 &= "41" & "Nutrition Facts".PadRight(24)
        NTR06 &= "42" & "Per serve".PadRight(24)
        NTR06 &= "43" & "Per 100g".PadRight(24)
        NTR06 &= "44" & "Energy".PadRight(24)
        NTR06 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR06, 0)
        colRegistersGroup.Add(objDibalRegister)

        NTR07 = "LS00"
        NTR07 &= "45" & "Protein".PadRight(24)
        NTR07 &= "46" & "Fat total".PadRight(24)
        NTR07 &= "47" & "- saturated".PadRight(24)
        NTR07 &= "48" & "Carbohydrate".PadRight(24)
        NTR07 &= "00000000000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(NTR07, 0)
        colRegistersGroup.Add(objDibalRegister)

        NTR08 = "LS00"
        NTR08 &= "49" & "- sugars".PadRight(24)
        NTR08 &= "50" & "Sodium".PadRight(24)
        ' Only two slots are used here. 72 zeros stand in for the other two 26-character slots
        ' plus the 20-character tail, keeping the length at 128 (4 + 52 + 72).
        NTR08 &= "0".PadLeft(72, "0")
        objDibalRegister = New clsDibalClient.DibalRegister(NTR08, 0)
        colRegistersGroup.Add(objDibalRegister)

        ' Each L400 register holds two sub-records. Each sub-record is the product code (6)
        ' followed by a one-digit line number and 48 characters of text. A 14-zero tail gives 4 +
        ' 55 + 55 + 14 = 128 characters. The three L400 registers fill line numbers 2 to 7.
        Dim L400N02_Register As New StringBuilder("L400")
        L400N02_Register.Append(objProduct.ProductCode.PadLeft(6, "0"))
        L400N02_Register.Append("2" & "".PadRight(48))
        L400N02_Register.Append(objProduct.ProductCode.PadLeft(6, "0"))
        L400N02_Register.Append("3" & "".PadRight(48))
        L400N02_Register.Append("00000000000000")

        objDibalRegister = New clsDibalClient.DibalRegister(L400N02_Register.ToString(), 0)
        colRegistersGroup.Add(objDibalRegister)

        Dim strPackOnDate As String = " P a c k e d   o n :  "
        Dim L400N03_Register As New StringBuilder("L400")
        L400N03_Register.Append(objProduct.ProductCode.PadLeft(6, "0"))
        L400N03_Register.Append("4" & "".PadRight(48))
        L400N03_Register.Append(objProduct.ProductCode.PadLeft(6, "0"))
        L400N03_Register.Append("5" & strPackOnDate.PadRight(48))
        L400N03_Register.Append("00000000000000")

        objDibalRegister = New clsDibalClient.DibalRegister(L400N03_Register.ToString(), 0)
        colRegistersGroup.Add(objDibalRegister)

        Dim strUseByDate As String = " U s e   b y :   5   "
        Dim strFreezing As String = ""
        Dim L400N04_Register As New StringBuilder("L400")
        L400N04_Register.Append(objProduct.ProductCode.PadLeft(6, "0"))
        L400N04_Register.Append("6" & strUseByDate.PadRight(48))
        L400N04_Register.Append(objProduct.ProductCode.PadLeft(6, "0"))
        L400N04_Register.Append("7" & strFreezing.PadRight(48))
        L400N04_Register.Append("00000000000000")

        objDibalRegister = New clsDibalClient.DibalRegister(L400N04_Register.ToString(), 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= X400 registers ==============================
        Dim strIngredients As String = objProduct.ProductNutrition.Ingredients
        ' Null ingredient or allergen text becomes empty, so the trims and length checks below
        ' cannot fail on Nothing.
        If strIngredients Is Nothing Then strIngredients = ""
        Dim strAllergens As String = objProduct.ProductNutrition.Allergens
        If strAllergens Is Nothing Then strAllergens = ""
        Dim strIngredientsAndAllergens As String = ""


        ' All line breaks are removed so the text can be re-wrapped into fixed 116-character rows.
        ' The only break kept is the CRLF inserted later between ingredients and allergens.
        strIngredients = strIngredients.Replace(vbCrLf, "").Replace(vbNewLine, "").Replace(vbLf, "").Trim()
        strAllergens = strAllergens.Replace(vbCrLf, "").Replace(vbNewLine, "").Replace(vbLf, "").Trim()
        'Ingredients and allergens
        If (strIngredients.Length = 0 And strAllergens.Length = 0) Then
            Dim strFirstLine = "X400" & objProduct.ProductCode.PadLeft(6, "0") & "01"
            strFirstLine &= FIELD_BREAK.PadRight(116)
            Dim X400N01_Register As String = strFirstLine
            objDibalRegister = New clsDibalClient.DibalRegister(X400N01_Register, 0)
            colRegistersGroup.Add(objDibalRegister)
        Else
            If strIngredients.Length > 0 Then
                ' Ingredients are formatted with the global keyword table. Allergens are passed
                ' Nothing in its place, so they get the same formatting call without a keyword
                ' table.
                strIngredients = clsLabels.ApplyPEALFormatDibal(strIngredients, g_dtPEALKeywords)
                strIngredientsAndAllergens = strIngredients
            End If
            If strAllergens.Length > 0 Then
                strAllergens = clsLabels.ApplyPEALFormatDibal(strAllergens, Nothing)
                If strIngredientsAndAllergens.Length = 0 Then
                    strIngredientsAndAllergens = strAllergens
                Else
                    ' If both texts exist, the allergens follow the ingredients after a CRLF. If
                    ' only one exists, it is used alone.
                    strIngredientsAndAllergens = strIngredientsAndAllergens & LINE_BREAK & strAllergens
                End If
            End If

            ' The ESC terminator is appended before splitting, so it lands on the last text row
            ' rather than in a row of its own padding.
            strIngredientsAndAllergens = strIngredientsAndAllergens & FIELD_BREAK


            ' The combined text is split into 116-character rows, which matches the X400 text
            ' field: 4 + 6 + 2 + 116 = 128.
            Dim ProductExtendeTextArray As String() = clsMethods.SplitStringToRowsArray(strIngredientsAndAllergens, 116, False)
            Dim intStructuredLineIndex As Integer = 0  'Caution. 1st line index=1
            Dim strStructuredLines As New List(Of String)

            ' At most 21 rows, indexes 0 to 20, become X400 registers. The first row that is empty
            ' after TrimEnd stops the loop, so rows after a blank one are never sent. The loop
            ' reads up to index 20, so it relies on the array having that many entries unless a
            ' blank row ends it first.
            For i As Integer = 0 To 20
                Dim strLine As String = ProductExtendeTextArray(i)
                Dim strLineCorrected As String = strLine.TrimEnd
                If strLineCorrected.Length > 0 Then
                    intStructuredLineIndex += 1
                    Dim X400Nxx_Register As String = "X400" & objProduct.ProductCode.PadLeft(6, "0") & intStructuredLineIndex.ToString("00")
                    X400Nxx_Register &= strLineCorrected.PadRight(116)
                    objDibalRegister = New clsDibalClient.DibalRegister(X400Nxx_Register, 0)
                    colRegistersGroup.Add(objDibalRegister)
                Else
                    Exit For
                End If
            Next
        End If
        '------------------------------------------------------------------------------------------------------------

        '================= TG00 registers ==============================
        Dim TF0002_Register As String = "TG0002" & objProduct.ProductCode.PadLeft(6, "0") & "01" & (objProduct.ProductGTIN.Substring(0, 13) & FIELD_BREAK).PadRight(114)
        ' Each TG register (TG0002 and TG0012 to TG0020) is tag (6), code (6), "01" (2) and then
        ' text ending in ESC padded to 114, which is 128 characters in all. Only TG0002 (GTIN),
        ' TG0014 (description), TG0016 (custom text 2) and TG0017 (group name) carry data. The
        ' others hold just the terminator.
        Dim TF0012_Register As String = "TG0012" & objProduct.ProductCode.PadLeft(6, "0") & "01" & FIELD_BREAK.PadRight(114)
        Dim TF0013_Register As String = "TG0013" & objProduct.ProductCode.PadLeft(6, "0") & "01" & FIELD_BREAK.PadRight(114)
        Dim TF0014_Register As String = "TG0014" & objProduct.ProductCode.PadLeft(6, "0") & "01" & (objProduct.ProductDescription & FIELD_BREAK).PadRight(114)
        Dim TF0015_Register As String = "TG0015" & objProduct.ProductCode.PadLeft(6, "0") & "01" & FIELD_BREAK.PadRight(114)
        Dim TF0016_Register As String = "TG0016" & objProduct.ProductCode.PadLeft(6, "0") & "01" & (objProduct.CurrentCustomerCustomText2 & FIELD_BREAK).PadRight(114)
        Dim TF0017_Register As String = "TG0017" & objProduct.ProductCode.PadLeft(6, "0") & "01" & (objProduct.CurrentCustomerGroupName & FIELD_BREAK).PadRight(114)
        Dim TF0018_Register As String = "TG0018" & objProduct.ProductCode.PadLeft(6, "0") & "01" & FIELD_BREAK.PadRight(114)
        Dim TF0019_Register As String = "TG0019" & objProduct.ProductCode.PadLeft(6, "0") & "01" & FIELD_BREAK.PadRight(114)
        Dim TF0020_Register As String = "TG0020" & objProduct.ProductCode.PadLeft(6, "0") & "01" & FIELD_BREAK.PadRight(114)

        ' The TG registers are added in number order, with TG0002 first.
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0002_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0012_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0013_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0014_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0015_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0016_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0017_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0018_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0019_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(TF0020_Register, 0))

        'PLU Barcode
        Dim strBarcode As String = "02BBBBBCCCCC"
        Dim strLoyaltyBarcode As String = ""
        ' Only fixed-weight products can replace the "02BBBBBCCCCC" placeholder. Their EAN is cut
        ' to 12 characters and left-padded with zeros. It is used unless it starts with "2" (a
        ' leading "02" still counts). For example, "9312345678901" becomes "931234567890" and is
        ' used. "2123456789012" becomes "212345678901", so the placeholder is kept. "212345"
        ' becomes "000000212345" and is used.
        If objProduct.ProductWeightBased = False Then
            Dim strPLUBarcode = Left(objProduct.ProductEANBarcode, 12).PadLeft(12, "0")
            If strPLUBarcode.StartsWith("2") = False Or strPLUBarcode.StartsWith("02") = True Then strBarcode = strPLUBarcode
        End If

        ' LU00 is built like L400: two sub-records of code plus 48 characters, then a 16-character
        ' tail, which totals 128. The second sub-record always has empty text, because
        ' strLoyaltyBarcode is never set.
        Dim String_LU00 As New StringBuilder("LU00")
        String_LU00.Append(objProduct.ProductCode.PadLeft(6, "0"))
        String_LU00.Append(strBarcode.PadRight(48))
        String_LU00.Append(objProduct.ProductCode.PadLeft(6, "0"))
        String_LU00.Append(strLoyaltyBarcode.PadRight(48))
        String_LU00.Append("0102000000000000")
        objDibalRegister = New clsDibalClient.DibalRegister(String_LU00.ToString, 0)
        colRegistersGroup.Add(objDibalRegister)

        ' Four EP00 registers, sub-codes 011, 012, 021 and 022, are sent with 115 blank characters
        ' each. Each totals 4 + 6 + 3 + 115 = 128.
        Dim strTextLine_EP00_011 As String = "EP00" & objProduct.ProductCode.PadLeft(6, "0") & "011" & "".PadRight((115))
        Dim strTextLine_EP00_012 As String = "EP00" & objProduct.ProductCode.PadLeft(6, "0") & "012" & "".PadRight((115))
        Dim strTextLine_EP00_021 As String = "EP00" & objProduct.ProductCode.PadLeft(6, "0") & "021" & "".PadRight((115))
        Dim strTextLine_EP00_022 As String = "EP00" & objProduct.ProductCode.PadLeft(6, "0") & "022" & "".PadRight((115))

        colRegistersGroup.Add(New clsDibalClient.DibalRegister(strTextLine_EP00_011, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(strTextLine_EP00_012, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(strTextLine_EP00_021, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(strTextLine_EP00_022, 0))

        'Item Position:Top Margin
        Dim strTopMargin As String = "00"
        'Item Position:Left Margin
        Dim strLeftMargin As String = "00"
        'Item Position:Bottom Margin
        Dim strBottomMargin As String = "00"

        'Item Type
        Dim intItemType As Integer = 1
        'Position by code configuration
        Dim strCodeConfigPosition As String = "04"
        ' The sub-format ID chosen in the weight branch is written as the two-digit label position
        ' in MG00.
        Dim strFixedLabelPosition As String = intSubWeightBaseAutoID.ToString()

        Dim MUL00_Register As String = ""
        ' MG00 is built from the code, a long constant block, three two-digit margins (all "00"),
        ' an item type digit, the code-config position, the sub-format ID and a five-zero tail.
        MUL00_Register = "MG00"
        MUL00_Register &= objProduct.ProductCode.PadLeft(6, "0")
        MUL00_Register &= "000000000000000                        00000000000000000000000000000000000000000000000000000001"
        MUL00_Register &= strTopMargin.PadLeft(2, "0")
        MUL00_Register &= strLeftMargin.PadLeft(2, "0")
        MUL00_Register &= strBottomMargin.PadLeft(2, "0")
        ' The Select Case overwrites the initial "04" in every case. Config 21 maps to "01", 22 to
        ' "02", both 23 and 5 to "04", 24 to "07", 25 to "10" and 26 to "13". Any other value,
        ' such as 0, maps to "00".
        Select Case intCodeConfig
            Case 21
                strCodeConfigPosition = "01"
            Case 22
                strCodeConfigPosition = "02"
            Case 23
                strCodeConfigPosition = "04"
            Case 5
                strCodeConfigPosition = "04"
            Case 24
                strCodeConfigPosition = "07"
            Case 25
                strCodeConfigPosition = "10"
            Case 26
                strCodeConfigPosition = "13"
            Case Else
                strCodeConfigPosition = "00"
        End Select
        MUL00_Register &= "0000000" & intItemType.ToString("0")
        ' For example, config 24 with sub-format ID 21 appends "07" "21" "00000".
        MUL00_Register &= strCodeConfigPosition & strFixedLabelPosition.PadLeft(2, "0") & "00000"
        objDibalRegister = New clsDibalClient.DibalRegister(MUL00_Register, 0)
        colRegistersGroup.Add(objDibalRegister)


        '================= C100 register ==============================
        Dim strCustomerNumber As String = objProduct.CurrentCustomerCode
        ' C100 and C200 carry the product's current customer. The same customer code, padded to
        ' five digits, appears in both, so "42" becomes "00042".
        Dim C100_Register As String = "C100"
        C100_Register &= "M"
        C100_Register &= strCustomerNumber.PadLeft(5, "0")
        C100_Register &= "00"
        ' The customer name gets one 24-character field, and the next three name fields are left
        ' blank. C100 totals 4 + 1 + 5 + 2 + 96 + 20 = 128.
        C100_Register &= objProduct.CurrentCustomerName.PadRight(24)
        C100_Register &= "".PadRight(24)
        C100_Register &= "".PadRight(24)
        C100_Register &= "".PadRight(24)
        C100_Register &= "0       000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(C100_Register, 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= C200 register ==============================
        Dim C200_Register As String = "C200"
        ' Apart from the customer code, every C200 field is blank or constant. The total is 4 + 5
        ' + 12 + 12 + 24 + 24 + 20 + 27 = 128.
        C200_Register &= strCustomerNumber.PadLeft(5, "0")
        C200_Register &= "".PadRight(12)
        C200_Register &= "".PadRight(12)
        C200_Register &= "".PadRight(24)
        C200_Register &= "".PadRight(24)
        C200_Register &= "".PadRight(20)
        C200_Register &= "00            0000000000000"
        objDibalRegister = New clsDibalClient.DibalRegister(C200_Register, 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= LW00 register ==============================
        Dim LW00_Register As String = "LW00"
        ' LW00 lists the slot digits 1 to 6, each followed by 13 blank characters, then 40 more
        ' blanks. That gives 4 + 84 + 40 = 128.
        LW00_Register &= "1"
        LW00_Register &= "".PadRight(13)
        LW00_Register &= "2"
        LW00_Register &= "".PadRight(13)
        LW00_Register &= "3"
        LW00_Register &= "".PadRight(13)
        LW00_Register &= "4"
        LW00_Register &= "".PadRight(13)
        LW00_Register &= "5"
        LW00_Register &= "".PadRight(13)
        LW00_Register &= "6"
        LW00_Register &= "".PadRight(13)
        LW00_Register &= "".PadRight(40)
        objDibalRegister = New clsDibalClient.DibalRegister(LW00_Register, 0)
        colRegistersGroup.Add(objDibalRegister)

        '================= LV000a register ==============================
        Dim LV000a_Register As String = "LV000a" & "".PadRight(122)
        ' Twenty LV records, including LV000a above, are sent with 122 blank characters each (6 +
        ' 122 = 128). The upper- and lower-case suffixes such as "d" and "D" are separate records.
        Dim LV000b_Register As String = "LV000b" & "".PadRight(122)
        Dim LV000c_Register As String = "LV000c" & "".PadRight(122)
        Dim LV000d_Register As String = "LV000d" & "".PadRight(122)
        Dim LV000e_Register As String = "LV000e" & "".PadRight(122)
        Dim LV000f_Register As String = "LV000f" & "".PadRight(122)
        Dim LV000g_Register As String = "LV000g" & "".PadRight(122)
        Dim LV000h_Register As String = "LV000h" & "".PadRight(122)
        Dim LV000i_Register As String = "LV000i" & "".PadRight(122)
        Dim LV000j_Register As String = "LV000j" & "".PadRight(122)
        Dim LV0007_Register As String = "LV0007" & "".PadRight(122)
        Dim LV0008_Register As String = "LV0008" & "".PadRight(122)
        Dim LV0009_Register As String = "LV0009" & "".PadRight(122)
        Dim LV000D_Upper_Register As String = "LV000D" & "".PadRight(122)
        Dim LV000E_Upper_Register As String = "LV000E" & "".PadRight(122)
        Dim LV000F_Upper_Register As String = "LV000F" & "".PadRight(122)
        Dim LV000G_Upper_Register As String = "LV000G" & "".PadRight(122)
        Dim LV000H_Upper_Register As String = "LV000H" & "".PadRight(122)
        Dim LV000I_Upper_Register As String = "LV000I" & "".PadRight(122)
        Dim LV000J_Upper_Register As String = "LV000J" & "".PadRight(122)

        ' These go out in declaration order: lower-case a to j, then 7 to 9, then upper-case D to
        ' J.
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000a_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000b_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000c_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000d_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000e_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000f_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000g_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000h_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000i_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000j_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV0007_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV0008_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV0009_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000D_Upper_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000E_Upper_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000F_Upper_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000G_Upper_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000H_Upper_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000I_Upper_Register, 0))
        colRegistersGroup.Add(New clsDibalClient.DibalRegister(LV000J_Upper_Register, 0))

        Dim intLabellingOperation As Integer = 0
        Dim intLimitType As Integer = 0
        Dim intLimit As Integer = g_intNumOfRemainingTrays
        ' With -1 remaining trays the call register is built with no limit. Customer "1" is used,
        ' which GetCallPLURegister pads to "000001". Otherwise the tray count is sent as the limit
        ' with limit type 0 and the product's customer code.
        If g_intNumOfRemainingTrays = -1 Then
            intLimitType = -1
            strCustomerNumber = "1"
            strCustomerNumber.PadLeft(5, "0")
        End If
        ' The call string is the last register in the list, after all product and customer data.
        Dim strCallPLUString As String = GetCallPLURegister(intLabellingOperation, objProduct.ProductCode, strCustomerNumber, intLimitType, intLimit)

        Dim objDibalRegister_ As New clsDibalClient.DibalRegister(strCallPLUString, 0)
        colRegistersGroup.Add(objDibalRegister_)

        Return colRegistersGroup
    End Function

    ''' <summary>
    ''' Builds the 4A00 call string from the labelling operation, product number, optional limit and
    ''' customer number. For example, operation 0, product "123", limit type 0, limit 5 and customer
    ''' "00042" give "4A000000123" then "0 000005" then "000042". The operation and limit type are
    ''' written with ToString("0"), so one character each is assumed only for values 0 to 9.
    ''' </summary>
    Public Shared Function GetCallPLURegister(intLabellingOperation As Integer, strProductNumber As String, strCustomerNumber As String, intLimitType As Integer, intLimit As Integer) As String
        Dim strCallPLUString As String = ""
        strCallPLUString = "4A00" & intLabellingOperation.ToString("0") & strProductNumber.PadLeft(6, "0")
        ' A limit type of -1 is treated as "no limit". The type digit and the six-digit limit
        ' become blanks, so the layout keeps the same 8-character width: 1 + space + 6.
        If intLimitType <> -1 Then
            strCallPLUString &= intLimitType.ToString("0") & " " & intLimit.ToString("000000")
        Else
            strCallPLUString &= "".PadLeft(1) & " " & "".PadLeft(6)
        End If
        ' The customer number is padded to six digits, so "1" becomes "000001" and "00042" becomes
        ' "000042".
        strCallPLUString &= strCustomerNumber.PadLeft(6, "0")

        Return strCallPLUString
    End Function
End Class
