' Turns the current product's module globals into a positional CSV command for the weighing
' machine and delivers it there. The download routine first settles the label format, weight mode,
' barcode number and barcode digits by branching on DBC mode, retail-ready mode, customer OEM and
' whether the product is weight based. It then writes a 26-column header and one top-label row,
' and adds a bottom-label row or a third row for two particular OEM values. The text is written to
' a fixed local file, the routine waits one second, and the file is copied to the import share on
' the host named by the clnIPAddress setting. A separate function returns a different, 31-column
' header line on its own.
Imports System.Threading
Imports Newtonsoft.Json

Partial Module mdlMain

    Public g_strMELTENEXBatchNoPrefix As String

    ''' <summary>
    ''' Sends the current product to the weighing machine. It builds a CSV with a header and a
    ''' top-label row, plus a bottom-label row for MELTENEX and a third row for Vinces_Foodservice.
    ''' The file is saved locally, copied to the machine's import share, and its timings are logged.
    ''' All inputs come from module globals except the call number, which is passed in.
    ''' </summary>
    Public Sub DownloadProductToEsperaFieldsOverride(lngEsperaProductCode As Long)
        Dim intWeightBase As Integer = Nothing
        Dim intSubWeightBase As Integer
        Dim intBarcodeNo As Integer
        Dim intSubBarcodeNo As Integer
        Dim strEAN13Blockcode As String
        Dim strEAN13ArticleCode As String
        Dim strItemPrice As String
        Dim strRingArtikelCommand As String
        Dim strItemPriceLabel As String
        Dim strFixWeightLabel As String
        Dim strMinWeightLabel As String
        Dim strWorkGroup As String
        Dim strTotalPieces As String
        Dim strRemainingTrays As String
        Dim strSortOrder As String
        Dim intPricePerPacksLabelFormat As Integer
        Dim strCommand As String
        Dim strLogString As String
        Dim strLogString1 As String
        Dim strEAN14 As String
        Dim strToCMD As String
        Dim strDestinationFolderPath As String
        Try

            ' Each label field starts empty or zero so that any branch which never sets it still
            ' writes an empty quoted column, keeping every row at 26 fields; strItemPrice starts
            ' as "0" but both arms of the retail-ready check later overwrite it.
            intWeightBase = 0
            intSubWeightBase = 0
            intBarcodeNo = 0
            intSubBarcodeNo = 0
            strEAN13Blockcode = ""
            strEAN13ArticleCode = ""
            strItemPriceLabel = ""
            strItemPrice = "0"
            strFixWeightLabel = ""
            strMinWeightLabel = ""
            strWorkGroup = ""
            strTotalPieces = ""
            strRemainingTrays = ""
            strSortOrder = ""
            strEAN14 = ""

            ' The log text is built in stages with an HH:mm:ss.ff stamp per step and is only
            ' handed to the log once the copy has finished.
            strLogString = "[" & Format(Now, "HH:mm:ss.ff") & "] Start sending..." & vbCrLf

            'Process Weight Base Products
            intPricePerPacksLabelFormat = GetEsperaDefaultLabelFormat(g_lngCurrentCustomerOEMID)
            GetEsperaDefaultPackFormat(g_lngCurrentCustomerOEMID)


            'Get the Ring Article Code
            intBarcodeNo = 100

            ' Together with barcode number 100 set just above, these empty codes are what the rows
            ' carry when no customer branch fills them in.
            strEAN13Blockcode = ""
            strEAN13ArticleCode = ""

            ' The tray size update runs before any label data is assembled, so it has already
            ' happened if a later step throws.
            UpdateProductProductionMachineTraySizeID(g_strCurrentProductCode, GetDomainComputer(), g_strTraySizeID)

            Dim strProductDescArray() As String
            ' When the trimmed, upper-cased client name equals the hard-coded name, the standard
            ' description is always used; otherwise retail-ready mode prefers the retail-ready
            ' description and falls back to the standard one when it is blank. Rows 0 to 2 of the
            ' split result are read later, so the array needs at least three entries, or two when
            ' the third text line comes from the customer SMS field.
            If g_strClientName.Trim().ToUpper() = "MELTENEX" Then
                strProductDescArray = SplitStringToRowsArray(g_strCurrentProductDescription, g_intLabelItemDescMaxLineLength)
            Else
                If g_blnRetailReadyMode Then
                    If g_strCurrentProductRetailReadyDescription.Trim().Length > 0 Then
                        strProductDescArray = SplitStringToRowsArray(g_strCurrentProductRetailReadyDescription, g_intLabelItemDescMaxLineLength)
                    Else
                        strProductDescArray = SplitStringToRowsArray(g_strCurrentProductDescription, g_intLabelItemDescMaxLineLength)
                    End If
                Else
                    strProductDescArray = SplitStringToRowsArray(g_strCurrentProductDescription, g_intLabelItemDescMaxLineLength)
                End If

            End If

            ' Any count of 1 or less, including 0 or a negative value, prints "PIECES: 1"; 6 items
            ' gives "PIECES: 6".
            If g_intCurrentItemsPerPacks > 1 Then
                strTotalPieces = "PIECES: " & g_intCurrentItemsPerPacks
            Else
                strTotalPieces = "PIECES: 1"
            End If

            'Band1215==============================================================================================
            Dim strFinalPackage1215 As String = g_strCurrentPackage
            Dim strFinalOffset1215 As Integer = g_intCurrentOffset
            'Band1215==============================================================================================


            strFinalOffset1215 = g_intFinalOffset
            ' The shelf-life column takes g_intFinalOffset, assigned just above, not
            ' g_intCurrentOffset. In DBC mode only retail-ready mode changes anything; without it
            ' the label keeps the default format, barcode 100 and empty barcode digits.
            If g_blnEsperaDBCMode Then
                If g_blnRetailReadyMode Then 'Band1215
                    ' An empty retail-ready package text leaves the standard package in place.
                    If g_strCurrentPackageRetailReady <> "" Then
                        strFinalPackage1215 = g_strCurrentPackageRetailReady
                    End If
                    ' OEM values outside this list keep the default label format and the preset
                    ' barcode fields even in retail-ready DBC mode.
                    If g_lngCurrentCustomerOEMID = enumCustomer_OEM.KFL Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Luckins Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Heinemann Or
                    g_lngCurrentCustomerOEMID = enumCustomer_OEM.Musgrave Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Meadows_Seafoods Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.MELTENEX Then

                        intPricePerPacksLabelFormat = 10 'Default Format for sending PPP data to ESPERA

                        ' Because the format was just set to 10, only g_blnDBCLabelMode and the
                        ' weight-base check decide the result: with label mode on, a weight-base
                        ' product gets 8 and any other 9; with it off, a weight-base product keeps
                        ' 10 and any other gets 7.
                        If intPricePerPacksLabelFormat = 10 And g_blnDBCLabelMode = True Then

                            If CheckProductCodeWeightBase(g_strCurrentProductCode) = True Then
                                intPricePerPacksLabelFormat = 8 ' <-- Price Per pack with barcode
                            Else
                                intPricePerPacksLabelFormat = 9
                            End If

                        ElseIf intPricePerPacksLabelFormat = 10 And g_blnDBCLabelMode = False Then
                            If CheckProductCodeWeightBase(g_strCurrentProductCode) = False Then
                                intPricePerPacksLabelFormat = 7
                            End If
                        End If

                        If CheckProductCodeWeightBase(g_strCurrentProductCode) = True Then

                            intWeightBase = 0
                            intBarcodeNo = 1
                            ' Weight-base products take their barcode digits from the customer
                            ' code: a code of "2101234" gives block "21" and article "1234".
                            ' Single quotes in the product code are doubled so the value stays one
                            ' SQL string literal, and Left and Right return the whole string when
                            ' it is shorter than the requested length.
                            strEAN13Blockcode = Left(CStr(GetFieldFromTable("fldProductCustCode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 2)
                            strEAN13ArticleCode = Right(CStr(GetFieldFromTable("fldProductCustCode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 4)

                            strFixWeightLabel = ""
                            strItemPriceLabel = ""

                        Else

                            ' Fixed-weight products use weight mode 4, barcode 29 and the EAN
                            ' field split into its first 2 and last 10 characters.
                            intWeightBase = 4
                            intBarcodeNo = 29
                            strEAN13Blockcode = Left(CStr(GetFieldFromTable("fldProductEANBarcode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 2)

                            strEAN13ArticleCode = Right(CStr(GetFieldFromTable("fldProductEANBarcode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 10)

                            ' The fixed weight is printed with three decimals and a comma, so 0.75
                            ' becomes "0,750"; under a culture that already formats with a comma
                            ' the Replace has nothing to change.
                            strFixWeightLabel = Replace(Format(GetFieldFromTable("fldProductRetailReadyFixWeight", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"), "0.000"), ".", ",")
                            ' The unit price label is pack price divided by fixed weight, e.g.
                            ' 3.00 / 0.750 gives "4.00". Unlike the fixed-weight field, it is not
                            ' converted to a comma separator.
                            ' With no fixed weight, the label price falls back to the pack price.
                            Dim sngRetailReadyFixWeight As Single = CSng(GetFieldFromTable("fldProductRetailReadyFixWeight", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'"))
                            If sngRetailReadyFixWeight > 0 Then
                                strItemPriceLabel = Format(g_sngCurrentProductPriceRetailReady / sngRetailReadyFixWeight, "0.00")
                            Else
                                strItemPriceLabel = Format(g_sngCurrentProductPriceRetailReady, "0.00")
                            End If


                        End If
                    End If
                End If
            Else
                ' The EAN is read and trimmed for every non-DBC product but is used only by the
                ' fixed-weight branch below.
                strEAN14 = GetFieldFromTable("fldProductEANBarcode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'").ToString.Trim
                If g_lngCurrentCustomerOEMID = enumCustomer_OEM.KFL Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Heinemann Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Woolworths Or
                    g_lngCurrentCustomerOEMID = enumCustomer_OEM.Musgrave Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Meadows_Seafoods Or
                    g_lngCurrentCustomerOEMID = enumCustomer_OEM.MELTENEX Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Sainsbury Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Vinces_Foodservice Then

                    ' For these OEM values the label format, the sub-format for the third row and
                    ' both barcode numbers come from the configured label-format strings; CInt
                    ' throws on a non-numeric setting, which ends the run in the Catch.
                    If CheckProductCodeWeightBase(g_strCurrentProductCode) = True Then

                        intWeightBase = 0
                        intPricePerPacksLabelFormat = CInt(g_strLabelFormatWeightBaseID)
                        intSubWeightBase = CInt(g_strLabelFormatSubWeightBaseID)
                        intBarcodeNo = CInt(g_strLabelFormatWeightBaseBarcodeNo)
                        intSubBarcodeNo = CInt(g_strLabelFormatSubWeightBaseBarcodeNo)
                        strEAN13Blockcode = Left(CStr(GetFieldFromTable("fldProductCustCode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 2)
                        ' Only the exact setting "4" keeps the configured barcode number with a
                        ' 4-character article code; any other value, including empty, takes 5
                        ' characters and forces barcode number 30.
                        If g_strLabelEAN13ArticleLength = "4" Then
                            strEAN13ArticleCode = Right(CStr(GetFieldFromTable("fldProductCustCode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 4)
                        Else
                            strEAN13ArticleCode = Right(CStr(GetFieldFromTable("fldProductCustCode", "PRODUCT", "fldProductCode = '" & Replace(g_strCurrentProductCode, "'", "''") & "'")), 5)
                            intBarcodeNo = 30
                        End If

                        strFixWeightLabel = ""
                        strItemPriceLabel = ""

                    Else

                        intWeightBase = 4
                        intPricePerPacksLabelFormat = CInt(g_strLabelFormatFixedWeightID)
                        intSubWeightBase = CInt(g_strLabelFormatSubFixedWeightID)
                        intBarcodeNo = CInt(g_strLabelFormatFixedWeightBarcodeNo)
                        intSubBarcodeNo = CInt(g_strLabelFormatSubFixedWeightBarcodeNo)

                        ' An 11-digit EAN starting with "2" gets a leading zero so the 2/10 split
                        ' lines up: "21234567890" becomes "021234567890", giving block "02" and
                        ' article "1234567890" instead of block "21".
                        If strEAN14.Length = 11 And strEAN14.StartsWith("2") Then
                            strEAN14 = "0" & strEAN14
                        End If

                        strEAN13Blockcode = Left(strEAN14, 2)
                        strEAN13ArticleCode = Right(strEAN14, 10)

                        If g_blnRetailReadyMode Then  'Band775
                            ' Retail-ready mode uses the retail-ready weight and price; price 3.00
                            ' at weight 0.500 gives fixed weight "0,500" and unit price "6.00". A
                            ' weight of zero or less makes the unit price the plain pack price.
                            strFixWeightLabel = Replace(Format(g_sngCurrentProductFixedWeightRetailReady, "0.000"), ".", ",")
                            If g_sngCurrentProductFixedWeightRetailReady > 0 Then
                                strItemPriceLabel = Format(g_sngCurrentProductPriceRetailReady / g_sngCurrentProductFixedWeightRetailReady, "0.00")
                            Else
                                strItemPriceLabel = Format(g_sngCurrentProductPriceRetailReady, "0.00")
                            End If

                            ' Keeps the first six article digits and appends the pack price in
                            ' hundredths padded to four digits: article "1234567890" with price
                            ' 2.50 becomes "1234560250". Remove(6) throws if the article code is
                            ' shorter than six characters, and a price of 100.00 or more yields
                            ' five digits because PadLeft never trims.
                            If g_blnAddPriceToFixedWeightBarcode Then
                                strEAN13ArticleCode = strEAN13ArticleCode.Remove(6)
                                Dim varTempPrice = Format(g_sngCurrentProductPriceRetailReady, "0.00")
                                strEAN13ArticleCode &= Replace(CStr(varTempPrice), ".", "").PadLeft(4, "0")
                            End If
                        Else
                            ' Outside retail-ready mode the same formatting uses the standard
                            ' fixed weight and price.
                            strFixWeightLabel = Replace(Format(g_sngCurrentProductFixedWeight, "0.000"), ".", ",")
                            If g_sngCurrentProductFixedWeight > 0 Then
                                strItemPriceLabel = Format(g_sngCurrentProductPrice / g_sngCurrentProductFixedWeight, "0.00")
                            Else
                                strItemPriceLabel = Format(g_sngCurrentProductPrice, "0.00")
                            End If

                        End If


                    End If

                ElseIf g_lngCurrentCustomerOEMID = enumCustomer_OEM.Luckins Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Morrisons Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.FOL Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.Waitrose Then
                    ' These OEM values only switch the top row to the nutrition label format;
                    ' barcode number 100, weight mode 0 and the empty barcode digits remain.
                    intPricePerPacksLabelFormat = CInt(g_strLabelFormatNutritionID)

                End If
            End If

            'BEGIN <Band403>
            If g_blnRetailReadyMode Then 'Band1215 'Band1334
                ' This block runs after the DBC branch, so it decides the final package text. The
                ' MELTENEX client always gets g_strCurrentPackage, even where the DBC branch
                ' picked the retail-ready package.
                strItemPrice = Format(g_sngCurrentProductPriceRetailReady, "0.00")

                If g_strClientName.Trim().ToUpper() = "MELTENEX" Then
                    strFinalPackage1215 = g_strCurrentPackage
                Else

                    ' A blank retail-ready package keeps whatever the DBC branch left, which is
                    ' the standard package unless it was replaced there.
                    If g_strCurrentPackageRetailReady <> "" Then
                        strFinalPackage1215 = g_strCurrentPackageRetailReady
                    End If


                End If
            Else
                ' Outside retail-ready mode the standard product price fills both price columns
                ' with two decimals, e.g. 2.5 as "2.50".
                strItemPrice = Format(g_sngCurrentProductPrice, "0.00")
            End If
            'END <Band403>


            strMinWeightLabel = Format(g_sngCurrentProductMinWeight, "0.00")

            'BEGIN <BAND651>: Add REMAINING TRAYS in the next packing day only:
            If g_blnEsperaEnableZTotal Then
                ' With the Z total option on, the remaining-tray count (as text) and sort order
                ' "1" go into the two Vorwahl columns; when it is off both columns are written as
                ' empty quoted strings.
                strRemainingTrays = g_intNumOfRemainingTrays
                strSortOrder = "1"
            End If
            'END<BAND651>


            'BEGIN <BAND619>
            If g_strClientName.Trim().ToUpper() = "MELTENEX" Then strWorkGroup = g_strAVBBatchNoPrefix & Date.Now.ToString("yy") & Date.Now.DayOfYear.ToString.PadLeft(3, "0")
            'END <BAND619>

            strCommand = ""
            ' strCommand is emptied before the call and checked after it; a non-blank result gets
            ' the CoOL logo suffix appended and lands in the AR_BitMap column of every row, while
            ' a blank result leaves that column empty.
            CountryOfOriginLogoDetector(strCommand, g_intCurrentProductCoOLPercentage)
            If strCommand.Trim.Length > 0 Then strCommand &= g_strLabelFormatCoOLLogoSuffix

            'Band1036
            strToCMD = "U"
            ' Every row ends with "U" in the SYS_COMMAND column, and the top row goes to printer
            ' "1" by default.
            Dim defaultPrinterNum = "1"
            ' Printer 2 is used only when bypass is set and the retailer is Musgrave or MELTENEX.
            ' The bottom rows always use g_intBottomLabelPrinterNumber.
            If g_blnBypass1stPrinter And (g_lngCurrentCustomerOEMID = enumCustomer_OEM.Musgrave Or g_lngCurrentCustomerOEMID = enumCustomer_OEM.MELTENEX) Then
                defaultPrinterNum = "2"
            End If

            ' The header names 26 columns and each data row writes exactly 26 values in the same
            ' order, with nothing naming a value inside a row, so a column added or moved here
            ' must be added or moved in the top row and in the bottom and third rows too.
            strRingArtikelCommand = """AR_AufrufNr"","
            strRingArtikelCommand &= """AR_EtikettenformatNr"","
            strRingArtikelCommand &= """AR_PackNr"","
            strRingArtikelCommand &= """AR_Drucker"","
            strRingArtikelCommand &= """AR_Tara"","
            strRingArtikelCommand &= """AR_Grundpreis"","
            strRingArtikelCommand &= """AR_FixBetrag"","
            strRingArtikelCommand &= """AR_FestwertMode"","
            strRingArtikelCommand &= """AR_BarcodeNr"","
            strRingArtikelCommand &= """AR_BarcodeFlags"","
            strRingArtikelCommand &= """AR_BarcodeArtikelnummer"","
            strRingArtikelCommand &= """AR_Artikeltext1Zeile"","
            strRingArtikelCommand &= """AR_Artikeltext2Zeile"","
            strRingArtikelCommand &= """AR_Artikeltext3Zeile"","
            strRingArtikelCommand &= """AR_Artikeltext4Zeile"","
            strRingArtikelCommand &= """AR_Artikeltext5Zeile"","
            strRingArtikelCommand &= """AR_Artikeltext6Zeile"","
            strRingArtikelCommand &= """AR_FixGewicht"","
            strRingArtikelCommand &= """AR_Haltbarkeitsdatum"","
            strRingArtikelCommand &= """AR_Listentext1Zeile"","
            strRingArtikelCommand &= """AR_Listentext2Zeile"","
            strRingArtikelCommand &= """AR_VorwahlStückSumme1"","
            strRingArtikelCommand &= """AR_VorwahlStückSumme2"","
            strRingArtikelCommand &= """AR_EAN01"","
            strRingArtikelCommand &= """AR_BitMap"","
            strRingArtikelCommand &= """SYS_COMMAND""" & vbCrLf

            ' The top row's call number is the parameter unchanged; call number, label format,
            ' pack number, weight mode and barcode number are written without quotes, and every
            ' other value is in double quotes.
            strRingArtikelCommand &= lngEsperaProductCode.ToString() & "," 'Aufrufnummer
            strRingArtikelCommand &= intPricePerPacksLabelFormat & "," 'Etikettenformat-Nr.
            strRingArtikelCommand &= g_strTraySizeTopID & "," 'Default pack-Nr. will be sent from the Interface Setup from the table "lblPCS_"
            strRingArtikelCommand &= """" & defaultPrinterNum.ToString() & """," ' Ausgabeart - Drucker
            strRingArtikelCommand &= """" & Format(g_sngCurrentTareWeight, "0.000") & """," 'Tara-Gewicht
            ' The one price string fills both AR_Grundpreis and AR_FixBetrag, the sixth and
            ' seventh header columns.
            strRingArtikelCommand &= """" & strItemPrice & """," 'Preis
            strRingArtikelCommand &= """" & strItemPrice & """," 'Grundpreis
            ' Weight mode is 0 for weight-base products and 4 for fixed-weight ones in the
            ' branches that set it.
            strRingArtikelCommand &= intWeightBase & "," 'Festwert-Modus
            strRingArtikelCommand &= intBarcodeNo & "," 'Barcodenummer
            ' By header position, the block code fills AR_BarcodeFlags and the article code fills
            ' AR_BarcodeArtikelnummer.
            strRingArtikelCommand &= """" & strEAN13Blockcode & """," 'Barcode-Flag
            strRingArtikelCommand &= """" & strEAN13ArticleCode & """," 'Ringartikelnummer

            strRingArtikelCommand &= """" & strProductDescArray(0) & """," 'Ringartikelname
            strRingArtikelCommand &= """" & strProductDescArray(1) & """," 'Ringartikelname

            If g_blnUseCommodityLine3AsCustomerName Then
                strRingArtikelCommand &= """" & g_strCurrentCustomerSMS & """," 'Ringartikelname
            Else
                strRingArtikelCommand &= """" & strProductDescArray(2) & """," 'Ringartikelname
            End If

            strRingArtikelCommand &= """" & strFinalPackage1215 & """," 'BH124 'Werbetext
            strRingArtikelCommand &= """" & strItemPriceLabel & """," 'Festbetrag 'BH124
            strRingArtikelCommand &= """" & strTotalPieces & """," 'BH124 'Vorwahl
            ' The next values fill AR_FixGewicht, AR_Haltbarkeitsdatum, the two list-text columns
            ' (minimum weight with two decimals, then work group) and the two Vorwahl columns. The
            ' work group is empty unless the client name matches, in which case it is the batch
            ' prefix, a two-digit year and the day of year padded to three digits, e.g. day 45 as
            ' "045".
            strRingArtikelCommand &= """" & strFixWeightLabel & """," 'Fixgewicht
            strRingArtikelCommand &= """" & strFinalOffset1215 & """," 'Haltbarkeitstage
            strRingArtikelCommand &= """" & strMinWeightLabel & """," 'Picksolar
            strRingArtikelCommand &= """" & strWorkGroup & """," 'Fertigungspartienummer
            strRingArtikelCommand &= """" & strRemainingTrays & """," 'Sperrfilter 1
            strRingArtikelCommand &= """" & strSortOrder & """," 'Sperrfilter 2

            ' The product code goes in AR_EAN01 and the logo command in AR_BitMap, the last two
            ' columns before SYS_COMMAND.
            strRingArtikelCommand &= """" & g_strCurrentProductCode & ""","   'SPECIAL FLAG1
            strRingArtikelCommand &= """" & strCommand & ""","   'PICTURE
            strRingArtikelCommand &= """" & strToCMD & """" & vbCrLf 'BH187

            ' A bottom-label row is added only for this OEM value; it repeats the top row's values
            ' except for the call number, the nutrition label format, the bottom tray size and the
            ' bottom-label printer.
            If g_lngCurrentCustomerOEMID = enumCustomer_OEM.MELTENEX Then
                If g_strClientName.Trim().ToUpper() = "MELTENEX" Then
                    ' When the client name also matches, the bottom call number is the top call
                    ' number with "02" appended, so call 123 becomes 12302.
                    strRingArtikelCommand &= lngEsperaProductCode.ToString() & "02,"
                    strRingArtikelCommand &= g_strLabelFormatNutritionID & "," 'Band1184
                    strRingArtikelCommand &= g_strTraySizeBottomID & "," 'Default pack-Nr. will be sent from the Interface Setup from the table "lblPCS_"
                    strRingArtikelCommand &= """" & g_intBottomLabelPrinterNumber & """," 'Ausgabeart

                    strRingArtikelCommand &= """" & Format(g_sngCurrentTareWeight, "0.000") & """," 'Pack-Tara Band1223

                    strRingArtikelCommand &= """" & strItemPrice & """," 'Preis
                    strRingArtikelCommand &= """" & strItemPrice & """," 'Grundpreis
                    strRingArtikelCommand &= intWeightBase & "," 'Festwert-Modus
                    strRingArtikelCommand &= intBarcodeNo & "," 'Barcodenummer
                    strRingArtikelCommand &= """" & strEAN13Blockcode & """," 'Barcode-Flag
                    strRingArtikelCommand &= """" & strEAN13ArticleCode & """," 'Ringartikelnummer

                    strRingArtikelCommand &= """" & strProductDescArray(0) & """," 'Ringartikelname
                    strRingArtikelCommand &= """" & strProductDescArray(1) & """," 'Ringartikelname
                    If g_blnUseCommodityLine3AsCustomerName Then
                        strRingArtikelCommand &= """" & g_strCurrentCustomerSMS & """," 'Ringartikelname
                    Else
                        strRingArtikelCommand &= """" & strProductDescArray(2) & """," 'Ringartikelname
                    End If


                    'csi415(27 Feb 2020) BEGIN (Product Short name Following the OOH) 
                    strRingArtikelCommand &= """" & strFinalPackage1215 & """," 'BH124 'Werbetext
                    strRingArtikelCommand &= """" & strItemPriceLabel & """," 'Festbetrag 'BH124
                    strRingArtikelCommand &= """" & strTotalPieces & """," 'BH124 'Vorwahl
                    'csi415(27 Feb 2020) END (Product Short name Following the OOH) 


                    strRingArtikelCommand &= """" & strFixWeightLabel & """," 'Fixgewicht
                    strRingArtikelCommand &= """" & strFinalOffset1215 & """," 'Haltbarkeitstage
                    strRingArtikelCommand &= """" & strMinWeightLabel & """," 'Picksolar
                    strRingArtikelCommand &= """" & strWorkGroup & """," 'Fertigungspartienummer
                    strRingArtikelCommand &= """" & strRemainingTrays & """," 'Sperrfilter 1
                    strRingArtikelCommand &= """" & strSortOrder & """," 'Sperrfilter 2

                    strRingArtikelCommand &= """" & g_strCurrentProductCode & ""","   'SPECIAL FLAG1
                    strRingArtikelCommand &= """" & strCommand & ""","   'PICTURE
                    strRingArtikelCommand &= """" & strToCMD & """" & vbCrLf

                Else
                    'MELTENEX Madeup Jacket potato/ unwashed
                    Dim strEtiketNo = CLng(Right(g_lngCurrentEAN.ToString(), 5))
                    strRingArtikelCommand &= strEtiketNo.ToString() & "02,"
                    strRingArtikelCommand &= g_strLabelFormatNutritionID & "," 'Band1184
                    strRingArtikelCommand &= g_strTraySizeBottomID & "," 'Default pack-Nr. will be sent from the Interface Setup from the table "lblPCS_"
                    strRingArtikelCommand &= """" & g_intBottomLabelPrinterNumber & """," 'Ausgabeart

                    strRingArtikelCommand &= """" & Format(g_sngCurrentTareWeight, "0.000") & """," 'Pack-Tara Band1223

                    strRingArtikelCommand &= """" & strItemPrice & """," 'Preis
                    strRingArtikelCommand &= """" & strItemPrice & """," 'Grundpreis
                    strRingArtikelCommand &= intWeightBase & "," 'Festwert-Modus
                    strRingArtikelCommand &= intBarcodeNo & "," 'Barcodenummer
                    strRingArtikelCommand &= """" & strEAN13Blockcode & """," 'Barcode-Flag
                    strRingArtikelCommand &= """" & strEAN13ArticleCode & """," 'Ringartikelnummer

                    strRingArtikelCommand &= """" & strProductDescArray(0) & """," 'Ringartikelname
                    strRingArtikelCommand &= """" & strProductDescArray(1) & """," 'Ringartikelname
                    If g_blnUseCommodityLine3AsCustomerName Then
                        strRingArtikelCommand &= """" & g_strCurrentCustomerSMS & """," 'Ringartikelname
                    Else
                        strRingArtikelCommand &= """" & strProductDescArray(2) & """," 'Ringartikelname
                    End If

                    strRingArtikelCommand &= """" & strFinalPackage1215 & """," 'BH124 'Werbetext
                    strRingArtikelCommand &= """" & strItemPriceLabel & """," 'Festbetrag 'BH124
                    strRingArtikelCommand &= """" & strTotalPieces & """," 'BH124 'Vorwahl
                    strRingArtikelCommand &= """" & strFixWeightLabel & """," 'Fixgewicht
                    strRingArtikelCommand &= """" & strFinalOffset1215 & """," 'Haltbarkeitstage
                    strRingArtikelCommand &= """" & strMinWeightLabel & """," 'Picksolar
                    strRingArtikelCommand &= """" & strWorkGroup & """," 'Fertigungspartienummer
                    strRingArtikelCommand &= """" & strRemainingTrays & """," 'Sperrfilter 1
                    strRingArtikelCommand &= """" & strSortOrder & """," 'Sperrfilter 2

                    strRingArtikelCommand &= """" & g_strCurrentProductCode & ""","   'SPECIAL FLAG1
                    strRingArtikelCommand &= """" & strCommand & ""","   'PICTURE
                    strRingArtikelCommand &= """" & strToCMD & """" & vbCrLf
                End If
            End If

            'Band1111
            If g_lngCurrentCustomerOEMID = enumCustomer_OEM.Vinces_Foodservice Then
                ' The third row's call number is the product code, not the parameter, with "03"
                ' appended; product "ABC" gives "ABC03".
                strRingArtikelCommand &= g_strCurrentProductCode & "03,"
                ' The sub-format and sub barcode number are set only by the non-DBC branch for the
                ' listed OEM values; on any other path both are still 0 when written here.
                strRingArtikelCommand &= intSubWeightBase & "," 'Band1184
                strRingArtikelCommand &= g_strTraySizeBottomID & "," 'Default pack-Nr. will be sent from the Interface Setup from the table "lblPCS_"
                strRingArtikelCommand &= """" & g_intBottomLabelPrinterNumber & """," 'Ausgabeart

                strRingArtikelCommand &= """" & Format(g_sngCurrentTareWeight, "0.000") & """," 'Pack-Tara Band1223

                strRingArtikelCommand &= """" & strItemPrice & """," 'Preis
                strRingArtikelCommand &= """" & strItemPrice & """," 'Grundpreis
                strRingArtikelCommand &= intWeightBase & "," 'Festwert-Modus
                strRingArtikelCommand &= intSubBarcodeNo & "," 'Barcodenummer
                strRingArtikelCommand &= """" & strEAN13Blockcode & """," 'Barcode-Flag
                strRingArtikelCommand &= """" & strEAN13ArticleCode & """," 'Ringartikelnummer

                strRingArtikelCommand &= """" & strProductDescArray(0) & """," 'Ringartikelname
                strRingArtikelCommand &= """" & strProductDescArray(1) & """," 'Ringartikelname
                If g_blnUseCommodityLine3AsCustomerName Then
                    strRingArtikelCommand &= """" & g_strCurrentCustomerSMS & """," 'Ringartikelname
                Else
                    strRingArtikelCommand &= """" & strProductDescArray(2) & """," 'Ringartikelname
                End If

                strRingArtikelCommand &= """" & strFinalPackage1215 & """," 'BH124 'Werbetext
                strRingArtikelCommand &= """" & strItemPriceLabel & """," 'Festbetrag 'BH124
                strRingArtikelCommand &= """" & strTotalPieces & """," 'BH124 'Vorwahl
                strRingArtikelCommand &= """" & strFixWeightLabel & """," 'Fixgewicht
                strRingArtikelCommand &= """" & strFinalOffset1215 & """," 'Haltbarkeitstage
                strRingArtikelCommand &= """" & strMinWeightLabel & """," 'Picksolar
                strRingArtikelCommand &= """" & strWorkGroup & """," 'Fertigungspartienummer
                strRingArtikelCommand &= """" & strRemainingTrays & """," 'Sperrfilter 1
                strRingArtikelCommand &= """" & strSortOrder & """," 'Sperrfilter 2

                strRingArtikelCommand &= """" & g_strCurrentProductCode & ""","   'SPECIAL FLAG1
                strRingArtikelCommand &= """" & strCommand & ""","   'PICTURE
                strRingArtikelCommand &= """" & strToCMD & """" & vbCrLf
            End If

            ' The header and all rows are handed to WriteToFile as one string for a fixed local
            ' path.
            strLogString &= "[" & Format(Now, "HH:mm:ss.ff") & "] Start saving CSV File to C:\..." & vbCrLf

            Dim strCSVFile = "C:\SD_AufrufDaten.CSV"
            WriteToFile(strRingArtikelCommand, strCSVFile)
            strLogString1 = strLogString & "[" & Format(Now, "HH:mm:ss.ff") & "] Finished saving CSV File to C:\..." & vbCrLf

            ' The copy starts one second after the local write returns, so the gap between the
            ' "finished saving" and "start copying" stamps includes this pause.
            System.Threading.Thread.Sleep(1000)


            ' The share path is built from the clnIPAddress application setting as a UNC path
            ' under that host's import folder, keeping the same file name as the local copy.
            strDestinationFolderPath = "\\" + System.Configuration.ConfigurationManager.AppSettings("clnIPAddress") + "\Espera\Import\Slave\" & "SD_AufrufDaten.CSV"
            strLogString = strLogString1 & "[" & Format(Now, "HH:mm:ss.ff") & "] Start coyping CSV File to Espera machine..." & vbCrLf
            CopyFileToEspera(strCSVFile, strDestinationFolderPath)

            ' The finished text is assigned to clsWriteLog2.strLogDetails before m_myLog.WriteLog
            ' is called; nothing is logged if any earlier step throws.
            clsWriteLog2.strLogDetails = strLogString & "[" & Format(Now, "HH:mm:ss.ff") & "] Finished coyping CSV File to Espera machine..." & vbCrLf
            m_myLog.WriteLog()


        Catch ex As Exception
            ' The exception is not rethrown: the user sees the error number and full exception
            ' text in a message box, and the method then returns normally with nothing logged.
            intWeightBase = Err.Number 'Dummy for Error Handling
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Returns only a header line of 31 quoted column names separated by commas and ending in CR
    ''' LF, with no data rows. Its column set and order differ from the 26-column header the
    ''' download routine builds, so any row written under it must follow this order instead.
    ''' </summary>
    Public Function CreateEsperaProductHeaderCSVLine() As String
        Dim strRingArtikelCommand As String
        strRingArtikelCommand = """AR_AufrufNr"","
        strRingArtikelCommand &= """AR_KundenNr"","
        strRingArtikelCommand &= """AR_EtikettenformatNr"","
        strRingArtikelCommand &= """AR_Artikeltext1Zeile"","
        strRingArtikelCommand &= """AR_Artikeltext2Zeile"","
        strRingArtikelCommand &= """AR_Artikeltext3Zeile"","
        strRingArtikelCommand &= """AR_Artikeltext4Zeile"","
        strRingArtikelCommand &= """AR_LandesCode"","
        strRingArtikelCommand &= """AR_FestwertMode"","
        strRingArtikelCommand &= """AR_Grundpreis"","
        strRingArtikelCommand &= """AR_Tara"","
        strRingArtikelCommand &= """AR_HaltbarkeitstextNr"","
        strRingArtikelCommand &= """AR_ZutatentextNr"","
        strRingArtikelCommand &= """AR_WerbetextNr"","
        strRingArtikelCommand &= """AR_Haltbarkeitsdatum"","
        strRingArtikelCommand &= """AR_Haltbarkeitsdatum2"","
        strRingArtikelCommand &= """AR_ArbeitsGruppe"","
        strRingArtikelCommand &= """AR_Drucker"","
        strRingArtikelCommand &= """AR_Sortierart"","
        strRingArtikelCommand &= """AR_SortMinGewicht"","
        strRingArtikelCommand &= """AR_SortMaxGewicht"","
        strRingArtikelCommand &= """AR_SortFixGewicht"","
        strRingArtikelCommand &= """AR_SortFestbetrag"","
        strRingArtikelCommand &= """AR_PackNr"","
        strRingArtikelCommand &= """AR_DrEigenschaften"","
        strRingArtikelCommand &= """AR_AufrufNrWerbe1"","
        strRingArtikelCommand &= """AR_AufrufNrWerbe2"","
        strRingArtikelCommand &= """AR_BarcodeNr"","
        strRingArtikelCommand &= """AR_EAN01"","
        strRingArtikelCommand &= """AR_KundeFilter"","
        strRingArtikelCommand &= """SYS_COMMAND""" & vbCrLf
        'End CSV file

        Return strRingArtikelCommand
    End Function

End Module
