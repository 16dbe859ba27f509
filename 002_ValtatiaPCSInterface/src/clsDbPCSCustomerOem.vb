' Looks up active customer OEM rows, either by exact ID or by a fragment of the description. Both
' queries use the connection in g_strConnectionString and the dbo table named in
' g_strPCSCustomerOEMTable. Both keep only rows with fldCustomerOEMActive = 1, sort by ID and
' return a DataTable named CustomerOEM.
Imports Microsoft 
Imports System.Data
Imports System.Data.SqlClient

Friend NotInheritable Class clsDbPCSCustomerOEM
#Region "Private Subs/Methods"

    Friend Shared Function GetCustomerOEM(ByVal fldCustomerOEMID As Long) As DataTable
        ' Returns the active rows with the given ID; an inactive or unknown ID gives an empty
        ' table. The table name is spliced into the SQL text, while the ID is sent as a BigInt
        ' parameter.
        Try
            Dim strSql As String
            Dim objParam As SqlParameter
            Dim listWhereClause As New List(Of String)

            strSql = "SELECT TOP 100 PERCENT fldCustomerOEMID, fldCustomerOEMDescription FROM dbo." & g_strPCSCustomerOEMTable & " WHERE (fldCustomerOEMActive = 1) AND fldCustomerOEMID=@fldCustomerOEMID ORDER BY fldCustomerOEMID"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add("@fldCustomerOEMID", SqlDbType.BigInt).Value = fldCustomerOEMID
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetCustomerOEM = New DataTable("CustomerOEM")
                        objAdapter.Fill(GetCustomerOEM)
                    End Using
                End Using
                objConnection.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomerOEM.GetCustomerOEM: Error retrieving data from table ""CustomerOEM"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function GetCustomerOEMByDesc(ByVal strCustomerOEMDescription As String) As DataTable
        ' The description is wrapped in % on both sides for a contains match, so "ACME" finds "The
        ' ACME Ltd". A % or _ in the input acts as a wildcard, and an empty string matches every
        ' active row whose description is not NULL. The columns come back aliased as ID and
        ' Customer.
        Try
            Dim strSql As String
            Dim objParam As SqlParameter
            Dim listWhereClause As New List(Of String)

            strSql = "SELECT TOP 100 PERCENT fldCustomerOEMID as ID, fldCustomerOEMDescription as Customer FROM dbo." & g_strPCSCustomerOEMTable & " WHERE (fldCustomerOEMActive = 1) AND fldCustomerOEMDescription LIKE @fldCustomerOEMDescription  ORDER BY fldCustomerOEMID"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add(New SqlParameter("@fldCustomerOEMDescription ", "%" & strCustomerOEMDescription & "%"))
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetCustomerOEMByDesc = New DataTable("CustomerOEM")
                        objAdapter.Fill(GetCustomerOEMByDesc)
                    End Using
                End Using
                objConnection.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbCustomerOEM.GetCustomerOEM: Error retrieving data from table ""CustomerOEM"": " & ex.Message, ex)
        End Try
    End Function

#End Region

    

End Class
