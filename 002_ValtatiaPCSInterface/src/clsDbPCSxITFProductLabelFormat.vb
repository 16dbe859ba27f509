' Reads and writes rows of xITFProductLabelFormat, which store the tray and carton label formats,
' tare weight and packs per carton for each product, customer and group. GetProductLabelData looks
' up one such row and attaches it to the product entity as a clsxITFProductLabelFormatEntity.
' Insert, Update and UpdateTrayLabelFormatAllCustomers change the stored rows. ProductCode,
' CustomerID and GroupID together select the row for the lookup and for Update, so rows written by
' Insert must use matching values to be found again. Every method opens its own connection and
' rethrows failures as ApplicationException with the original inside.
Imports System.Data.SqlClient

Friend NotInheritable Class clsDbPCSxITFProductLabelFormat

#Region "GetPrinterData"
    ' 4/30/2025 Get Product Label Printer Data By ProductCode
    Public Shared Function GetProductLabelData(objProductEntity As clsProductEntity, Optional lngCustomerID As Long = -1, Optional intGroupID As Long = 0) As Boolean

        ' Returns True and sets objProductEntity.ProductLabelFormat when a row matches; otherwise
        ' it returns False and leaves the entity untouched. The defaults are compared literally,
        ' so a call without lngCustomerID only finds rows stored with CustomerID -1 in group 0.
        Try
            Dim dtb As DataTable
            ' SELECT * is read by column name below, so the table must keep the columns
            ' TrayLabelFormatID, CartonLabelFormatID, ProductTareWeight and PackPerCarton, or the
            ' row indexer throws.
            Dim strSQL As String = "SELECT * FROM [xITFProductLabelFormat]" &
                     " WHERE ProductCode=@ProductCode  AND CustomerID=@CustomerID AND GroupID=@GroupID "
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    ' objProductEntity must not be Nothing; its ProductCode is the only value
                    ' taken from it here.
                    command.Parameters.Add(New SqlParameter("@ProductCode", objProductEntity.ProductCode))
                    command.Parameters.Add(New SqlParameter("@CustomerID", lngCustomerID))
                    command.Parameters.Add(New SqlParameter("@GroupID", intGroupID))
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("ProductProduction")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using

            ' There is no ORDER BY, so if several rows match, which one becomes Rows(0) is not
            ' fixed; only that first row is used.
            If dtb.Rows.Count > 0 Then
                Dim dtr As DataRow = dtb.Rows(0)
                Dim objLabelFormatEntity As New clsxITFProductLabelFormatEntity

                ' A fresh entity is built and assigned as a whole, replacing any earlier
                ' ProductLabelFormat, and each value goes through the clsMethods parse helpers
                ' instead of a direct cast.
                objLabelFormatEntity.TrayLabelFormatID = clsMethods.ParseInteger(dtr("TrayLabelFormatID"), 0)
                objLabelFormatEntity.CartonLabelFormatID = clsMethods.ParseInteger(dtr("CartonLabelFormatID"), 0)
                objLabelFormatEntity.ProductTareWeight = clsMethods.ParseDecimal(dtr("ProductTareWeight"), 0, -1)
                objLabelFormatEntity.PackPerCarton = clsMethods.ParseInteger(dtr("PackPerCarton"), 0)
                objProductEntity.ProductLabelFormat = objLabelFormatEntity

                dtr = Nothing
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.GetProductProductionMachineData: Error retrieving data from table ""ProductProduction"": " & ex.Message, ex)
        End Try
    End Function

#End Region

