' Loads a product's row from the PRODUCT table either into the application's global
' current-product variables or into a returned clsProductEntity, and updates PRODUCT columns.
' GerCurrentProductData fills the globals. It asks clsDbPCSProductExpiry.CheckBBD for best-before
' offsets, the production lookups for this computer's packets and tray size, and
' clsDbPCSProductAdditional for the CoOL fields, then sets the current expiry date.
' GetCurrentProductEntity gathers comparable data into an object, adding nutrition, additional and
' optional foreign-language details. The update methods write fixed, incremental or caller-chosen
' columns keyed on fldProductCode.
Option Explicit On

Imports Valtatia.ExLabel.SDK

Imports Valtatia.Logging

Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports System.Net.Http
Imports Newtonsoft.Json
Imports System.Net.Http.Headers
Imports Newtonsoft.Json.Linq
Imports Microsoft.SqlServer

Imports Wedderburn.SamPlus.Model.DTO

Public Class clsDbPCSProduct

    ''' <summary>
    ''' Failures are reported in a message box instead of being thrown, so the caller carries on
    ''' with whatever globals were set before the failure. When no row matches, none of the product
    ''' globals change and the previous product's values stay, though the additional-information
    ''' globals are still refreshed at the end.
    ''' </summary>
    Public Shared Sub GerCurrentProductData(ByVal strProductCode As String, ByVal blnDefault As Boolean)
        Dim dtsProduct As DataSet = Nothing

        Try
            ' Doubling each apostrophe keeps the code inside the quoted SQL literal below, and a
            ' Nothing code becomes an empty string.
            Dim strSafeProductCode As String = If(strProductCode, "").Replace("'", "''")

            dtsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & strSafeProductCode & "')")

            If (dtsProduct.Tables(0).Rows.Count > 0) Then
                g_strCurrentProductDescription = CStr(dtsProduct.Tables(0).Rows(0).Item("fldProductDescription"))
                g_strCurrentProductRetailReadyDescription = GetProductRetailReadyDescription(strProductCode)
                g_lngCurrentEAN = CLng(dtsProduct.Tables(0).Rows(0).Item("fldProductEANBarcode"))
                ' The Espera code is the last five digits of the EAN text followed by the customer
                ' OEM ID digits, read back as a number. For example, EAN 9300000012345 with OEM ID
                ' 7 gives "12345" & "7" = 123457. An EAN shorter than five digits is used whole.
                g_lngCurrentEsperaCode = CLng($"{CStr(Right(g_lngCurrentEAN.ToString(), 5))}{g_lngCurrentCustomerOEMID.ToString()}")
                g_strCurrentGrade = CStr(dtsProduct.Tables(0).Rows(0).Item("fldProductGrade"))

                ' When blnDefault is False, the package globals keep the values the caller already
                ' set, so the expiry lookups below use that choice rather than the product's
                ' default packages.
                If blnDefault = True Then
                    g_strCurrentPackage = CStr(dtsProduct.Tables(0).Rows(0).Item("fldProductPackage"))
                    g_strCurrentPackageRetailReady = CStr(ConvertNullToEmptyString(dtsProduct.Tables(0).Rows(0).Item("fldProductRetailReadyPackage")))
                End If

                ' CheckBBD returns 0 for an empty package, and otherwise the offset held by the
                ' PRODUCTEXPIRY row for this product, freshness flag and package.
                g_intCurrentOffset = clsDbPCSProductExpiry.CheckBBD(strProductCode, g_blnCurrentFresh, g_strCurrentPackage)
                ' A stored retail-ready package of "0" means none; blanking it makes the following
                ' CheckBBD return 0 without querying.
                If g_strCurrentPackageRetailReady = "0" Then
                    g_strCurrentPackageRetailReady = ""
                End If
                g_intCurrentOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(strProductCode, g_blnCurrentFresh, g_strCurrentPackageRetailReady)
                ' A zero standard offset falls back to 5 days, so in standard mode the expiry
                ' becomes five days from today. The retail-ready offset gets no such default here.
                If g_intCurrentOffset = 0 Then
                    g_intCurrentOffset = 5
                End If

                g_intCurrentPacksCarton = CType(dtsProduct.Tables(0).Rows(0).Item("fldProductPackets"), Integer)

                ' The machine-specific value for this computer replaces the packet count read from
                ' the product row just above.
                g_intCurrentPacksCarton = clsDbPCSProductProduction.GetProductProductionMachinePackets(strProductCode, GetDomainComputer())

                ' The tray size ID comes from the same product-and-computer production lookup and
                ' is then passed to GetTraySizeDetails to load the tray details.
                g_strTraySizeID = clsDbPCSProductProduction.GetProductProductionMachineTraySizeID(strProductCode, GetDomainComputer())

                ' populate tray details
                clsDbPCSxITFTraySize.GetTraySizeDetails(g_strTraySizeID)

                ' set default tare weight
                g_sngDefaultTareWeight = clsMethods.ParseSingle(dtsProduct.Tables(0).Rows(0).Item("fldProductTareWeight"))
                ' set current product price object values
                g_sngCurrentProductPrice = clsMethods.ParseSingle(dtsProduct.Tables(0).Rows(0).Item("fldProductPrice"))
                g_sngCurrentProductPriceRetailCost = clsMethods.ParseSingle(dtsProduct.Tables(0).Rows(0).Item("fldPriceRetailCost"))
                ' set product weights
                g_sngCurrentProductFixedWeight = clsMethods.ParseSingle(dtsProduct.Tables(0).Rows(0).Item("fldProductFixWeight"))
                g_sngCurrentProductFixedWeightRetailReady = clsMethods.ParseSingle(dtsProduct.Tables(0).Rows(0).Item("fldProductRetailReadyFixWeight"))
                g_sngCurrentProductMinWeight = clsMethods.ParseSingle(dtsProduct.Tables(0).Rows(0).Item("fldProductMinWeight"))
                ' check if product in retail ready mode
                If g_blnRetailReadyMode Then
                    ' check retail ready expiry information
                    If g_intCurrentOffsetRetailReady = 0 Then
                        ' re-set best before date to default
                        g_intCurrentOffsetRetailReady = clsDbPCSProductExpiry.CheckBBD(strProductCode, g_blnCurrentFresh, g_strCurrentPackage)
                    End If

                    ' In retail-ready mode a zero retail-ready offset was re-queried above with
                    ' the standard package. That raw result skips the 5-day default, so the expiry
                    ' can still equal today. For example, retail offset 0 and standard offset 7
                    ' give today plus 7 days.
                    g_dteCurrentExpiry = DateAdd(DateInterval.Day, g_intCurrentOffsetRetailReady, Date.Today)
                Else
                    ' Standard mode uses g_intCurrentOffset, which is 5 when no offset was found.
                    g_dteCurrentExpiry = DateAdd(DateInterval.Day, g_intCurrentOffset, Date.Today)
                End If
            End If
            ' The dataset is released before the additional lookup, which runs even when no
            ' product row matched.
            dtsProduct.Dispose()

            ' populate product additional information
            clsDbPCSProductAdditional.GetCurrentProductAdditional(strProductCode)

        Catch ex As Exception
            ' Set error.
            Dim intAppError As Integer = Err.Number
            ' Trap error
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine &
                            "Exception Information :" & ex.ToString,
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Reads one retail price column whose name ends in intLevel; for example, level "2" reads
    ''' fldPriceRetailPrice2. A column name cannot be a SQL parameter, so the level is spliced into
    ''' the text and is first limited to letters and digits. Nothing or an empty string passes that
    ''' check and selects fldPriceRetailPrice. Every failure, including the invalid-level error, is
    ''' rethrown wrapped in ApplicationException.
    ''' </summary>
    Public Shared Function GetProductRetailReadyDefaultPrice(strProductcode As String, intLevel As String) As Decimal

        Dim decResult As Decimal = 0

        Try
            If intLevel IsNot Nothing AndAlso Not intLevel.All(AddressOf Char.IsLetterOrDigit) Then
                Throw New ArgumentException("Invalid price level: " & intLevel)
            End If

            Dim strSQL = $"SELECT Top 1 fldPriceRetailPrice{intLevel} FROM Product WHERE fldPRoductCode = @fldProductCode"

            Using scLocalConnection As New SqlConnection(g_strConnectionString)
                scLocalConnection.Open()

                Using cmdQuery As SqlCommand = New SqlCommand(strSQL, scLocalConnection)
                    cmdQuery.CommandTimeout = 30
                    cmdQuery.Parameters.Add(New SqlParameter("@fldProductCode", strProductcode))
                    ' ExecuteScalar yields the first column of the first row, or Nothing when no
                    ' product matches, and ParseDecimal turns that into the result.
                    decResult = clsMethods.ParseDecimal(cmdQuery.ExecuteScalar)
                End Using

                scLocalConnection.Close()
            End Using

            Return decResult

        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProduct.GetProductRetailReadyDefaultPrice: Error updating record in table ""Product"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing rather than throwing when no active product has the code, and only the first
    ''' matching row is used. Database or conversion failures are wrapped in ApplicationException.
    ''' </summary>
    Public Shared Function GetCurrentProductEntity(strProductCode As String) As clsProductEntity

        Dim objProduct As clsProductEntity = Nothing

        Try
            Dim strSQLRetrieveProduct As String
            strSQLRetrieveProduct = "SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE fldProductActive=1 AND (fldProductCode = @fldProductCode) "

            Using cnnProduct As New SqlConnection(g_strConnectionString)
                cnnProduct.Open()

                Using cmmProduct As New SqlCommand(strSQLRetrieveProduct, cnnProduct)
                    cmmProduct.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))

                    ' using data adapter to return current product.
                    Using dadProducts As New SqlDataAdapter(cmmProduct)
                        Dim dtbProduct As New DataTable("PRODUCT")
                        dadProducts.Fill(dtbProduct)

                        ' cheking if any products were returned.
                        If dtbProduct.Rows.Count > 0 Then

                            ' using the first product record returned.
                            Dim drwProduct As DataRow = dtbProduct.Rows(0)

                            objProduct = New clsProductEntity

                            objProduct.ProductCode = drwProduct("fldProductCode").ToString.Trim
                            ' Descriptions are trimmed and have CR-LF pairs removed; a lone CR or
                            ' LF stays.
                            objProduct.ProductDescription = drwProduct("fldProductDescription").ToString.Trim.Replace(vbCrLf, "")
                            objProduct.ProductDescriptionRetailReady = GetProductRetailReadyDescription(strProductCode).Trim.Replace(vbCrLf, "")
                            ' A plain CStr throws on a null column, which aborts the whole load.
                            ' The nullable columns below go through ConvertNullToEmptyString, the
                            ' Parse helpers or & "" instead.
                            objProduct.ProductEANBarcode = CStr(drwProduct("fldProductEANBarcode"))
                            objProduct.ProductGrade = CStr(drwProduct("fldProductGrade"))
                            objProduct.ProductCustCode = CStr(drwProduct("fldProductCustCode"))
                            objProduct.ProductPackage = CStr(drwProduct("fldProductPackage"))
                            objProduct.ProductPackageRetailReady = CStr(ConvertNullToEmptyString(drwProduct("fldProductRetailReadyPackage")))

                            ' "0" in the retail-ready package column means none, the same rule
                            ' GerCurrentProductData applies.
                            If objProduct.ProductPackageRetailReady = "0" Then
                                objProduct.ProductPackageRetailReady = ""
                            End If

                            objProduct.ProductTax = clsMethods.ParseBoolean(drwProduct("fldProductTax"))
                            objProduct.ProductPrice = clsMethods.ParseDecimal(drwProduct("fldProductPrice"))
                            objProduct.ProductPriceRetailCost = clsMethods.ParseDecimal(drwProduct("fldPriceRetailCost"))
                            If objProduct.ProductTax Then
                                ' Taxed products get 10 % added to the price, so 20.00 becomes
                                ' 22.00; the retail cost stays untaxed.
                                objProduct.ProductPrice *= 1.1
                            End If

                            objProduct.ProductTareWeight = clsMethods.ParseDecimal(drwProduct("fldProductTareWeight"))
                            objProduct.ProductFixedWeight = clsMethods.ParseDecimal(drwProduct("fldProductFixWeight"))
                            objProduct.ProductFixedWeightRetailReady = clsMethods.ParseDecimal(drwProduct("fldProductRetailReadyFixWeight"))
                            objProduct.ProductMinWeight = clsMethods.ParseDecimal(drwProduct("fldProductMinWeight"))
                            objProduct.ProductMaxWeight = clsMethods.ParseDecimal(drwProduct("fldProductMaxWeight"))
                            objProduct.ProductWeightBased = clsMethods.ParseBoolean(drwProduct("fldProductWeightBase"))
                            objProduct.ProductPiecesDependent = clsMethods.ParseBoolean(drwProduct("fldProductPiecesDependent"))
                            ' Concatenating with "" turns a DBNull column into an empty string
                            ' before CStr.
                            objProduct.ProductGeneralStatement = CStr(drwProduct("fldProductGeneralStatement") & "")
                            objProduct.ProductFrozen = clsMethods.ParseBoolean(drwProduct("fldProductFrozen"))
                            objProduct.ProductShelfSize = clsMethods.ParseInteger(drwProduct.Item("fldProductShelfSize"), 0)

                            Try
                                ' A missing fldProductLabel column or unreadable value is ignored
                                ' and leaves ProductCartonLabel at the entity's default.
                                objProduct.ProductCartonLabel = CStr(drwProduct.Item("fldProductLabel") & "")
                            Catch ex As Exception

                            End Try

                            ' Pieces and packets are given 1 as ParseInteger's fallback, while
                            ' shelf size above is given 0.
                            objProduct.ProductPieces = clsMethods.ParseInteger(drwProduct("fldProductPieces"), 1)
                            objProduct.ProductPackets = clsMethods.ParseInteger(drwProduct("fldProductPackets"), 1)

                            ' populate nutrition object
                            Dim objProductNutrition As New clsProductNutritionEntity
                            objProductNutrition.Ingredients = CStr(drwProduct("fldProductNutritionIngredients") & "")
                            objProductNutrition.Allergens = CStr(drwProduct("fldProductNutritionAllergens") & "")
                            objProductNutrition.Serves = clsMethods.ParseDecimal(drwProduct("fldProductNutritionServes"))
                            objProductNutrition.Size = clsMethods.ParseDecimal(drwProduct("fldProductNutritionSize"))
                            objProductNutrition.Energy = clsMethods.ParseDecimal(drwProduct("fldProductNutritionEnergy"))
                            objProductNutrition.Protein = clsMethods.ParseDecimal(drwProduct("fldProductNutritionProtein"))
                            objProductNutrition.FatTotal = clsMethods.ParseDecimal(drwProduct("fldProductNutritionFatTotal"))
                            objProductNutrition.Fat = clsMethods.ParseDecimal(drwProduct("fldProductNutritionFat"))
                            objProductNutrition.CarbTotal = clsMethods.ParseDecimal(drwProduct("fldProductNutritionCarbTotal"))
                            objProductNutrition.Sugars = clsMethods.ParseDecimal(drwProduct("fldProductNutritionSugars"))
                            objProductNutrition.Sodium = clsMethods.ParseDecimal(drwProduct("fldProductNutritionSodium"))
                            objProductNutrition.Potassium = clsMethods.ParseDecimal(drwProduct("fldProductNutritionPotassium"))
                            ' The nutrition object is attached before the additional lookup.
                            ' Errors from that lookup propagate and abort the load, unlike the
                            ' foreign-language ones below, and it opens its own connection while
                            ' this one is still open.
                            objProduct.ProductNutrition = objProductNutrition

                            ' populate product additional information
                            clsDbPCSProductAdditional.GetCurrentProductAdditional(strProductCode, objProduct)

                            ' populate foreign language information
                            Try
                                ' Foreign-language text is loaded only when
                                ' g_blnUseLabelForeignLanguage is set. Any failure there is
                                ' ignored, so the entity is still returned.
                                If g_blnUseLabelForeignLanguage Then
                                    clsDbPCSxBizerbaProductLabel.GetCurrentProductForeignLanguage(strProductCode, objProduct)
                                End If
                            Catch ex As Exception

                            End Try

                            ' setting data row object to nothing.
                            drwProduct = Nothing
                        End If
                    End Using
                End Using
                cnnProduct.Close()
            End Using

            Return objProduct

        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProduct.GetCurrentProductEntity: Error retrieving data from table ""PRODUCT"": " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' This overload opens its own connection for a single increment and closes it afterwards.
    ''' </summary>
    Public Shared Sub UpdateProductLevelCount(ByVal strProductCode As String, ByVal sngWeight As Single, ByVal sngCount As Single)
        ' update a product stack
        Try
            Using cnnConnection As New SqlConnection(g_strConnectionString)
                cnnConnection.Open()
                UpdateProductLevelCount(cnnConnection, strProductCode, sngWeight, sngCount)
                cnnConnection.Close()
            End Using
        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProduct.UpdateProductLevelCount: Error updating record in table ""Product"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Adds sngWeight and sngCount to the stored totals in one statement, so the database applies
    ''' the increment to its current value, and negative arguments lower the totals. For example,
    ''' fldProductLevel 10 with sngCount 2 becomes 12. The caller owns scConnection and must pass it
    ''' already open. An unknown code updates nothing and raises no error.
    ''' </summary>
    Public Shared Sub UpdateProductLevelCount(ByVal scConnection As SqlConnection, ByVal strProductCode As String, ByVal sngWeight As Single, ByVal sngCount As Single)
        ' update a product stack
        Try
            Dim strSQLCommand As String

            strSQLCommand = "UPDATE PRODUCT SET"
            strSQLCommand = strSQLCommand & " fldProductLevelWeight = fldProductLevelWeight + @sngWeight"
            strSQLCommand = strSQLCommand & " , fldProductLevel = fldProductLevel + @sngCount"
            strSQLCommand = strSQLCommand & " WHERE fldProductCode=@fldProductCode"

            Using cmdQuery As New SqlCommand(strSQLCommand, scConnection)
                cmdQuery.CommandTimeout = 30
                cmdQuery.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                cmdQuery.Parameters.Add(New SqlParameter("@sngWeight", sngWeight))
                cmdQuery.Parameters.Add(New SqlParameter("@sngCount", sngCount))
                cmdQuery.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProduct.UpdateProductLevelCount: Error updating record in table ""Product"": " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Overwrites fldProductPackets for the code. An unknown code changes no rows and raises no
    ''' error, and failures are wrapped in ApplicationException.
    ''' </summary>
    Public Shared Sub UpdateProductPacket(strProductCode As String, intPackets As Integer)
        Try
            Dim strSQL = "UPDATE Product SET fldProductPackets = @fldProductPackets WHERE fldProductCode = @fldProductCode"

            Using scLocalConnection As New SqlConnection(g_strConnectionString)
                scLocalConnection.Open()

                Using cmdQuery As SqlCommand = New SqlCommand(strSQL, scLocalConnection)
                    cmdQuery.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    cmdQuery.Parameters.Add(New SqlParameter("@fldProductPackets", intPackets))
                    cmdQuery.ExecuteNonQuery()
                End Using

                scLocalConnection.Close()
            End Using

        Catch ex As Exception
            Throw (New ApplicationException("clsDbProduct.UpdateProductPacket Error: " & ex.Message, ex))
        End Try

    End Sub

    Friend Shared Sub Update(strProductCode As String, ParamArray aspParams() As SqlParameter)
        ' Update product columns.

        Try
            Dim liColumns As New List(Of String)

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                liColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [Product] SET " & String.Join(", ", liColumns.ToArray) & " WHERE [fldProductCode] = @fldProductCode"

            ' Open database connection.
            Using cnnProduct As New SqlConnection(g_strConnectionString)
                cnnProduct.Open()

                ' Initialize update command.
                Using cmdQuery As SqlCommand = New SqlCommand(strSQL, cnnProduct)
                    cmdQuery.CommandTimeout = 30
                    ' The key is sent as VarChar, and the caller's parameters then join the
                    ' collection with their own types and values.
                    cmdQuery.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strProductCode

                    ' Add variable parameters.
                    cmdQuery.Parameters.AddRange(aspParams)

                    ' Execute update.
                    cmdQuery.ExecuteNonQuery()
                End Using

                ' Close database connection.
                cnnProduct.Close()
            End Using

        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProduct.Update: Error updating record in table ""Product"": " & ex.Message, ex)
        End Try

    End Sub

End Class
