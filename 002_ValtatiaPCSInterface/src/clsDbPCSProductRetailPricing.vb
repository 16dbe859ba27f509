' Looks up the active retail sell price of one product at one price level, using a single scalar
' query on a connection opened from g_strConnectionString.
Imports System.Data.SqlClient


Public Class clsDbPCSProductRetailPricing
    ''' <summary>
    ''' ExecuteScalar reads the first column of the first row returned. There is no ORDER BY, so if
    ''' several active rows match, which row comes first is not fixed. When no row matches, the
    ''' result is Nothing. That raw result goes to clsMethods.ParseDecimal together with 0D and -1.
    ''' </summary>
    Public Shared Function GetSellPrice(strProductCode As String, intRetailLevel As Integer) As Decimal
        Try
            Dim strSQL As String
            strSQL = "SELECT ProductRetailPricingSell FROM ProductRetailPricing " _
                & " WHERE (ProductRetailPricingActive = 1) And (fldProductCode = @fldProductCode)" _
                & " And (ProductRetailPricingLevel = @ProductRetailPricingLevel)"

            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Dim decSellPrice As Decimal
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)
                    cmCommand.Parameters.Add(New SqlParameter("@fldProductCode", strProductCode))
                    cmCommand.Parameters.Add(New SqlParameter("@ProductRetailPricingLevel", intRetailLevel))
                    decSellPrice = clsMethods.ParseDecimal(cmCommand.ExecuteScalar, 0D, -1)

                End Using

                Return decSellPrice
            End Using


        Catch ex As Exception

            Throw New ApplicationException("clsDbPCSProductRetail.GetCompanyPriceLevel: Error retrieving data from table ""ProductRetail"": " + ex.Message, ex)

        End Try
    End Function
End Class
