' Looks up a product's foreign-language description and nutrient text in the xBizerbaProductLabel
' table and copies them onto a caller-supplied clsProductEntity. The row is fetched by product
' code with a parameterised query on the shared connection string. The entity is changed only for
' fields that hold a non-null value, so if no row is found it keeps its earlier values. Failures
' are rethrown as ApplicationException, with the original as the inner exception.
Imports System.Data.SqlClient

Public Class clsDbPCSxBizerbaProductLabel

#Region "- GetProduct -"
    ''' <summary>
    ''' Writes into objProductEntity and returns nothing. If the entity is Nothing and a row is
    ''' found, the field assignment fails and is reported through the wrapping exception.
    ''' </summary>
    Public Shared Sub GetCurrentProductForeignLanguage(strProductCode As String,
                                                objProductEntity As clsProductEntity)
        Try
            Dim drwProduct As DataRow
            Dim strSQL As String
            Dim sdaProduct As SqlDataAdapter
            Dim dtbProduct As DataTable
            '------------------
            ' Build SQL string
            '------------------
            strSQL = "SELECT * " &
            "FROM dbo.[xBizerbaProductLabel] " &
            "WHERE (ProductCode = @ProductCode)"
            '-------------------------------------
            ' Create Connection and DataAdapter
            '-------------------------------------
            Using sqlConnection As New SqlClient.SqlConnection(g_strConnectionString)
                sqlConnection.Open()
                '------------------------------
                ' Create and Fill DataAdapter
                '------------------------------
                Using dbaProduct As New SqlClient.SqlCommand(strSQL, sqlConnection)
                    dbaProduct.Parameters.Add(New SqlParameter("@ProductCode", strProductCode))
                    Using dbaAdapter As New SqlClient.SqlDataAdapter(dbaProduct)
                        sdaProduct = dbaAdapter
                        dtbProduct = New DataTable("xBizerbaProductLabel")
                        sdaProduct.Fill(dtbProduct)
                    End Using
                End Using

                '--------------------------
                ' Close Database Objects
                '--------------------------
                sqlConnection.Close()

            End Using
            ' When several rows share the code, only the first one returned is used.
            If dtbProduct.Rows.Count > 0 Then
                drwProduct = dtbProduct.Rows(0)
                '-------------------------------------
                ' If IsDBNull object then leave Entity
                '-------------------------------------
                If Not IsDBNull(drwProduct.Item("ProductDescriptionForeign")) Then
                    objProductEntity.ProductDescriptionForeign = drwProduct.Item("ProductDescriptionForeign")
                End If
                If Not IsDBNull(drwProduct.Item("ProductNutrientForeign")) Then
                    objProductEntity.ProductNutrientForeign = drwProduct.Item("ProductNutrientForeign")
                End If
                drwProduct = Nothing
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxBizerbaProductLabel.GetCurrentProductForeignLanguage: Error retrieving data from table ""xBizerbaProductLabel"": " & ex.Message, ex)
        End Try
    End Sub

#End Region

End Class
