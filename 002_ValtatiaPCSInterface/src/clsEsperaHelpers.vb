' Turns a product entity into comma-separated import files for an Espera labelling system and
' copies each file to that machine's Import\Slave share. The private builders return a quoted
' header line and the value rows that match it. DownloadProductSingleToEspera joins them into
' three files, for ingredient text, nutrition text and product call rows, all keyed by the
' product's pre-PID. The two override subs each build one file, adding optional columns to the
' header and to every row under the same conditions. Every path reads program-wide g_ settings and
' writes fixed local files on C:\ before copying them.
Imports System.Configuration
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data
Imports Valtatia.Logging
Imports System.Windows.Forms

''' <summary>
''' All members are Shared and the class keeps no fields of its own. Everything beyond the product
''' entity comes from the g_ globals, so the output for the same product changes whenever those
''' settings change.
''' </summary>
Public Class clsEsperaHelpers

#Region " Base Functions "

#Region " Base Esperia CSV Creation "

    ''' <summary>
    ''' Column order here must match the value order built in CreateEsperaProductValueCSVLines: 30
    ''' quoted AR_ names plus SYS_COMMAND, 31 columns in all, ending with a line break. Adding or
    ''' moving a name means changing every value row as well.
    ''' </summary>
    Private Shared Function CreateEsperaProductHeaderCSVLine() As String
        Dim strLine As String

        strLine = ""
        strLine += """AR_AufrufNr"","
        strLine += """AR_KundenNr"","
        strLine += """AR_EtikettenformatNr"","
        strLine += """AR_Artikeltext1Zeile"","
        strLine += """AR_Artikeltext2Zeile"","
        strLine += """AR_Artikeltext3Zeile"","
        strLine += """AR_Artikeltext4Zeile"","
        strLine += """AR_LandesCode"","
        strLine += """AR_FestwertMode"","
        strLine += """AR_Grundpreis"","
        strLine += """AR_Tara"","
        strLine += """AR_HaltbarkeitstextNr"","
        strLine += """AR_ZutatentextNr"","
        strLine += """AR_WerbetextNr"","
        strLine += """AR_Haltbarkeitsdatum"","
        strLine += """AR_Haltbarkeitsdatum2"","
        strLine += """AR_ArbeitsGruppe"","
        strLine += """AR_Drucker"","
        strLine += """AR_Sortierart"","
        strLine += """AR_SortMinGewicht"","
        strLine += """AR_SortMaxGewicht"","
        strLine += """AR_SortFixGewicht"","
        strLine += """AR_SortFestbetrag"","
        strLine += """AR_PackNr"","
        strLine += """AR_DrEigenschaften"","
        strLine += """AR_AufrufNrWerbe1"","
        strLine += """AR_AufrufNrWerbe2"","
        strLine += """AR_BarcodeNr"","
        strLine += """AR_EAN01"","
        strLine += """AR_KundeFilter"","
        strLine += """SYS_COMMAND""" + vbNewLine

        Return strLine
    End Function

    ''' <summary>
    ''' Returns one CSV row per label variant, each starting with a call number made by appending a
    ''' suffix to the pre-PID. Rows with suffixes 01, 02, 03 and 1 are always written. Rows with
    ''' suffixes 2 to 12 are added only when the customer OEM entry with that id is active. Each row
    ''' fills the 31 header columns in order, with text fields wrapped in single quotes.
    ''' </summary>
    Private Shared Function CreateEsperaProductValueCSVLines(ByVal objProduct As clsProductEntity) As String
        Dim strLines As String = ""

        ' A non-numeric pre-PID throws here. When called from DownloadProductSingleToEspera that
        ' error is passed to the caller, and no file is written or copied.
        Dim lngAufrufNr As Long = CLng(objProduct.CurrentEsperaPrePID)

        ' The rows read indexes 0 to 2 of this array, so SplitStringToRowsArray must return at
        ' least three entries even for a short or empty description. Otherwise an
        ' IndexOutOfRangeException ends the whole download.
        Dim strDescription As String() = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)

        ' The id is built as text and parsed back: pre-PID 123 gives "12301", stored as 12301, and
        ' a pre-PID long enough to push this past the Long range makes CLng throw. Against the
        ' header, 0 fills AR_KundenNr and 3 fills AR_EtikettenformatNr. The package text fills the
        ' fourth text line, and price and tare go to AR_Grundpreis and AR_Tara. The bare pre-PID
        ' fills AR_ZutatentextNr, AR_WerbetextNr and AR_EAN01, the same number that opens the
        ' ingredient and nutrition rows.
        strLines += CStr(CLng((lngAufrufNr).ToString() + "01")) & ",0,3,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','2','0','0','0','0','0',20,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine

        '2nd (bottom)
        strLines += CStr(CLng((lngAufrufNr).ToString() + "02")) & ",0,2,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',30,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        '3rd
        strLines += CStr(CLng((lngAufrufNr).ToString() + "03")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',10,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine

        'line 2 is option 2 which is used to printing the bottom label item per unit
        'product with ingredient and unit 

        strLines += CStr(CLng((lngAufrufNr).ToString() + "1")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','1','0','0','0','0','0',10,1,'" & lngAufrufNr.ToString() & "01" & "','" & lngAufrufNr.ToString() & "02" & "',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine

        ' Each optional row is added only when GetFieldFromTable, reading fldCustomerOEMActive for
        ' that OEM id, returns a value that converts to True. The lookup runs once per id, eleven
        ' times for ids 2 to 12, on every call. The suffix equals the OEM id, so id 2 with pre-PID
        ' 123 gives 1232.
        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 2") Then
            ' OEM id 2: label format 1, bottom printer, AR_PackNr 10, and the 01 row id in
            ' AR_AufrufNrWerbe1.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "2")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',10,1,'" & lngAufrufNr.ToString() & "01" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 3") Then
            ' OEM id 3 matches id 2 except that it prints on printer '1' instead of the bottom
            ' printer.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "3")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','1','0','0','0','0','0',10,1,'" & lngAufrufNr.ToString() & "01" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 4") Then
            ' OEM id 4: label format 1, bottom printer, AR_PackNr 30, and the 01 row id in
            ' AR_AufrufNrWerbe1.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "4")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',30,1,'" & lngAufrufNr.ToString() & "01" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 5") Then
            ' OEM id 5: label format 1, printer '1', AR_PackNr 10, and both AR_AufrufNrWerbe
            ' columns left empty.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "5")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','1','0','0','0','0','0',10,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 6") Then
            ' OEM id 6 matches id 5 except that it uses the bottom printer number.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "6")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',10,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 7") Then
            ' OEM ids 7, 8 and 9 use label format 2 with AR_PackNr 30. Id 7 prints on '1' and id 8
            ' on the bottom printer, and both hold the 01 row id in AR_AufrufNrWerbe1; id 9 uses
            ' the bottom printer with no Werbe ids.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "7")) & ",0,2,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','1','0','0','0','0','0',30,1,'" & lngAufrufNr.ToString() & "01" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 8") Then
            strLines += CStr(CLng((lngAufrufNr).ToString() + "8")) & ",0,2,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',30,1,'" & lngAufrufNr.ToString() & "01" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 9") Then
            strLines += CStr(CLng((lngAufrufNr).ToString() + "9")) & ",0,2,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','" & CInt(g_intBottomLabelPrinterNumber.ToString()) & "','0','0','0','0','0',30,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 10") Then
            ' The two-digit suffix makes the id one digit longer: pre-PID 123 gives 12310. This
            ' row holds the 02 row id in AR_AufrufNrWerbe1.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "10")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','1','0','0','0','0','0',10,1,'" & lngAufrufNr.ToString() & "02" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 11") Then
            ' OEM id 11 matches the 01 row, label format 3 and printer '2', except for 30 in
            ' AR_PackNr; pre-PID 123 gives 12311.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "11")) & ",0,3,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','2','0','0','0','0','0',30,1,'','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If

        If GetFieldFromTable("fldCustomerOEMActive", g_strPCSCustomerOEMTable, "fldCustomerOEMID = 12") Then
            ' OEM id 12: label format 1, printer '1', AR_PackNr 10, and the 03 row id, e.g.
            ' '12303', in AR_AufrufNrWerbe1.
            strLines += CStr(CLng((lngAufrufNr).ToString() + "12")) & ",0,1,'" & strDescription(0) & "','" & strDescription(1) & "','" & strDescription(2) & "','" & objProduct.ProductPackage & "',25,'0','" & Format(objProduct.ProductPrice, "0.00") & "','" & Format(objProduct.ProductTareWeight, "0.000") & "',1," & CStr(CLng(lngAufrufNr.ToString())) & "," & CStr(CLng(lngAufrufNr.ToString())) & ",'" & clsDbPCSProductExpiry.CheckBBD(objProduct.ProductCode, True, objProduct.ProductPackage) & "',0,'Standard','1','0','0','0','0','0',10,1,'" & lngAufrufNr.ToString() & "03" & "','',100,'" & lngAufrufNr & "','AR_KundenNr;','U/I'" & vbNewLine
        End If


        Return strLines

    End Function

    ''' <summary>
    ''' Declared without an As clause, so it returns Object, which the caller appends to a String.
    ''' The 20 ZU_Zutatentext line columns take the 18 ingredient and 2 allergen values written by
    ''' CreateEsperaIngredientsValueCSVLines, between the number and SYS_COMMAND columns.
    ''' </summary>
    Private Shared Function CreateEsperaIngredientsHeaderCSVLine()
        Dim strLine As String

        strLine = ""
        strLine += """ZU_ZutatentextNr"","
        strLine += """ZU_Zutatentext1Zeile"","
        strLine += """ZU_Zutatentext2Zeile"","
        strLine += """ZU_Zutatentext3Zeile"","
        strLine += """ZU_Zutatentext4Zeile"","
        strLine += """ZU_Zutatentext5Zeile"","
        strLine += """ZU_Zutatentext6Zeile"","
        strLine += """ZU_Zutatentext7Zeile"","
        strLine += """ZU_Zutatentext8Zeile"","
        strLine += """ZU_Zutatentext9Zeile"","
        strLine += """ZU_Zutatentext10Zeile"","
        strLine += """ZU_Zutatentext11Zeile"","
        strLine += """ZU_Zutatentext12Zeile"","
        strLine += """ZU_Zutatentext13Zeile"","
        strLine += """ZU_Zutatentext14Zeile"","
        strLine += """ZU_Zutatentext15Zeile"","
        strLine += """ZU_Zutatentext16Zeile"","
        strLine += """ZU_Zutatentext17Zeile"","
        strLine += """ZU_Zutatentext18Zeile"","
        strLine += """ZU_Zutatentext19Zeile"","
        strLine += """ZU_Zutatentext20Zeile"","
        strLine += """SYS_COMMAND""" + vbNewLine

        Return strLine
    End Function

    ''' <summary>
    ''' Builds the single ingredient row: the pre-PID as the ZU_ZutatentextNr key, 18 quoted
    ''' ingredient lines, 2 quoted allergen lines, then "U/I" for SYS_COMMAND. The product rows put
    ''' the same pre-PID in AR_ZutatentextNr, so a change to the key format here must be made there
    ''' too.
    ''' </summary>
    Private Shared Function CreateEsperaIngredientsValueCSVLines(ByVal objProduct As clsProductEntity) As String
        Dim strLines As String

        Dim lngAufrufNr As Long = CLng(objProduct.CurrentEsperaPrePID)


        Dim strIngredient As String() = Nothing
        Dim strAllergen As String() = Nothing

        ' If() turns a Nothing ingredients or allergens value into an empty string, so the Replace
        ' calls below never run on Nothing. An empty value still goes through the split and gives
        ' whatever blank lines SplitStringToRowsArray returns.
        Dim strIngredients As String = If(objProduct.ProductNutrition.Ingredients, String.Empty)
        Dim strAllergens As String = If(objProduct.ProductNutrition.Allergens, String.Empty)

        ' Line breaks are removed before splitting, so the split alone decides where lines end.
        ' Text that spanned several lines is joined with no space: "Salt" + CRLF + "Water" becomes
        ' "SaltWater".
        strIngredients = strIngredients.Replace(vbNewLine, "").Replace(Chr(13) & Chr(10), "").Replace(vbLf, "")
        Dim strProductIngredientRefine As String = strAllergens.Replace(vbNewLine, "").Replace(Chr(13) & Chr(10), "").Replace(vbLf, "")

        ' Ingredient and allergen text use separate line lengths. The row reads indexes 0 to 17 of
        ' the first array and 0 to 1 of the second, so the split must return at least that many
        ' entries, or the row fails with an IndexOutOfRangeException.
        strIngredient = SplitStringToRowsArray(strIngredients, g_intLabelIngredientMaxLineLength)
        strAllergen = SplitStringToRowsArray(strProductIngredientRefine, g_intLabelAllergenMaxLineLength)


        ' CLng(lngAufrufNr.ToString()) round-trips the number through text and gives back the same
        ' value, so the key is written unquoted as plain digits.
        strLines = CStr(CLng(lngAufrufNr.ToString())) & ","

        strLines += """" & strIngredient(0) & ""","
        strLines += """" & strIngredient(1) & ""","
        strLines += """" & strIngredient(2) & ""","
        strLines += """" & strIngredient(3) & ""","
        strLines += """" & strIngredient(4) & ""","
        strLines += """" & strIngredient(5) & ""","
        strLines += """" & strIngredient(6) & ""","
        strLines += """" & strIngredient(7) & ""","
        strLines += """" & strIngredient(8) & ""","
        strLines += """" & strIngredient(9) & ""","
        strLines += """" & strIngredient(10) & ""","
        strLines += """" & strIngredient(11) & ""","
        strLines += """" & strIngredient(12) & ""","
        strLines += """" & strIngredient(13) & ""","
        strLines += """" & strIngredient(14) & ""","
        strLines += """" & strIngredient(15) & ""","
        strLines += """" & strIngredient(16) & ""","
        strLines += """" & strIngredient(17) & ""","
        ' Allergen lines fill the last two text columns, ZU_Zutatentext19Zeile and
        ' ZU_Zutatentext20Zeile. Allergen text beyond the second line of its split is not written.
        strLines += """" & strAllergen(0) & ""","
        strLines += """" & strAllergen(1) & ""","
        strLines += """" & "U/I" & """" & vbNewLine


        Return strLines
    End Function


    ''' <summary>
    ''' Header for the nutrition row: WE_Nr, twenty WE_Zeile columns and SYS_COMMAND. The value
    ''' builder fills them with 8 per-100 values, a storage text, one empty column, 8 per-serve
    ''' values, the serving size and the serves.
    ''' </summary>
    Private Shared Function CreateEsperaNutritionHeaderCSVLine() As String
        Dim strLine As String
        strLine = ""
        strLine += """WE_Nr"","
        strLine += """WE_Zeile1"","
        strLine += """WE_Zeile2"","
        strLine += """WE_Zeile3"","
        strLine += """WE_Zeile4"","
        strLine += """WE_Zeile5"","
        strLine += """WE_Zeile6"","
        strLine += """WE_Zeile7"","
        strLine += """WE_Zeile8"","
        strLine += """WE_Zeile9"","
        strLine += """WE_Zeile10"","
        strLine += """WE_Zeile11"","
        strLine += """WE_Zeile12"","
        strLine += """WE_Zeile13"","
        strLine += """WE_Zeile14"","
        strLine += """WE_Zeile15"","
        strLine += """WE_Zeile16"","
        strLine += """WE_Zeile17"","
        strLine += """WE_Zeile18"","
        strLine += """WE_Zeile19"","
        strLine += """WE_Zeile20"","
        strLine += """SYS_COMMAND""" & vbNewLine

        Return strLine
    End Function

    ''' <summary>
    ''' Builds one nutrition row keyed by the pre-PID, the number the product rows place in
    ''' AR_WerbetextNr. Values go in a fixed order, so each nutrient always lands in the same
    ''' column: energy in WE_Zeile1, storage text in WE_Zeile9, per-serve energy in WE_Zeile11,
    ''' serving size in WE_Zeile19 and serves in WE_Zeile20.
    ''' </summary>
    Private Shared Function CreateEsperaNutritionValueCSVLines(ByVal objProduct As clsProductEntity) As String
        Dim lngAufrufNr As Long = CLng(objProduct.CurrentEsperaPrePID)


        ' Size is passed with each nutrient to CalculateNutritionPerServe and is also printed as
        ' the serving size. Serves is only printed.
        Dim sngNutritionPerServe As Decimal = objProduct.ProductNutrition.Serves
        Dim sngNutritionPerSize As Decimal = objProduct.ProductNutrition.Size

        Dim sngNutritionEnergy As Decimal = objProduct.ProductNutrition.Energy
        Dim sngNutritionProtein As Decimal = objProduct.ProductNutrition.Protein
        Dim sngNutritionFatTotal As Decimal = objProduct.ProductNutrition.FatTotal
        Dim sngNutritionFat As Decimal = objProduct.ProductNutrition.Fat
        Dim sngNutritionCarbTotal As Decimal = objProduct.ProductNutrition.CarbTotal
        Dim sngNutritionSugars As Decimal = objProduct.ProductNutrition.Sugars
        Dim sngNutritionSodium As Decimal = objProduct.ProductNutrition.Sodium
        Dim sngNutritionPotassium As Decimal = objProduct.ProductNutrition.Potassium

        Dim strLines As String = CStr(CLng(lngAufrufNr.ToString())) & ","

        ' NUTRITION panel >> per 100g or 100 ml 
        Dim strServingSizeG As String = "g"
        ' Unit suffixes are appended straight after the formatted number: energy 1234.4 is written
        ' as "1234kJ" and sodium 56.7 as "57mg".
        Dim strEnergyKJ As String = "kJ"
        Dim strProteinG As String = "g"
        Dim strFatTotalG As String = "g"
        Dim strFatG As String = "g"
        Dim strCarbohydrateTotalG As String = "g"
        Dim strSugarsG As String = "g"
        Dim strSodiumMg As String = "mg"
        Dim strPotassiumMg As String = "mg"


        ' When the hide-UOM setting is on, every unit suffix becomes empty except the serving size
        ' unit, which stays "g". Energy 1234.4 is then written as "1234", while a serving size of
        ' 150 still reads "150g".
        If g_blnHideUOMInNutritionPanel = True Then
            ' if the hide UOM is enable in the advanced setting form or in the data base

            strServingSizeG = "g"
            strEnergyKJ = ""
            strProteinG = ""
            strFatTotalG = ""
            strFatG = ""
            strCarbohydrateTotalG = ""
            strSugarsG = ""
            strSodiumMg = ""
            strPotassiumMg = ""

        End If


        ' Per-100 values: energy, sodium and potassium are rounded to whole numbers and the others
        ' to one decimal, so protein 3.26 becomes "3.3g" when units are shown.
        strLines = strLines & """" & Format(sngNutritionEnergy, "0") & strEnergyKJ & """" & ","
        strLines = strLines & """" & Format(sngNutritionProtein, "0.0") & strProteinG & """" & ","
        strLines = strLines & """" & Format(sngNutritionFatTotal, "0.0") & strFatTotalG & """" & ","
        strLines = strLines & """" & Format(sngNutritionFat, "0.0") & strFatG & """" & ","
        strLines = strLines & """" & Format(sngNutritionCarbTotal, "0.0") & strCarbohydrateTotalG & """" & ","
        strLines = strLines & """" & Format(sngNutritionSugars, "0.0") & strSugarsG & """" & ","
        strLines = strLines & """" & Format(sngNutritionSodium, "0") & strSodiumMg & """" & ","
        strLines = strLines & """" & Format(sngNutritionPotassium, "0") & strPotassiumMg & """" & ","

        ' CurrentProductFresh picks the chilled text, and any product not marked fresh gets the
        ' frozen text, so this column always holds one of the two global texts.
        If objProduct.CurrentProductFresh Then
            strLines = strLines & """" & g_strKeepChilledDegText & """" & ","
        Else
            strLines = strLines & """" & g_strKeepFrozenText & """" & ","
        End If


        ' An empty quoted value fills WE_Zeile10, so the per-serve values start in WE_Zeile11.
        strLines = strLines & """" & """" & ","
        ' Each per-serve value comes from CalculateNutritionPerServe with the nutrient and Size,
        ' then gets the same rounding and unit suffix as its per-100 counterpart above.
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionEnergy, sngNutritionPerSize), "0") & strEnergyKJ & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionProtein, sngNutritionPerSize), "0.0") & strProteinG & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionFatTotal, sngNutritionPerSize), "0.0") & strFatTotalG & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionFat, sngNutritionPerSize), "0.0") & strFatG & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionCarbTotal, sngNutritionPerSize), "0.0") & strCarbohydrateTotalG & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionSugars, sngNutritionPerSize), "0.0") & strSugarsG & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionSodium, sngNutritionPerSize), "0") & strSodiumMg & """" & ","
        strLines = strLines & """" & Format(clsMethods.CalculateNutritionPerServe(sngNutritionPotassium, sngNutritionPerSize), "0") & strPotassiumMg & """" & ","

        ' Convert.ToInt32 rounds a fractional size to the nearest whole number, with halves going
        ' to the even neighbour, so 12.5 gives "12g" and 13.5 gives "14g".
        strLines = strLines & """" & CStr(Convert.ToInt32(sngNutritionPerSize)) & strServingSizeG & """" & ","

        ' Serves is formatted to one decimal and a trailing ".0" is dropped, so 4 becomes "4"
        ' while 2.5 stays "2.5".
        Dim strNutritionPerServe As String = Format(sngNutritionPerServe, "0.0")
        If strNutritionPerServe.EndsWith(".0") Then
            strNutritionPerServe = strNutritionPerServe.Substring(0, strNutritionPerServe.Length - 2)
        End If
        strLines = strLines & """" & strNutritionPerServe & """" & ","
        strLines += """" & "U/I" & """" & vbNewLine

        Return strLines
    End Function

#End Region

#Region " Send Product To PSC "

    ''' <summary>
    ''' Sends one product as three files in a fixed order: ingredient text, nutrition text, then the
    ''' product call rows. The product rows carry the pre-PID in AR_ZutatentextNr and AR_WerbetextNr
    ''' and are copied last, after the two files keyed by that number. There is no handler around
    ''' the write and copy steps, so a failure on one file stops the rest, leaving any earlier file
    ''' already copied.
    ''' </summary>
    Public Shared Sub DownloadProductSingleToEspera(ByVal objProduct As clsProductEntity)
        Dim strEsperaAufrufTargetFilePath As String = ""

        Dim strEsperaWerbetextTargetFilePath As String = ""
        Dim strEsperaZutatentextTargetFilePath As String = ""
        Dim strEsperaAufrufLocalFilePath As String = ""
        Dim strEsperaWerbetextLocalFilePath As String = ""
        Dim strEsperaZutatentextLocalFilePath As String = ""

        Dim strEsperaAufrufCSV As String
        Dim strEsperaZutatentextCSV As String
        Dim strEsperaWerbetextCSV As String

        ' Headers are created first and the value rows appended to them, so each file holds
        ' exactly one header line followed by its rows.
        strEsperaAufrufCSV = CreateEsperaProductHeaderCSVLine()
        strEsperaZutatentextCSV = CreateEsperaIngredientsHeaderCSVLine()
        strEsperaWerbetextCSV = CreateEsperaNutritionHeaderCSVLine()

        ' Any value builder's exception is passed to the caller before any file is written, so
        ' no header-only file is sent.
        Try
            strEsperaZutatentextCSV += CreateEsperaIngredientsValueCSVLines(objProduct)
        Catch ex As Exception
            ' A bare Throw passes the exception on unchanged, with its original stack trace.
            Throw
        End Try

        Try
            strEsperaWerbetextCSV += CreateEsperaNutritionValueCSVLines(objProduct)
        Catch ex As Exception
            Throw
        End Try

        Try
            strEsperaAufrufCSV += CreateEsperaProductValueCSVLines(objProduct)
        Catch ex As Exception
            Throw
        End Try

        ' The target path is \\ followed by g_strEsperaIPAddress and a fixed share folder. The
        ' local file keeps the same name at the root of C:\ and is overwritten by each call.
        strEsperaZutatentextTargetFilePath = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_Zutatentext.CSV"
        strEsperaZutatentextLocalFilePath = "C:\SD_Zutatentext.CSV"

        clsMethods.CreateCSVFile(strEsperaZutatentextCSV, strEsperaZutatentextLocalFilePath, False)

        DelaymSeconds(200)

        CopyFileToEspera(strEsperaZutatentextLocalFilePath, strEsperaZutatentextTargetFilePath)

        strEsperaWerbetextTargetFilePath = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_Werbetext.CSV"
        strEsperaWerbetextLocalFilePath = "C:\SD_Werbetext.CSV"

        clsMethods.CreateCSVFile(strEsperaWerbetextCSV, strEsperaWerbetextLocalFilePath, False)

        DelaymSeconds(200)

        CopyFileToEspera(strEsperaWerbetextLocalFilePath, strEsperaWerbetextTargetFilePath)

        strEsperaAufrufTargetFilePath = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_AufrufDaten.CSV"
        strEsperaAufrufLocalFilePath = "C:\SD_AufrufDaten.CSV"

        clsMethods.CreateCSVFile(strEsperaAufrufCSV, strEsperaAufrufLocalFilePath, False)

        DelaymSeconds(200)

        CopyFileToEspera(strEsperaAufrufLocalFilePath, strEsperaAufrufTargetFilePath)


    End Sub


    ''' <summary>
    ''' Builds and sends the product call file for one configuration code and leaves the ingredient
    ''' and nutrition files alone. Optional barcode columns, the second flag column and ten foreign
    ''' text columns appear in the header only under the same conditions that add their values to
    ''' each row. A new optional column must therefore go into the header and into all row blocks
    ''' alike. One row is always written, and a second one when g_lngCurrentCustomerOEMID is 10 or
    ''' 12.
    ''' </summary>
    Public Shared Sub DownloadProductToEsperaFieldsOverride(ByVal intCodeConfig As Integer, ByVal objProduct As clsProductEntity)
        Try
            Dim strEsperaAufrufCSVBody As String

            Dim strEsperaAufrufTargetFilePath As String
            Dim strEsperaAufrufLocalFilePath As String

            ' Defaults kept when intCodeConfig is in neither list below: barcode number "50",
            ' label format 1, an empty EAN flag and article, and no fixed weight or unit price. In
            ' that case, and for codes 2, 7, 8 and 9, intAufrufID stays 0.
            Dim strProductGTIN As String = "50"
            Dim strProductGTINWithWeight As String = ""
            Dim strProductGTIN2 As String = ""
            Dim strProductGTIN2WithWeight As String = ""
            Dim strProductGTIN3 As String = ""
            Dim strProductGTIN3WithWeight As String = ""
            Dim strProductGTIN4 As String = ""
            Dim strProductGTIN4WithWeight As String = ""
            Dim strProductTextBarcodeText1 As String = ""
            Dim strProductTextBarcodeText1WithWeight As String = ""
            Dim strProductTextBarcodeText2 As String = ""
            Dim strProductTextBarcodeText2WithWeight As String = ""
            Dim intLabelFormatID As Integer = 1
            Dim intAufrufID As Integer
            Dim StrEAN13Flag As String = ""
            Dim strEAN13Flag2 As String = ""
            Dim strEAN13Product As String = ""
            Dim strProductLabel As String()
            Dim strProductLabelForeign As String()
            Dim strProductNutrientForeign As String()
            Dim strItemPerPackText As String = ""
            Dim intSortingOffSet As Integer = 0             '(0 weight based, rest fixed weight)
            Dim strSortingMode As String = "0"
            Dim intDate2 As Integer = g_intEsperaDate2OffSet
            Dim strProductWeightMin As String = "0"
            Dim strProductWeightMax As String = "0"
            Dim strProductWeightFixed As String = ""
            Dim strProductWeightText As String = ""
            Dim strProductUnitPrice As String = ""
            Dim strProductPackage As String = ""
            Dim strProductPrice As String = "0"
            Dim intCurrentOffSet As Integer = 0
            Dim strEsperaEAN13Barcode As String = ""
            Dim strBatchNo As String = ""
            Dim strOrderNrText As String = ""
            Dim strRemainingTrayAmount As String = ""
            Dim strZTotal As String = ""


            ' The production record for this product and computer gets the current tray size and
            ' OEM id before anything is built. If that update throws, no file is written; if a
            ' later step throws, the record has already changed.
            Dim Espera_TrayParameters As New List(Of SqlParameter)
            Espera_TrayParameters.Add(New SqlParameter("@fldProductProductionTraySizeID", g_strTraySizeID))
            Espera_TrayParameters.Add(New SqlParameter("@fldProductProductionConfigCodeID", g_lngCurrentCustomerOEMID.ToString))
            Call clsDbPCSProductProduction.Update(objProduct.ProductCode, g_strComputerName, Espera_TrayParameters.ToArray())

            ' Client "AVB" always uses ProductDescription. Any other client uses the retail-ready
            ' description in retail-ready mode or when the always flag is set, provided it is not
            ' blank after trimming, and ProductDescription otherwise. Indexes 0 to 2 of the result
            ' are read later.
            If g_strClientName.Trim.ToUpper = "AVB" Then
                strProductLabel = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
            Else
                If g_blnRetailReadyMode = True Or g_blnUseRetailReadyDescriptionAlways = True Then
                    'below is 4 lane retail ready
                    If objProduct.ProductDescriptionRetailReady.Trim.Length > 0 Then
                        strProductLabel = SplitStringToRowsArray(objProduct.ProductDescriptionRetailReady, g_intLabelItemDescMaxLineLength)
                    Else
                        strProductLabel = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
                    End If
                Else
                    'basic
                    strProductLabel = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
                End If
            End If

            ' The foreign arrays are filled only when the foreign-language flag is set, and every
            ' later read of them is guarded by the same flag. The foreign description is flattened
            ' and split by length. The foreign nutrient text is either split at each line feed,
            ' keeping the breaks already in it, or flattened and split by length. Indexes 0 to 2
            ' and 0 to 6 are read later.
            If g_blnUseLabelForeignLanguage Then
                strProductLabelForeign = SplitStringToRowsArray(objProduct.ProductDescriptionForeign.Replace(vbNewLine, "").Replace(Chr(13) & Chr(10), "").Replace(vbTab, "").Replace(vbLf, ""), g_intLabelItemDescForeignMaxLineLength)
                If g_blnLabelIngredientForeignDevidedByVbNewLine Then
                    strProductNutrientForeign = SplitStringToRowsArrayByDelimiter(objProduct.ProductNutrientForeign, vbLf)
                Else
                    strProductNutrientForeign = SplitStringToRowsArray(objProduct.ProductNutrientForeign.Replace(vbNewLine, "").Replace(Chr(13) & Chr(10), "").Replace(vbLf, ""), g_intLabelIngredientForeignMaxLineLength)
                End If
            End If

            ' The global prefix followed by CurrentItemPersPack; this text fills
            ' AR_Artikeltext6Zeile.
            strItemPerPackText = g_strItemPerPackPrefix & objProduct.CurrentItemPersPack

            strEsperaEAN13Barcode = objProduct.ProductEANBarcode

            ' Configuration codes 1, 3, 4, 5, 6, 10, 11 and 12 get the full barcode and EAN setup,
            ' split by whether the product is weight based. Codes 2, 7, 8 and 9 only switch to the
            ' nutrition label format and keep the other defaults.
            If intCodeConfig = 1 Or intCodeConfig = 3 Or intCodeConfig = 4 Or intCodeConfig = 5 Or intCodeConfig = 6 Or intCodeConfig = 10 Or intCodeConfig = 11 Or intCodeConfig = 12 Then
                'Weight based Product
                If objProduct.ProductWeightBased = True Then
                    intSortingOffSet = 0
                    intLabelFormatID = g_strLabelFormatWeightBaseID
                    intAufrufID = g_strLabelFormatSubWeightBaseID
                    strProductGTIN = g_strLabelFormatWeightBaseBarcodeNo
                    strProductGTINWithWeight = g_strLabelFormatSubWeightBaseBarcodeNo
                    strProductGTIN2 = g_strLabelFormatWeightBaseBarcodeNo2
                    strProductGTIN2WithWeight = g_strLabelFormatSubWeightBaseBarcodeNo2
                    strProductGTIN3 = g_strLabelFormatWeightBaseBarcodeNo3
                    strProductGTIN3WithWeight = g_strLabelFormatSubWeightBaseBarcodeNo3
                    strProductGTIN4 = g_strLabelFormatWeightBaseBarcodeNo4
                    strProductGTIN4WithWeight = g_strLabelFormatSubWeightBaseBarcodeNo4
                    strProductTextBarcodeText1 = g_strLabelFormatWeightBaseBarcodeText1
                    strProductTextBarcodeText1WithWeight = g_strLabelFormatSubWeightBaseBarcodeText1
                    strProductTextBarcodeText2 = g_strLabelFormatWeightBaseBarcodeText2
                    strProductTextBarcodeText2WithWeight = g_strLabelFormatSubWeightBaseBarcodeText2
                    strSortingMode = g_intEsperaSortingModeWeightBased

                    ' EAN-13 article from the customer code. With an article length of 6 the
                    ' default flag is used and the code is zero-padded and cut to its last 6
                    ' digits, so "123" gives "000123". For any other length the flag is the code's
                    ' first two characters and the article its last 4 or 5 digits: "2112345" with
                    ' length 5 gives flag "21" and article "12345".
                    If g_blnUseProductCustCodeForEAN13Article = True Then

                        If g_strLabelEAN13ArticleLength = 6 Then

                            StrEAN13Flag = g_strLabelEAN13FlagNoDefault
                            strEAN13Product = Microsoft.VisualBasic.Right((objProduct.ProductCustCode).PadLeft(g_strLabelEAN13ArticleLength, "0"), g_strLabelEAN13ArticleLength)
                        Else
                            StrEAN13Flag = Microsoft.VisualBasic.Left(objProduct.ProductCustCode, 2)
                            If g_strLabelEAN13ArticleLength = "4" Then
                                strEAN13Product = Microsoft.VisualBasic.Right((objProduct.ProductCustCode).PadLeft(4, "0"), 4)
                            Else
                                strEAN13Product = Microsoft.VisualBasic.Right((objProduct.ProductCustCode).PadLeft(5, "0"), 5)
                            End If


                        End If

                    Else
                        ' Without the customer-code option the article is the first N characters
                        ' of ProductCode, with N parsed from g_strLabelEAN13ArticleLength. When
                        ' that parse gives 0, Left returns an empty article.
                        StrEAN13Flag = g_strLabelEAN13FlagNoDefault
                        strEAN13Product = Microsoft.VisualBasic.Left(objProduct.ProductCode, clsMethods.ParseInteger(g_strLabelEAN13ArticleLength, 0))


                    End If

                    ' Weight-based products carry no fixed weight or unit price, so both columns
                    ' are sent as empty quoted strings.
                    strProductWeightFixed = ""
                    strProductUnitPrice = ""

                Else
                    ' Fixed-weight products start with 4 in AR_FestwertMode and use the
                    ' fixed-weight label and barcode settings. The always-normal-price setting
                    ' resets the offset to 0 and uses the weight-based sorting mode. The offset is
                    ' reset to 0 again later whenever weight sorting limits are applied.
                    intSortingOffSet = 4
                    intLabelFormatID = g_strLabelFormatFixedWeightID
                    intAufrufID = g_strLabelFormatSubFixedWeightID
                    strProductGTIN = g_strLabelFormatFixedWeightBarcodeNo
                    strProductGTINWithWeight = g_strLabelFormatSubFixedWeightBarcodeNo
                    strProductGTIN2 = g_strLabelFormatFixedWeightBarcodeNo2
                    strProductGTIN2WithWeight = g_strLabelFormatSubFixedWeightBarcodeNo2
                    strProductGTIN3 = g_strLabelFormatFixedWeightBarcodeNo3
                    strProductGTIN3WithWeight = g_strLabelFormatSubFixedWeightBarcodeNo3
                    strProductGTIN4 = g_strLabelFormatFixedWeightBarcodeNo4
                    strProductGTIN4WithWeight = g_strLabelFormatSubFixedWeightBarcodeNo4
                    strProductTextBarcodeText1 = g_strLabelFormatFixedWeightBarcodeText1
                    strProductTextBarcodeText1WithWeight = g_strLabelFormatSubFixedWeightBarcodeText1
                    strProductTextBarcodeText2 = g_strLabelFormatFixedWeightBarcodeText2
                    strProductTextBarcodeText2WithWeight = g_strLabelFormatSubFixedWeightBarcodeText2
                    strSortingMode = g_intEsperaSortingModeFixedWeight
                    If g_blnEsperaNormalPriceLabellingAlways = True Then
                        intSortingOffSet = 0
                        strSortingMode = g_intEsperaSortingModeWeightBased
                    End If


                    ' Client "TMB" builds its EAN from the product's own barcode. For a barcode
                    ' starting with "2" or "02", the flag comes from the customer code. The
                    ' article is then the code's last five digits plus the retail-ready price in
                    ' cents, padded to five digits: code "21345" and price 12.5 give flag "21" and
                    ' article "2134501250". Other barcodes supply their own first two and last ten
                    ' characters.
                    If g_strClientName = "TMB" Then
                        If strEsperaEAN13Barcode.StartsWith("2") Or strEsperaEAN13Barcode.StartsWith("02") Then
                            ' flag is the first 2 letters of the customer code
                            StrEAN13Flag = Left(objProduct.ProductCustCode, 2)

                            ' this is the sub string 
                            strEAN13Product = Microsoft.VisualBasic.Right((objProduct.ProductCustCode).PadLeft(5, "0"), 5)
                            ' append the retail ready price
                            ' format the price without the .
                            Dim FormattedProductPriceRetailReady = Replace(Format(objProduct.ProductPriceRetailReady, "0.00"), ".", "").PadLeft(5, "0")
                            strEAN13Product = strEAN13Product & FormattedProductPriceRetailReady
                        Else
                            StrEAN13Flag = Left(strEsperaEAN13Barcode, 2)
                            strEAN13Product = Microsoft.VisualBasic.Right(strEsperaEAN13Barcode, 10)
                        End If

                    ElseIf g_blnUseProductEAN13ForEAN13ArticleFixedWeight = True Then


                        ' An 11-digit barcode starting with "2" gets a leading zero so that the 2
                        ' + 10 split below covers it: "21234567890" becomes "021234567890", giving
                        ' flag "02" and article "1234567890".
                        If strEsperaEAN13Barcode.Length = 11 And strEsperaEAN13Barcode.StartsWith("2") Then
                            ' pad 11 digit barcodes with a leading zero
                            strEsperaEAN13Barcode = "0" & strEsperaEAN13Barcode
                        End If

                        StrEAN13Flag = Microsoft.VisualBasic.Left(strEsperaEAN13Barcode, 2)
                        strEAN13Product = Microsoft.VisualBasic.Right(strEsperaEAN13Barcode, 10)

                    Else
                        StrEAN13Flag = g_strLabelEAN13FlagNoDefault
                        strEAN13Product = Microsoft.VisualBasic.Left(objProduct.ProductCode, clsMethods.ParseInteger(g_strLabelEAN13ArticleLength, 0))
                    End If

                    ' Unit price is the price divided by the fixed weight: retail-ready price
                    ' 12.00 and weight 0.5 give "24.00" and a fixed weight of "0,500", with any
                    ' point replaced by a comma. A zero or negative weight skips the division and
                    ' sends the plain price with "1,000" as the weight.
                    If g_blnRetailReadyMode = True Then
                        If objProduct.ProductFixedWeightRetailReady > 0 Then
                            strProductUnitPrice = CStr(Format(objProduct.ProductPriceRetailReady / objProduct.ProductFixedWeightRetailReady, "0.00"))
                            strProductWeightFixed = Replace(Format(objProduct.ProductFixedWeightRetailReady, "0.000"), ".", ",")
                        Else
                            strProductUnitPrice = CStr(Format(objProduct.ProductPriceRetailReady, "0.00"))
                            strProductWeightFixed = "1,000"
                        End If
                        ' Runs only when the customer-code option for fixed weight is off. The
                        ' article is cut to its first six characters and the price in cents,
                        ' padded to four digits, is appended: "1234567" and 3.99 give
                        ' "1234560399". An article shorter than six characters makes Remove throw.
                        If g_blnAddPriceToFixedWeightBarcode = True And g_blnUseProductCustCodeForEAN13ArticleFixedWeight = False Then

                            ' add the price to the EAN 13 article
                            strEAN13Product = strEAN13Product.Remove(6)
                            Dim FormattedPrice = Format(objProduct.ProductPriceRetailReady, "0.00")
                            strEAN13Product = strEAN13Product & (Replace(FormattedPrice, ".", "")).PadLeft(4, "0")

                        End If

                    Else
                        ' Outside retail-ready mode the same unit-price and fixed-weight rules use
                        ' ProductPrice and ProductFixedWeight, and no price is added to the EAN
                        ' article.
                        If objProduct.ProductFixedWeight > 0 Then
                            strProductUnitPrice = CStr(Format(objProduct.ProductPrice / objProduct.ProductFixedWeight, "0.00"))
                            strProductWeightFixed = Replace(Format(objProduct.ProductFixedWeight, "0.000"), ".", ",")

                        Else
                            strProductUnitPrice = CStr(Format(objProduct.ProductPrice, "0.00"))
                            strProductWeightFixed = "1,000"
                        End If



                    End If
                End If


            ElseIf intCodeConfig = 2 Or intCodeConfig = 7 Or intCodeConfig = 8 Or intCodeConfig = 9 Then
                intLabelFormatID = g_strLabelFormatNutritionID
            End If

            ' The second flag column carries the full product EAN barcode. The header and every
            ' row include it only while g_blnEnableLabelEAN13Flag2 is set.
            If g_blnEnableLabelEAN13Flag2 = True Then
                strEAN13Flag2 = objProduct.ProductEANBarcode
            End If

            strProductPackage = objProduct.CurrentPackage
            intCurrentOffSet = objProduct.CurrentOffset

            ' Price, package and the date offset come from the Current properties. The minimum
            ' weight at two decimals later fills AR_Listentext1Zeile, so 0.457 gives "0.46".
            strProductPrice = Format(objProduct.CurrentPrice, "0.00")

            strProductWeightText = Format(objProduct.ProductMinWeight, "0.00")

            ' Sorting mode precedence: with min/max rejection off, the global sorting mode always
            ' wins. With it on, a non-zero global mode wins, and a zero global mode keeps the
            ' weight-based or fixed-weight mode chosen above.
            If g_blnEnableMinMaxRejection = False Then
                strSortingMode = g_intEsperaSortingModeID
            ElseIf g_intEsperaSortingModeID <> 0 Then
                strSortingMode = g_intEsperaSortingModeID
            End If

            ' Sorting limits are sent only when the mode is not "0" and both minimum and maximum
            ' weight are non-zero; the fixed-weight offset is then reset to 0. A non-zero mode
            ' with min 0.45 and max 0.55 gives "0.450" and "0.550" with AR_FestwertMode 0. A
            ' maximum of 0 forces mode "0" and limits of "0.000".
            If strSortingMode = "0" Or objProduct.ProductMinWeight = 0 Or objProduct.ProductMaxWeight = 0 Then
                strSortingMode = "0"
                strProductWeightMin = "0.000"
                strProductWeightMax = "0.000"
            Else
                intSortingOffSet = 0
                strProductWeightMin = Format(objProduct.ProductMinWeight, "0.000")
                strProductWeightMax = Format(objProduct.ProductMaxWeight, "0.000")
            End If


            ' Z-total fills the two AR_VorwahlStückSumme columns with the remaining tray count and
            ' "1". Both stay empty otherwise.
            If g_blnEsperaEnableZTotal = True Then
                strRemainingTrayAmount = g_intNumOfRemainingTrays
                strZTotal = "1"
            End If
            ' The batch number follows assignment order, so the last enabled option wins: company
            ' batch lot over batch selection over batch transaction. The transaction form is the
            ' prefix, the two-digit year and the day of year padded to three digits, so day 7 ends
            ' in "007".
            If g_blnEnableBatchTransaction = True Then
                strBatchNo = g_strBatchNoPrefix & Date.Now.ToString("yy") & Date.Now.DayOfYear.ToString.PadLeft(3, "0")
            End If
            If g_blnEnableBatchSelection = True Then
                strBatchNo = objProduct.CurrentBatchNo
            End If

            'Optional Parameters (BatchLotNo, OrderDetailID)
            If g_blnCompanyEnableBatchLot = True Then
                strBatchNo = objProduct.CurrentOrderDetailBatchNo
                strOrderNrText = objProduct.CurrentOrderDetailLotNo

            End If


            ' The CoOL description is also stored in the global
            ' g_strCurrentProductCoOLDescription, which keeps the value from the product last sent
            ' through this sub.
            Dim strCoOLlogo As String

            strCoOLlogo = ""
            g_strCurrentProductCoOLDescription = objProduct.ProductCoOLDescription.Trim


            ' For products with a logo, CountryOfOriginLogoDetector receives the empty string and
            ' the CoOL percentage. The suffix is added only if the string is non-blank after that
            ' call, and the result fills AR_BitMap.
            If objProduct.ProductCoOLHasLogo Then
                CountryOfOriginLogoDetector(strCoOLlogo, objProduct.ProductCoOLPercentage)
                If strCoOLlogo.Trim.Length > 0 Then
                    strCoOLlogo = strCoOLlogo & g_strLabelFormatCoOLLogoSuffix
                End If
            End If

            ' Despite its name, StrBitMap fills the SYS_COMMAND column, while the CoOL logo fills
            ' AR_BitMap. Printer "2" is used only when the bypass flag is set and the code is 5 or
            ' 10; otherwise printer "1".
            Dim StrBitMap As String = "U/I"
            Dim strPriterNumber = "1"
            If g_blnBypass1stPrinter = True And (intCodeConfig = 5 Or intCodeConfig = 10) Then
                strPriterNumber = "2"
            End If

            ' The header is built here. Each optional If adds a column name, and a matching If in
            ' every row block adds its value, so header and rows keep the same column count.
            strEsperaAufrufCSVBody = """AR_AufrufNr"","
            strEsperaAufrufCSVBody += """AR_EtikettenformatNr"","
            strEsperaAufrufCSVBody += """AR_PackNr"","
            strEsperaAufrufCSVBody += """AR_Drucker"","
            strEsperaAufrufCSVBody += """AR_Tara"","
            strEsperaAufrufCSVBody += """AR_Grundpreis"","
            strEsperaAufrufCSVBody += """AR_FixBetrag"","
            strEsperaAufrufCSVBody += """AR_FestwertMode"","
            strEsperaAufrufCSVBody += """AR_BarcodeNr"","
            If strProductGTIN2.Trim <> "" Then
                strEsperaAufrufCSVBody += """AR_BarcodeNr2"","
            End If
            If strProductGTIN3.Trim <> "" Then
                strEsperaAufrufCSVBody += """AR_BarcodeNr3"","
            End If
            If strProductGTIN4.Trim <> "" Then
                strEsperaAufrufCSVBody += """AR_BarcodeNr4"","
            End If
            If strProductTextBarcodeText1.Trim <> "" Then
                strEsperaAufrufCSVBody += """AR_TextBarcodeNr"","
            End If
            If strProductTextBarcodeText2.Trim <> "" Then
                strEsperaAufrufCSVBody += """AR_TextBarcodeNr2"","
            End If
            strEsperaAufrufCSVBody += """AR_BarcodeFlags"","
            If g_blnEnableLabelEAN13Flag2 = True Then
                strEsperaAufrufCSVBody += """AR_BarcodeFlags2"","
            End If
            strEsperaAufrufCSVBody += """AR_BarcodeArtikelnummer"","
            strEsperaAufrufCSVBody += """AR_Artikeltext1Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext2Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext3Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext4Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext5Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext6Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext7Zeile"","
            strEsperaAufrufCSVBody += """AR_Artikeltext8Zeile"","
            If g_blnUseLabelForeignLanguage = True Then
                strEsperaAufrufCSVBody += """AR_Artikeltext11Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext12Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext13Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext14Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext15Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext16Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext17Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext18Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext19Zeile"","
                strEsperaAufrufCSVBody += """AR_Artikeltext20Zeile"","
            End If
            strEsperaAufrufCSVBody += """AR_Sortierart"","
            strEsperaAufrufCSVBody += """AR_SortMinGewicht"","
            strEsperaAufrufCSVBody += """AR_SortMaxGewicht"","
            strEsperaAufrufCSVBody += """AR_SortFixGewicht"","
            strEsperaAufrufCSVBody += """AR_FixGewicht"","
            strEsperaAufrufCSVBody += """AR_Haltbarkeitsdatum"","
            strEsperaAufrufCSVBody += """AR_Haltbarkeitsdatum2"","
            strEsperaAufrufCSVBody += """AR_Haltbarkeitsdatum3"","
            strEsperaAufrufCSVBody += """AR_Listentext1Zeile"","
            strEsperaAufrufCSVBody += """AR_Listentext2Zeile"","
            strEsperaAufrufCSVBody += """AR_Listentext3Zeile"","
            strEsperaAufrufCSVBody += """AR_Listentext4Zeile"","
            strEsperaAufrufCSVBody += """AR_VorwahlStückSumme1"","
            strEsperaAufrufCSVBody += """AR_VorwahlStückSumme2"","
            strEsperaAufrufCSVBody += """AR_EAN01"","
            strEsperaAufrufCSVBody += """AR_BitMap"","
            strEsperaAufrufCSVBody += """SYS_COMMAND""" + vbNewLine

            ' The first row is keyed by CurrentEsperaPID, not by the pre-PID used by the other
            ' builders. The tray size top ID fills AR_PackNr, the price fills both AR_Grundpreis
            ' and AR_FixBetrag, and the sorting offset fills AR_FestwertMode.
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody + objProduct.CurrentEsperaPID.ToString + ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & intLabelFormatID & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody + g_strTraySizeTopID & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strPriterNumber.ToString & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & Format(objProduct.CurrentTareWeight, "0.000") & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPrice & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPrice & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & intSortingOffSet & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN & ","
            If strProductGTIN2.Trim <> "" Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN2 & ","
            End If
            If strProductGTIN3.Trim <> "" Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN3 & ","
            End If
            If strProductGTIN4.Trim <> "" Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN4 & ","
            End If
            If strProductTextBarcodeText1.Trim <> "" Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductTextBarcodeText1 & ","
            End If
            If strProductTextBarcodeText2.Trim <> "" Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductTextBarcodeText2 & ","
            End If
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & StrEAN13Flag & """" & ","
            If g_blnEnableLabelEAN13Flag2 = True Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strEAN13Flag2 & """" & ","
            End If
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strEAN13Product & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(0) & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(1) & """" & ","
            ' With the customer-name option, the third text line holds g_strCurrentCustomerSMS.
            ' Client "TMB" in application mode 0 leaves it empty, and the extra robot rows below
            ' make no such exception.
            If g_blnUseCommodityLine3AsCustomerName Then
                If g_strClientName = "TMB" AndAlso g_ApplicationMode = 0 Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & "" & """" & ","
                Else
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & g_strCurrentCustomerSMS & """" & ","
                End If
            Else
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(2) & """" & ","
            End If

            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPackage & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductUnitPrice & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strItemPerPackText & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCoOLDescription & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCoOLPercentage & """" & ","
            If g_blnUseLabelForeignLanguage = True Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(0).Trim & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(1).Trim & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(2).Trim & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(0) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(1) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(2) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(3) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(4) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(5) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(6) & """" & ","
            End If
            ' From here the columns run Sortierart, min and max, then the fixed weight twice, in
            ' AR_SortFixGewicht and AR_FixGewicht. CurrentOffset then fills AR_Haltbarkeitsdatum
            ' and the global date-2 offset fills AR_Haltbarkeitsdatum2.
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strSortingMode & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightMin & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightMax & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightFixed & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightFixed & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intCurrentOffSet & """" & ","

            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intDate2 & """" & ","

            ' AR_Haltbarkeitsdatum3 repeats the date-1 offset only when that setting is on.
            ' Otherwise, and always in the robot rows, it is "0".
            If g_blnUseEsperaDate1ForDate3OffSet = True Then
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intCurrentOffSet & """" & ","
            Else
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & "0" & """" & ","
            End If

            ' The four AR_Listentext columns receive the minimum weight text, the batch number,
            ' the product code and the order number text. AR_EAN01 receives the pre-PID.
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightText & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strBatchNo & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCode & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strOrderNrText & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strRemainingTrayAmount & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strZTotal & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.CurrentEsperaPrePID & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strCoOLlogo & """" & ","
            strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & StrBitMap & """" & vbNewLine

            ' The test reads g_lngCurrentCustomerOEMID rather than intCodeConfig. The extra row
            ' repeats the first row's columns with id pre-PID & "02", so 123 gives 12302, the same
            ' id as the 02 row from CreateEsperaProductValueCSVLines. It uses the nutrition label
            ' format, the bottom tray size, the bottom printer, and the global current tare weight
            ' instead of the product's.
            If g_lngCurrentCustomerOEMID = 10 Then
                ' robot bottom label

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & objProduct.CurrentEsperaPrePID.ToString & "02" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & g_strLabelFormatNutritionID & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & g_strTraySizeBottomID & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & CStr(g_intBottomLabelPrinterNumber) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & Format(g_sngCurrentTareWeight, "0.000") & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPrice & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPrice & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & intSortingOffSet & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN & ","
                If strProductGTIN2.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN2 & ","
                End If
                If strProductGTIN3.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN3 & ","
                End If
                If strProductGTIN4.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN4 & ","
                End If
                If strProductTextBarcodeText1.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductTextBarcodeText1 & ","
                End If
                If strProductTextBarcodeText2.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductTextBarcodeText2 & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & StrEAN13Flag & """" & ","
                If g_blnEnableLabelEAN13Flag2 = True Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strEAN13Flag2 & """" & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strEAN13Product & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(0) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(1) & """" & ","
                If g_blnUseCommodityLine3AsCustomerName Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & g_strCurrentCustomerSMS & """" & ","
                Else
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(2) & """" & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPackage & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductUnitPrice & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strItemPerPackText & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCoOLDescription & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCoOLPercentage & """" & ","
                If g_blnUseLabelForeignLanguage = True Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(0).Trim & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(1).Trim & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(2).Trim & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(0) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(1) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(2) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(3) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(4) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(5) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(6) & """" & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strSortingMode & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightMin & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightMax & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightFixed & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightFixed & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intCurrentOffSet & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intDate2 & """" & ","

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & "0" & """" & ","

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightText & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strBatchNo & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCode & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strOrderNrText & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strRemainingTrayAmount & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strZTotal & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.CurrentEsperaPrePID & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strCoOLlogo & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & StrBitMap & """" & vbNewLine
            End If

            ' OEM id 12 adds a row with id pre-PID & "03" and intAufrufID as the label format. Its
            ' barcode columns use the WithWeight values, but each is still gated on the plain
            ' value being non-blank, which matches the header built from the plain values.
            If g_lngCurrentCustomerOEMID = 12 Then

                ' robot right label

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & objProduct.CurrentEsperaPrePID & "03" & ","

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & intAufrufID & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & g_strTraySizeBottomID & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & CStr(g_intBottomLabelPrinterNumber) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & Format(g_sngCurrentTareWeight, "0.000") & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPrice & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPrice & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & intSortingOffSet & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTINWithWeight & ","
                If strProductGTIN2.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN2WithWeight & ","
                End If
                If strProductGTIN3.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN3WithWeight & ","
                End If
                If strProductGTIN4.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductGTIN4WithWeight & ","
                End If
                If strProductTextBarcodeText1.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductTextBarcodeText1WithWeight & ","
                End If
                If strProductTextBarcodeText2.Trim <> "" Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & strProductTextBarcodeText2WithWeight & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & StrEAN13Flag & """" & ","
                If g_blnEnableLabelEAN13Flag2 = True Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strEAN13Flag2 & """" & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strEAN13Product & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(0) & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(1) & """" & ","
                If g_blnUseCommodityLine3AsCustomerName Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & g_strCurrentCustomerSMS & """" & ","
                Else
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabel(2) & """" & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductPackage & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductUnitPrice & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strItemPerPackText & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCoOLDescription & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCoOLPercentage & """" & ","
                If g_blnUseLabelForeignLanguage = True Then
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(0).Trim & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(1).Trim & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductLabelForeign(2).Trim & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(0) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(1) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(2) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(3) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(4) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(5) & """" & ","
                    strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductNutrientForeign(6) & """" & ","
                End If
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strSortingMode & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightMin & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightMax & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightFixed & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightFixed & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intCurrentOffSet & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & intDate2 & """" & ","

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & "0" & """" & ","

                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strProductWeightText & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strBatchNo & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.ProductCode & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strOrderNrText & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strRemainingTrayAmount & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strZTotal & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & objProduct.CurrentEsperaPrePID & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & strCoOLlogo & """" & ","
                strEsperaAufrufCSVBody = strEsperaAufrufCSVBody & """" & StrBitMap & """" & vbNewLine

            End If

            ' Only SD_AufrufDaten.CSV is written here, to the same local and share paths that
            ' DownloadProductSingleToEspera uses, so each of the two subs replaces that file's
            ' contents.
            strEsperaAufrufLocalFilePath = "C:\SD_AufrufDaten.CSV"

            clsMethods.CreateCSVFile(strEsperaAufrufCSVBody, strEsperaAufrufLocalFilePath, False)

            strEsperaAufrufTargetFilePath = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_AufrufDaten.CSV"

            CopyFileToEspera(strEsperaAufrufLocalFilePath, strEsperaAufrufTargetFilePath)

        Catch ex As Exception
            ' Throw ex passes the same exception on, but its stack trace then starts at this line
            ' rather than where it was raised.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Sends one free-text row for the product in SD_FreieTextePIDCID.CSV, keyed by
    ''' CurrentEsperaPID with 0 in AR_KundenNr. The three free lines hold the items per pack, a
    ''' 13-character article number and the customer code.
    ''' </summary>
    Public Shared Sub DownloadProductFreeTextToEsperaOverride(ByVal objProduct As clsProductEntity)

        Try


            Dim strEsperaFreieTextCSV As String

            Dim strEsperaFreieTextTargetFilePath As String
            Dim strEsperaFreieTextLocalFilePath As String
            Dim StrBitMap As String = "U/I"

            Dim strArticleNr As String = ""

            ' The article number starts with "9" for weight-based products and "1" otherwise, then
            ' adds the EAN barcode zero-padded to 12 characters. A fixed-weight product with
            ' barcode "12345" gives "1000000012345". A barcode longer than 12 characters is not
            ' cut, so the number grows longer.
            If objProduct.ProductWeightBased = True Then
                strArticleNr = "9"
            Else
                strArticleNr = "1"
            End If

            strArticleNr = strArticleNr & objProduct.ProductEANBarcode.ToString.PadLeft(12, "0")

            strEsperaFreieTextCSV = """AR_AufrufNr"","
            strEsperaFreieTextCSV = strEsperaFreieTextCSV & """AR_KundenNr"","
            strEsperaFreieTextCSV = strEsperaFreieTextCSV & """FR_FreieZeile1"","
            strEsperaFreieTextCSV = strEsperaFreieTextCSV & """FR_FreieZeile2"","
            strEsperaFreieTextCSV = strEsperaFreieTextCSV & """FR_FreieZeile3"","
            strEsperaFreieTextCSV = strEsperaFreieTextCSV & """SYS_COMMAND""" & vbNewLine
            ' CType("0", Integer) writes 0, the item count is padded to two characters so 6
            ' becomes "06", and "U/I" fills SYS_COMMAND.
            strEsperaFreieTextCSV = strEsperaFreieTextCSV & objProduct.CurrentEsperaPID.ToString & "," & CType("0", Integer) & "," & """" & objProduct.CurrentItemPersPack.ToString.PadLeft(2, "0") & """," & """" & strArticleNr & """," & """" & objProduct.ProductCustCode & """," & """" & StrBitMap & """" & vbNewLine

            ' Local and share file names match, and the local file is overwritten on each call.
            strEsperaFreieTextLocalFilePath = "C:\SD_FreieTextePIDCID.CSV"

            clsMethods.CreateCSVFile(strEsperaFreieTextCSV, strEsperaFreieTextLocalFilePath, False)

            strEsperaFreieTextTargetFilePath = "\\" & g_strEsperaIPAddress & "\Espera\Import\Slave\SD_FreieTextePIDCID.CSV"

            CopyFileToEspera(strEsperaFreieTextLocalFilePath, strEsperaFreieTextTargetFilePath)

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region



#End Region

End Class
