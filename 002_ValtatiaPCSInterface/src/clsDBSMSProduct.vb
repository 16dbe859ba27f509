Imports System.Data.SqlClient
Imports Microsoft

''' <summary>
''' Product lookups in the SMS database by ID and PLU code.
''' </summary>
Public Class clsDBSMSProduct

#Region "Private Subs/Function"

    ''' <summary>
    ''' Gets the product with the same code (PLU) from the ProductReplacementCode1 and ProductReplacementCode2
    ''' </summary>
    ''' <param name="SQLConnection">Active SQLConnection</param>
    ''' <returns>DataSet containing information from tProduct or nothing if exception occurs</returns>
    ''' <remarks>
    ''' Used to load picklist
    ''' </remarks>
    Friend Shared Function GetSubstitute(ByVal SQLConnection As SqlConnection, ByVal lngProductID As Long) As DataSet
        ' When the product has no PLU code, the returned DataSet contains no "tProduct" table at
        ' all, so callers must check Tables before indexing.
        Dim strSql As String
        Dim dst As New DataSet

        ' Substitutes are products whose ProductReplacementCode1 or ProductReplacementCode2 equals
        ' this product's PLU.
        Dim strProductCode As String = GetProductCode(SQLConnection, lngProductID)
        If Not String.IsNullOrEmpty(strProductCode) Then
            strSql = "SELECT ProductID " _
                     & " FROM Product " _
                     & " WHERE (ProductReplacementCode1 = @ProductCode) Or (ProductReplacementCode2 = @ProductCode)"

            Dim SqlCommand As New SqlCommand(strSql, SQLConnection)
            SqlCommand.Parameters.AddWithValue("@ProductCode", strProductCode).Value = strProductCode
            Dim sqlAdapter As SqlDataAdapter = New SqlDataAdapter(SqlCommand)
            sqlAdapter.Fill(dst, "tProduct")

        End If

        Return dst


    End Function


    ''' <summary>
    ''' Retreives the PLU of the product
    ''' </summary>
    ''' <param name="SqlConnection">Active SQLConnection</param>
    ''' <param name="lngProductID">Product ID</param>
    ''' <returns>product PLU or string empty if exception occurs</returns>
    ''' <remarks>
    ''' used to retreive the product's substitutes
    ''' </remarks>
    Friend Shared Function GetProductCode(ByVal SqlConnection As SqlConnection, ByVal lngProductID As Long) As String
        ' Returns "" when no product matches or its PLU is NULL. If several rows match, the last
        ' one read wins.
        Dim strSql As String
        Dim result As String = ""

        strSql = "SELECT ProductPLUCode " _
               & "FROM Product " _
               & "WHERE (ProductID = @ProductID)"

        Dim sqlCommand As New SqlCommand(strSql, SqlConnection)
        sqlCommand.Parameters.AddWithValue("@ProductID", lngProductID).Value = lngProductID

        Dim reader As SqlDataReader = sqlCommand.ExecuteReader()
        While reader.Read()
            If Not IsDBNull(reader.Item(0)) Then result = CStr(reader.Item(0))
        End While
        reader.Close()

        Return result
    End Function

    ''' <summary>
    ''' Returns -1 when no product has this PLU. If several do, the last one read wins.
    ''' </summary>
    Friend Shared Function GetProductID(ByVal strProductCode As String) As Long
        Dim strSql As String
        Dim result As Long = -1

        strSql = "SELECT ProductID " _
               & "FROM Product " _
               & "WHERE (ProductPLUCode = @ProductPLUCode)"
        Using objSQLConnection As New SqlConnection(g_strConnectionStringSMS)
            objSQLConnection.Open()
            Dim sqlCommand As New SqlCommand(strSql, objSQLConnection)
            sqlCommand.Parameters.AddWithValue("@ProductPLUCode", strProductCode).Value = strProductCode

            Dim reader As SqlDataReader = sqlCommand.ExecuteReader()
            While reader.Read()
                result = CLng(reader.Item(0))
            End While
            reader.Close()
            objSQLConnection.Close()
        End Using


        Return result
    End Function

#End Region

End Class