#Region "Update Database"

    ' 4/30/2025
    ' Insert - Insert a xITFProductLabelFormat record to xITFProductLabelFormat table

    Friend Shared Sub Insert(strProductCode As String, lngCustomerID As Long, strTrayLabelFormatID As String, strCartonLabelFormatID As String, strGroupID As String, decProductTareWeight As Decimal, intPackPerCarton As Integer)
        ' Adds a row without checking for an existing one with the same product, customer and
        ' group, so callers must choose between Insert and Update. A repeated key either fails or
        ' leaves two rows, depending on the table's constraints.
        Dim strSql As String

        Try

            strSql = "INSERT INTO [xITFProductLabelFormat] ([ProductCode], [CustomerID], [TrayLabelFormatID], [CartonLabelFormatID], [GroupID], [ProductTareWeight], [PackPerCarton]) VALUES (@ProductCode, @CustomerID, @TrayLabelFormatID, @CartonLabelFormatID, @GroupID, @ProductTareWeight, @PackPerCarton)"

            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSql, connection)
                    command.Parameters.Add(New SqlParameter("@ProductCode", strProductCode))
                    command.Parameters.Add(New SqlParameter("@CustomerID", lngCustomerID))
                    command.Parameters.Add(New SqlParameter("@TrayLabelFormatID", strTrayLabelFormatID))
                    command.Parameters.Add(New SqlParameter("@CartonLabelFormatID", strCartonLabelFormatID))
                    command.Parameters.Add(New SqlParameter("@GroupID", strGroupID))
                    command.Parameters.Add(New SqlParameter("@ProductTareWeight", decProductTareWeight))
                    command.Parameters.Add(New SqlParameter("@PackPerCarton", intPackPerCarton))
                    command.ExecuteNonQuery()
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxITFProductLabelFormat.Insert: Error inserting record to table ""xITFProductLabelFormat"": " & ex.Message, ex)
        End Try
    End Sub
    ' 4/30/2025
    ' Update - Update a xITFProductLabelFormat record to xITFProductLabelFormat table

    Friend Shared Sub Update(strProductCode As String, lngCustomerID As Long, strTrayLabelFormatID As String, strCartonLabelFormatID As String, strGroupID As String, decProductTareWeight As Decimal, intPackPerCarton As Integer)
        ' Changes the two format IDs, the tare weight and the packs per carton of the row keyed by
        ' product, customer and group; the key columns themselves never change. If no row matches,
        ' 0 rows are affected and the call returns normally without creating anything.
        Dim strSql As String

        Try

            strSql = "UPDATE [xITFProductLabelFormat] SET [TrayLabelFormatID] = @TrayLabelFormatID, [CartonLabelFormatID]=@CartonLabelFormatID, [ProductTareWeight]=@ProductTareWeight, [PackPerCarton]=@PackPerCarton"
            strSql &= " WHERE [ProductCode] = @ProductCode AND [CustomerID] = @CustomerID  AND [GroupID]=@GroupID"
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSql, connection)
                    command.Parameters.Add(New SqlParameter("@TrayLabelFormatID", strTrayLabelFormatID))
                    command.Parameters.Add(New SqlParameter("@CartonLabelFormatID", strCartonLabelFormatID))
                    command.Parameters.Add(New SqlParameter("@ProductTareWeight", decProductTareWeight))
                    command.Parameters.Add(New SqlParameter("@PackPerCarton", intPackPerCarton))
                    command.Parameters.Add(New SqlParameter("@ProductCode", strProductCode))
                    command.Parameters.Add(New SqlParameter("@CustomerID", lngCustomerID))
                    command.Parameters.Add(New SqlParameter("@GroupID", strGroupID))
                    command.ExecuteNonQuery()
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxITFProductLabelFormat.Update: Error updating record in table ""xITFProductLabelFormat"": " & ex.Message, ex)
        End Try
    End Sub

    ' 5/13/2025 dat layout cho tat ca khach hang
    ' Update - Update the tray label format of a product for all customers

    Friend Shared Sub UpdateTrayLabelFormatAllCustomers(strProductCode As String, strTrayLabelFormatID As String, strGroupID As String)
        ' Sets the tray label format on every row of the product in the group regardless of
        ' CustomerID, including any row with CustomerID -1. Carton format, tare weight and packs
        ' per carton keep their own values for each customer.
        Dim strSql As String

        Try

            strSql = "UPDATE [xITFProductLabelFormat] SET [TrayLabelFormatID] = @TrayLabelFormatID"
            strSql &= " WHERE [ProductCode] = @ProductCode  AND [GroupID]=@GroupID"
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSql, connection)
                    command.Parameters.Add(New SqlParameter("@TrayLabelFormatID", strTrayLabelFormatID))
                    command.Parameters.Add(New SqlParameter("@ProductCode", strProductCode))
                    command.Parameters.Add(New SqlParameter("@GroupID", strGroupID))
                    ' No row is added for a customer that lacks one, so such a customer needs an
                    ' Insert before this update reaches it.
                    command.ExecuteNonQuery()
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxITFProductLabelFormat.UpdateAllCustomer: Error updating record in table ""xITFProductLabelFormat"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

End Class
