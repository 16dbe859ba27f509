' Reads and writes the ProductAdditional row for a product code. One GetCurrentProductAdditional
' overload copies the CoOL percentage, description and logo flag into global variables and ignores
' errors. The other copies those values, plus the default location and the carton-per-hour target,
' into a clsProductEntity and rethrows failures wrapped in ApplicationException. Both use only the
' first matching row and skip any column that is null. Update writes caller-chosen columns keyed
' on ProductCode.
Option Explicit On


Imports System.Data.SqlClient

Public Class clsDbPCSProductAdditional

    ''' <summary>
    ''' The three globals are reset before the query. A missing row, null column or swallowed error
    ''' therefore leaves 0, empty and False instead of the previous product's values.
    ''' </summary>
    Public Shared Sub GetCurrentProductAdditional(ByVal strProductCode As String)
        ' retrieves current product additonal information

        ' ensure default values defined
        g_intCurrentProductCoOLPercentage = 0
        g_strCurrentProductCoOLDescription = ""
        g_blnCurrentProductCoOLHasLogo = False

        Dim dtsProductAdditional As DataSet = Nothing

        Try
            ' Apostrophes are doubled so the code stays inside the quoted literal, and Nothing
            ' becomes an empty string.
            Dim strSafeProductCode As String = If(strProductCode, "").Replace("'", "''")

            ' execute sql command
            dtsProductAdditional = ReturnSQLDatabaseTableDataset("SELECT * FROM dbo.[ProductAdditional] WHERE (ProductCode = '" + strSafeProductCode + "')")

            ' check if data was returned
            If (dtsProductAdditional.Tables(0).Rows.Count > 0) Then
                ' Each column is checked for DBNull separately, so a null field keeps its reset
                ' default while the others are still copied.
                If Not IsDBNull(dtsProductAdditional.Tables(0).Rows(0).Item("ProductCoOLPercentage")) Then
                    ' set CoOL percentage
                    g_intCurrentProductCoOLPercentage = CInt(dtsProductAdditional.Tables(0).Rows(0).Item("ProductCoOLPercentage"))
                End If

                If Not IsDBNull(dtsProductAdditional.Tables(0).Rows(0).Item("ProductCoOLDescription")) Then
                    ' set CoOL description
                    g_strCurrentProductCoOLDescription = CStr(dtsProductAdditional.Tables(0).Rows(0).Item("ProductCoOLDescription"))
                End If

                If Not IsDBNull(dtsProductAdditional.Tables(0).Rows(0).Item("ProductCoOLLogo")) Then
                    ' set CoOL logo
                    g_blnCurrentProductCoOLHasLogo = CType(dtsProductAdditional.Tables(0).Rows(0).Item("ProductCoOLLogo"), Boolean)
                End If

            End If

        Catch ex As Exception
            ' ignore error
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the global overload, nothing on the entity is reset first, so a missing row or null
    ''' column leaves whatever value the entity already held.
    ''' </summary>
    Public Shared Sub GetCurrentProductAdditional(ByVal strProductCode As String, ByVal objProductEntity As clsProductEntity)
        ' retrieves current product additonal information


        Try
            ' set the SQL string.
            Dim strSQLRetrieveProductAdditional As String
            strSQLRetrieveProductAdditional = "SELECT * FROM dbo.[ProductAdditional] WHERE (ProductCode = @ProductCode)"

            ' Create the database connection.

            Dim dtbProductAdditional As DataTable
            Using cnnProduct As New SqlConnection(g_strConnectionString)
                cnnProduct.Open()

                Using cmmProduct As New SqlCommand(strSQLRetrieveProductAdditional, cnnProduct)

                    ' add command parameter and setting its value to the product code selected.
                    cmmProduct.Parameters.Add(New SqlParameter("@ProductCode", strProductCode))

                    ' using data adapter to return current product.
                    Using dadProducts As New SqlDataAdapter(cmmProduct)
                        dtbProductAdditional = New DataTable("ProductAdditional")
                        dadProducts.Fill(dtbProductAdditional)
                    End Using

                End Using
                ' The table is filled and the connection closed before any row is read, so the
                ' rest of the method works on a disconnected copy.
                cnnProduct.Close()
            End Using


            ' cheking if any products additional were returned.
            If dtbProductAdditional.Rows.Count > 0 Then

                ' using the first product record returned.
                Dim drwProductAdditional As DataRow = dtbProductAdditional.Rows(0)

                ' set CoOL Percentage.
                If Not IsDBNull(drwProductAdditional.Item("ProductCoOLPercentage")) Then
                    objProductEntity.ProductCoOLPercentage = CType(drwProductAdditional.Item("ProductCoOLPercentage"), Integer)
                End If

                ' set CoOL Description.
                If Not IsDBNull(drwProductAdditional.Item("ProductCoOLDescription")) Then
                    Dim strString As String
                    strString = CStr(drwProductAdditional.Item("ProductCoOLDescription") & "")
                    ' Surrounding whitespace, including trailing carriage returns, is stripped
                    ' from the description.
                    objProductEntity.ProductCoOLDescription = strString.Trim.TrimEnd(CChar(vbCr)).TrimEnd(CChar(vbCr))
                End If

                ' set CoOL Logo.
                If Not IsDBNull(drwProductAdditional.Item("ProductCoOLLogo")) Then
                    objProductEntity.ProductCoOLHasLogo = CType(drwProductAdditional.Item("ProductCoOLLogo"), Boolean)
                End If

                ' set product default location id if defined.
                If Not IsDBNull(drwProductAdditional.Item("ProductDefaultLocationID")) Then
                    ' The location ID and the carton-hour target are given 0 as ParseInteger's
                    ' fallback.
                    objProductEntity.ProductDefaultLocationID = clsMethods.ParseInteger(drwProductAdditional.Item("ProductDefaultLocationID"), 0)
                End If

                ' set product cartons per hour target.
                If Not IsDBNull(drwProductAdditional.Item("ProductCartonHourTarget")) Then
                    objProductEntity.ProductKPICartonPerHourTarget = clsMethods.ParseInteger(drwProductAdditional.Item("ProductCartonHourTarget"), 0)
                End If

                ' setting data row object to nothing.
                drwProductAdditional = Nothing
            End If

        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProductAdditional.GetCurrentProductAdditional: Error retrieving data from table ""ProductAdditional"": " & ex.Message, ex)
        End Try
    End Sub

    Friend Shared Sub Update(strProductCode As String, ParamArray aspParams() As SqlParameter)
        Try
            Dim liColumns As New List(Of String)

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                liColumns.Add("[" & spParam.ParameterName.TrimStart("@"c) & "] = " & spParam.ParameterName)
            Next

            Dim strSQL As String = "UPDATE [ProductAdditional] SET " & String.Join(", ", liColumns.ToArray) & " WHERE ProductCode = @ProductCode"

            ' Open database connection.
            Using cnnProduct As New SqlConnection(g_strConnectionString)
                cnnProduct.Open()

                ' Initialize update command.
                Using cmdQuery As SqlCommand = New SqlCommand(strSQL, cnnProduct)
                    cmdQuery.Parameters.Add(New SqlParameter("@ProductCode", strProductCode))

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
            Throw New ApplicationException("clsDbPCSProductAdditional.Update: Error updating record in table ""ProductAdditional"": " & ex.Message, ex)
        End Try
    End Sub

End Class
