' Records boning-room output and prepares label data for it. A packed carton is written to the
' database through a stored procedure, and a comma-separated text file of label fields is built
' from the carton, its PRODUCT row and module-level globals describing the current product and
' customer. MSA grade lines for the label come from grade IDs on the PRODUCT row, each resolved
' through MSAGRADE. The remaining routines keep packing counters usable by replacing NULL product
' counters with zero and by creating or updating per-machine ProductProduction rows. Each routine
' catches its own exceptions, shows them in a message box and does not rethrow, so callers only
' see a default result.
Imports System.Configuration
Imports System.IO
Imports Microsoft.ApplicationBlocks.Data

Partial Module mdlMain

  ''' <summary>
  ''' Sends one carton to the InsertBoningRoomTransaction stored procedure and returns the scalar it
  ''' selects, converted to Long. If anything throws, the error is shown and the function returns 0,
  ''' so callers can treat 0 as "not saved".
  ''' </summary>
  Function InsertBoningRoomTransaction(strProductCode As String, lngProductEAN As Long, strGradeCode As String, blnFresh As Boolean, strPackageCode As String, dteDateTime As System.DateTime, intOffset As Integer, dteExpiryDate As System.DateTime, intPieces As Integer, sngWeight As Single, sngTareWeight As Single, blnExport As Boolean, blnCarton As Boolean, intOperator As Integer, strPC As String, lngBatchID As Long, strCompany As String, sngPrice As Single) As Long
    Dim objSQLConnection As SqlClient.SqlConnection
    Dim objParProductCode As System.Data.SqlClient.SqlParameter
    Dim objParEAN As System.Data.SqlClient.SqlParameter
    Dim objParGradeCode As System.Data.SqlClient.SqlParameter
    Dim objParFresh As System.Data.SqlClient.SqlParameter
    Dim objParPackageCode As System.Data.SqlClient.SqlParameter
    Dim objParDateTime As System.Data.SqlClient.SqlParameter
    Dim objParOffset As System.Data.SqlClient.SqlParameter
    Dim objParExpiryDate As System.Data.SqlClient.SqlParameter
    Dim objParPieces As System.Data.SqlClient.SqlParameter
    Dim objParWeight As System.Data.SqlClient.SqlParameter
    Dim objParTareWeight As System.Data.SqlClient.SqlParameter
    Dim objParExport As System.Data.SqlClient.SqlParameter
    Dim objParCarton As System.Data.SqlClient.SqlParameter
    Dim objParOperator As System.Data.SqlClient.SqlParameter
    Dim objParPC As System.Data.SqlClient.SqlParameter
    Dim objParBatchID As System.Data.SqlClient.SqlParameter
    Dim objParCompany As System.Data.SqlClient.SqlParameter
    Dim objParPrice As System.Data.SqlClient.SqlParameter
    Dim objRet As Object
    Try
      'Open a connection to the database
      objSQLConnection = New SqlClient.SqlConnection(g_strConnectionString)
      'Create the parameters for the stored procedure
      objParProductCode = New System.Data.SqlClient.SqlParameter("@strProductCode", System.Data.SqlDbType.VarChar, 50)
      objParProductCode.Value = strProductCode
      objParEAN = New System.Data.SqlClient.SqlParameter("@lngProductEAN", System.Data.SqlDbType.BigInt)
      objParEAN.Value = lngProductEAN
      objParGradeCode = New System.Data.SqlClient.SqlParameter("@strGradeCode", System.Data.SqlDbType.VarChar, 20)
      objParGradeCode.Value = strGradeCode
      objParFresh = New System.Data.SqlClient.SqlParameter("@blnFresh", System.Data.SqlDbType.Bit)
      ' Booleans are sent to the Bit parameters as 1 or 0; the same mapping is used for export and
      ' carton below.
      objParFresh.Value = IIf(blnFresh = True, 1, 0)
      objParPackageCode = New System.Data.SqlClient.SqlParameter("@strPackageCode", System.Data.SqlDbType.VarChar, 20)
      objParPackageCode.Value = strPackageCode
      objParDateTime = New System.Data.SqlClient.SqlParameter("@dteDateTime", System.Data.SqlDbType.DateTime)
      objParDateTime.Value = dteDateTime
      ' The integer offset is sent as a VarChar(15) value, so the procedure receives it as text.
      objParOffset = New System.Data.SqlClient.SqlParameter("@intOffset", System.Data.SqlDbType.VarChar, 15)
      objParOffset.Value = intOffset
      objParExpiryDate = New System.Data.SqlClient.SqlParameter("@dteExpiryDate", System.Data.SqlDbType.DateTime)
      objParExpiryDate.Value = dteExpiryDate
      objParPieces = New System.Data.SqlClient.SqlParameter("@intPieces", System.Data.SqlDbType.Int)
      objParPieces.Value = intPieces
      ' Money keeps four decimal places, so weights, tare and price are stored at that precision
      ' after the Single to Money conversion.
      objParWeight = New System.Data.SqlClient.SqlParameter("@sngWeight", System.Data.SqlDbType.Money)
      objParWeight.Value = sngWeight
      objParTareWeight = New System.Data.SqlClient.SqlParameter("@sngTareWeight", System.Data.SqlDbType.Money)
      objParTareWeight.Value = sngTareWeight
      objParExport = New System.Data.SqlClient.SqlParameter("@blnExport", System.Data.SqlDbType.Bit)
      objParExport.Value = IIf(blnExport = True, 1, 0)
      objParOperator = New System.Data.SqlClient.SqlParameter("@intOperator", System.Data.SqlDbType.Int)
      objParOperator.Value = intOperator
      objParCarton = New System.Data.SqlClient.SqlParameter("@blnCarton", System.Data.SqlDbType.Bit)
      objParCarton.Value = IIf(blnCarton = True, 1, 0)
      objParPC = New System.Data.SqlClient.SqlParameter("@strPC", System.Data.SqlDbType.VarChar, 50)
      objParPC.Value = strPC
      objParBatchID = New System.Data.SqlClient.SqlParameter("@lngBatchID ", System.Data.SqlDbType.BigInt)
      objParBatchID.Value = lngBatchID
      objParCompany = New System.Data.SqlClient.SqlParameter("@strCompany ", System.Data.SqlDbType.VarChar, 200)
      objParCompany.Value = strCompany
      objParPrice = New System.Data.SqlClient.SqlParameter("@sngPrice", System.Data.SqlDbType.Money)
      objParPrice.Value = sngPrice
      'Execute the procedure
      objRet = SqlHelper.ExecuteScalar(objSQLConnection, "InsertBoningRoomTransaction",
                                        objParProductCode, objParEAN, objParGradeCode, objParFresh, objParPackageCode,
                                        objParDateTime, objParOffset, objParExpiryDate, objParPieces, objParWeight,
                                        objParTareWeight, objParExport, objParOperator, objParCarton, objParPC, objParBatchID, objParCompany, objParPrice)
      objSQLConnection.Close()
      ' The scalar result is converted implicitly to Long; a result that cannot be converted
      ' raises and is handled below.
      InsertBoningRoomTransaction = objRet
      Exit Function
    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      ' The function is left with its default return value of 0 after the error is shown.
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Function

  ''' <summary>
  ''' Writes the label data file named by the LabelsDataTXT app setting as a header row of field
  ''' names plus one quoted data row for the carton. Returns True only when the file has been
  ''' written; any failure, such as a missing PRODUCT row, leaves the result False.
  ''' </summary>
  Function SaveBoninglRoomLabelsDataTxt(strID As String, strProductCode As String, strGradeCode As String, blnFresh As Boolean, strPackageCode As String, dteDateTime As System.DateTime, intOffset As Integer, dteExpiryDate As System.DateTime, intPieces As Integer, sngWeight As Single, blnExport As Boolean, blnCarton As Boolean, intOperator As Integer, lngBatchID As Long) As Boolean
    Dim strBarcode As String
    Dim dtsTempDataset As DataSet = Nothing
    Dim strPackageDescription As String
    Dim strBarcodeNumber As String
    Dim strProductGradeStatement As String
    Dim astrGrades() As String
    Dim strDBDescription As String
    Dim strExpiryDate As String

    dtsTempDataset = Nothing
    Try
      ' Grade code is wrapped in asterisks with two trailing spaces, e.g. "A" becomes "*A*  ".
      strProductGradeStatement = "*" & strGradeCode & "*  "
      ' Only the code "BP" is expanded; any other package code is printed as given.
      strPackageDescription = IIf(strPackageCode = "BP", "BULK PACKED", strPackageCode)
      ' Expiry is printed as day, abbreviated month name and four-digit year; month names follow
      ' the current culture.
      strExpiryDate = Format(dteExpiryDate, "dd-MMM-yyyy")

      'If text file exists then delete it before creating a new one
      If Not File.Exists(ConfigurationManager.AppSettings("LabelsDataTXT")) Then
        File.Delete(ConfigurationManager.AppSettings("LabelsDataTXT"))
      End If

      'Create a new label data text file
      Using ofileBoninLabels As StreamWriter = File.CreateText(ConfigurationManager.AppSettings("LabelsDataTXT"))
        ' Header line listing the label fields in the same order as the values built below; it
        ' ends with CRLF so the data row starts on the second line.
        strBarcode = """fldLabelBarcode"",""fldLabelID"",""fldLabelProductCode"",""fldLabelProductGenericStatement"",""fldLabelProductDescription"",""fldLabelGradeCode""," &
                     """fldLabelMSAGrade1"",""fldLabelMSAGrade2"",""fldLabelMSAGrade3"",""fldLabelMSAGrade4""," &
                     """fldLabelPackageCode"",""fldLabelDateTime"",""fldLabelExpiryOffset""," &
                     """fldLabelExpiryDate"",""fldLabelPieces"",""fldLabelNetWeightKg"",""fldLabelNetWeightLb"",""fldLabelDomestic"",""fldLabelStorage"",""fldLabelOperator"",""fldBatchID""," &
                     """fldCustomerName"",""CoOLPercentage"",""CoOLDescription"",""CoOLShowLogo""" & vbCrLf

        ' Grades are looked up for the global current product, not for the strProductCode
        ' argument. Only slots 0 to 3 of the returned array are printed, and a Nothing result
        ' makes the indexing below throw into the Catch.
        astrGrades = FindProductMSAGrades(g_strCurrentProductCode, True, False)
        ' Format returns a string that is parsed back into the Single, rounding the weight to
        ' three decimals, e.g. 12.34567 becomes 12.346.
        sngWeight = Format(sngWeight, "0.000")
        ' Barcode digits are "011", the global current EAN, "3102", the weight in hundredths
        ' padded to 6 digits, "13", the packing date as yyMMdd, "21" and the label ID padded to 8
        ' digits. For 12.5 kg, Format gives "12.50" and times 100 gives 1250 before padding.
        strBarcodeNumber = "011" & g_lngCurrentEAN.ToString & "3102" & clsMethods.AddleadingZeros((Format(sngWeight, "0.00") * 100), 6) & "13" & Format(dteDateTime, "yyMMdd") & "21" & clsMethods.AddleadingZeros(strID, 8)

        ' The product row supplies the general statement and description; Rows(0) assumes the code
        ' exists, otherwise the lookup throws and the function returns False.
        dtsTempDataset = ReturnSQLDatabaseTableDataset("SELECT dbo.PRODUCT.* FROM dbo.PRODUCT WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")
        ' Each value is wrapped in double quotes. Net weight in pounds is kilograms times 2.20462,
        ' e.g. 10 kg gives 22.046. DOMESTIC is printed only when not for export, and fresh product
        ' gets the global chilled text instead of KEEP FROZEN. CoOL values come from globals, with
        ' the logo flag printed as True or False.
        strDBDescription = """" & strBarcodeNumber & """, " &
                           """" & clsMethods.AddleadingZeros(strID, 8) & """, """ &
                           strProductCode & """, """ &
                           dtsTempDataset.Tables(0).Rows(0).Item("fldProductGeneralStatement") & Chr(34) & ",  " & Chr(34) &
                           dtsTempDataset.Tables(0).Rows(0).Item("fldProductDescription") & Chr(34) & ", " & Chr(34) &
                           strProductGradeStatement & Chr(34) & ", " & Chr(34) &
                           astrGrades(0) & Chr(34) & ", " & Chr(34) & astrGrades(1) & Chr(34) & ", " & Chr(34) & astrGrades(2) & Chr(34) & ", " & Chr(34) & astrGrades(3) & Chr(34) & ", " & Chr(34) &
                           strPackageDescription & Chr(34) & "  ," & Chr(34) &
                           Format(dteDateTime, "dd-MMM-yyyy HH:mm:ss") & Chr(34) & ", " & Chr(34) &
                           intOffset & Chr(34) & ", " & Chr(34) &
                           strExpiryDate & Chr(34) & ", " & Chr(34) &
                           intPieces & Chr(34) & ", " & Chr(34) &
                           Format(sngWeight, "0.000") & Chr(34) & ", " & Chr(34) &
                           Format(sngWeight * 2.20462, "0.000") & Chr(34) & ", " & Chr(34) &
                           IIf(blnExport = False, "DOMESTIC", "") & Chr(34) & ", " & Chr(34) &
                           IIf(blnFresh = True, g_strKeepChilledDegText, "KEEP FROZEN") & Chr(34) & ", " & Chr(34) &
                           intOperator & Chr(34) & ", " & Chr(34) &
                           lngBatchID & Chr(34) & ", " & Chr(34) &
                           g_strCurrentCustomerSMS & Chr(34) & ", " & Chr(34) &
                           g_intCurrentProductCoOLPercentage.ToString & Chr(34) & ", " & Chr(34) & g_strCurrentProductCoOLDescription & Chr(34) & ", " & Chr(34) & g_blnCurrentProductCoOLHasLogo & Chr(34)

        strBarcode = strBarcode & strDBDescription
        ofileBoninLabels.Write(strBarcode)
        ' The data row is written without a trailing line break.
        ofileBoninLabels.Flush()
      End Using
      SaveBoninglRoomLabelsDataTxt = True
    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      ' Runs on success and on error, so the product dataset is always released.
      If dtsTempDataset IsNot Nothing Then dtsTempDataset.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Builds a six-slot array of MSA grade lines from the product's grade IDs, in the fixed order
  ''' Grill, Corn, Roast, StirFry, SlowCook, ThinSlice. Only IDs above zero take a slot, so filled
  ''' slots are packed from index 0 and the rest stay Nothing. Returns Nothing on error.
  ''' </summary>
  Function FindProductMSAGrades(strProductCode As String, blnCurrentMSA As Boolean, blnCurrentGFD As Boolean) As String()
    Dim dtsTempDataset As DataSet = Nothing
    Dim intTempArrayPointer As Integer
    Dim astrMSAGrades(5) As String
    FindProductMSAGrades = Nothing

    Try

      ' When the BoningRoomMSAFilter setting is "FALSE" in any case, grades are looked up
      ' regardless of blnCurrentMSA.
      If UCase(ConfigurationManager.AppSettings("BoningRoomMSAFilter")) = "FALSE" Then
        blnCurrentMSA = True
      End If

      If blnCurrentMSA = True Then
        ' The pointer moves on only when a grade is added, so a product with only Roast and
        ' ThinSlice grades gets them in slots 0 and 1.
        intTempArrayPointer = 0
        dtsTempDataset = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")
        ' With no matching product row every slot stays Nothing, and the array is still returned.
        If dtsTempDataset.Tables(0).Rows.Count > 0 Then
          If dtsTempDataset.Tables(0).Rows(0).Item("fldMSAGrillGradeID") > 0 Then
            astrMSAGrades(intTempArrayPointer) = "MSA Grill: " & GetMSAGradeDescription(dtsTempDataset.Tables(0).Rows(0).Item("fldMSAGrillGradeID"))
            intTempArrayPointer = intTempArrayPointer + 1
          End If
          If dtsTempDataset.Tables(0).Rows(0).Item("fldMSACornGradeID") > 0 Then
            astrMSAGrades(intTempArrayPointer) = "MSA Corn: " & GetMSAGradeDescription(dtsTempDataset.Tables(0).Rows(0).Item("fldMSACornGradeID"))
            intTempArrayPointer = intTempArrayPointer + 1
          End If
          If dtsTempDataset.Tables(0).Rows(0).Item("fldMSARoastGradeID") > 0 Then
            astrMSAGrades(intTempArrayPointer) = "MSA Roast: " & GetMSAGradeDescription(dtsTempDataset.Tables(0).Rows(0).Item("fldMSARoastGradeID"))
            intTempArrayPointer = intTempArrayPointer + 1
          End If
          If dtsTempDataset.Tables(0).Rows(0).Item("fldMSAStirFryGradeID") > 0 Then
            astrMSAGrades(intTempArrayPointer) = "MSA Stirfry: " & GetMSAGradeDescription(dtsTempDataset.Tables(0).Rows(0).Item("fldMSAStirFryGradeID"))
            intTempArrayPointer = intTempArrayPointer + 1
          End If
          If dtsTempDataset.Tables(0).Rows(0).Item("fldMSASlowCookGradeID") > 0 Then
            astrMSAGrades(intTempArrayPointer) = "MSA Slow Cook: " & GetMSAGradeDescription(dtsTempDataset.Tables(0).Rows(0).Item("fldMSASlowCookGradeID"))
            intTempArrayPointer = intTempArrayPointer + 1
          End If
          If dtsTempDataset.Tables(0).Rows(0).Item("fldMSAThinSliceGradeID") > 0 Then
            astrMSAGrades(intTempArrayPointer) = "MSA Thin Slice: " & GetMSAGradeDescription(dtsTempDataset.Tables(0).Rows(0).Item("fldMSAThinSliceGradeID"))
            intTempArrayPointer = intTempArrayPointer + 1
          End If
        End If
        dtsTempDataset.Dispose()
      End If

      If blnCurrentGFD = True And UCase(ConfigurationManager.AppSettings("BoningRoomGFDFilter")) = "TRUE" Then
        ' Slot 3 is overwritten unconditionally, replacing any fourth MSA grade already placed
        ' there.
        astrMSAGrades(3) = "GRAIN FED DOMESTIC"
      End If

      FindProductMSAGrades = astrMSAGrades
      Exit Function

    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Function

  ''' <summary>
  ''' Returns the description stored in MSAGRADE for the ID, or "" when no row matches or the lookup
  ''' fails.
  ''' </summary>
  Function GetMSAGradeDescription(intGradeID As Integer) As String
    Dim dtsTempDataset As DataSet = Nothing
    GetMSAGradeDescription = ""

    Try
      dtsTempDataset = ReturnSQLDatabaseTableDataset("SELECT dbo.[MSAGRADE].* FROM dbo.[MSAGRADE] WHERE (fldMSAGradeID = " & intGradeID & ")")
      If dtsTempDataset.Tables(0).Rows.Count > 0 Then
        GetMSAGradeDescription = dtsTempDataset.Tables(0).Rows(0).Item("fldMSAGradeDescription")
      Else
        GetMSAGradeDescription = ""
      End If
      Exit Function

    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      ' Runs even after Exit Function, so the dataset is disposed on every path.
      If dtsTempDataset IsNot Nothing Then dtsTempDataset.Dispose()
    End Try
  End Function

  ''' <summary>
  ''' Turns NULL packing counters on every PRODUCT row into 0. The three updates share one Try, so a
  ''' failure in one skips the ones after it.
  ''' </summary>
  Sub SetProductDefaultValuesForEsperaPacking()
    Dim strCommand As String
    Try
      'Required when using UpdateProductProductionPackedQTY, which do update this field even 0
      strCommand = "UPDATE Product SET fldProductPackets = 0 WHERE fldProductPackets is null"
      SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)

      strCommand = "UPDATE Product SET fldProductPacked = 0 WHERE fldProductPacked is null"
      SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)

      strCommand = "UPDATE Product SET fldProductPackedWeight = 0 WHERE fldProductPackedWeight is null"
      SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)

    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Makes sure a ProductProduction row exists for this product on this machine, creating it with
  ''' all counters and the target at 0. The row is treated as missing whenever the fetched product
  ''' code, converted to a string, is not exactly equal to strProductCode.
  ''' </summary>
  Sub SetProductDefaultValuesForEsperaMachineProductPacking(strProductCode As String, strMachineName As String)
    Dim strCommand As String
    Try
      If CStr(GetFieldFromTable("fldProductCode", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'")) <> strProductCode Then
        'Create Product Production record if new product is found on this machine 
        Try
          strCommand = "INSERT INTO ProductProduction (fldProductCode,fldProductProductionMachine,fldProductProductionPackets,fldProductProductionPackedQTY,fldProductProductionPackedWeight,fldProductProductionTargetQTY) VALUES('" & Replace(strProductCode, "'", "''") & "','" & Replace(strMachineName, "'", "''") & "',0,0,0,0)"
          SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)

        Catch ex As Exception
          'Ignore failures creating the record

        End Try
      End If
    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  ''' <summary>
  ''' Sets the packed quantity for a product on a machine, creating the ProductProduction row first
  ''' when the lookup does not return this product code. The quantity is written with invariant
  ''' culture, so 12.5 becomes "12.5" in the SQL even where the local decimal separator is a comma.
  ''' </summary>
  Sub UpdateProductProductionMachinePackedQTY(strProductCode As String, strMachineName As String, sngQTY As Single)
    Dim strCommand As String
    Try
      If CStr(GetFieldFromTable("fldProductCode", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'")) <> strProductCode Then
        'Create Product Production record if new product is found on this machine 
        Try
          ' A new row starts with the given quantity. If the insert fails, the update below is
          ' skipped and the error is shown.
          strCommand = "INSERT INTO ProductProduction (fldProductCode,fldProductProductionMachine,fldProductProductionPackets,fldProductProductionPackedQTY,fldProductProductionPackedWeight) VALUES('" & Replace(strProductCode, "'", "''") & "','" & Replace(strMachineName, "'", "''") & "',0," & sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) & ",0)"
          SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)
          ' Sets the same quantity again on the row just inserted.
          strCommand = "UPDATE ProductProduction SET fldProductProductionPackedQTY = " & sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"
          SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)
        Catch ex As Exception
          MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
      Else
        ' Existing row: the stored quantity is replaced, not added to.
        strCommand = "UPDATE ProductProduction SET fldProductProductionPackedQTY = " & sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"
        SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strCommand)
      End If
    Catch ex As Exception
      Dim ErrNumber As Integer = Err.Number
      MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

End Module
