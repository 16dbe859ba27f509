' Reads company data from the SMS database for lookups: the run numbers in use, the distinct
' values of one custom text column, lists of companies for retail pricing, and one company's
' margin. Each shared method builds its SQL, opens its own connection with the global SMS
' connection string, and fills a new DataTable named "Company" through a data adapter. Errors are
' rethrown as ApplicationException carrying the method name, the original message and the inner
' exception. GetCompanyMargin is the exception, since its errors propagate unwrapped. Methods
' share no state beyond the global connection string and database names, so they can be called in
' any order.
Imports System.Data.SqlClient
Imports Valtatia.Logging

Public Class clsDbSMSCompany
#Region "m_Command keywords"
    ''' <summary>
    ''' GROUP BY with HAVING works as a distinct list of nonzero run numbers. It keeps only
    ''' companies whose inactive flag is not 1. A null flag fails the &lt;&gt; test, so those rows
    ''' are dropped as well.
    ''' </summary>
    Public Shared Function GetCompanyRunNos() As DataTable
        Dim SQL As String
        Try
            SQL = "SELECT TOP 100 PERCENT CompanyTruckRunNo " & _
                    "FROM Company GROUP BY CompanyTruckRunNo,CompanyInactive " & _
                    "HAVING (CompanyTruckRunNo <> 0) AND (CompanyInactive <> 1) " & _
                    "ORDER BY CompanyTruckRunNo"

            Using sqlconn As New SqlClient.SqlConnection(g_strConnectionStringSMS)
                sqlconn.Open()
                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL, sqlconn)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
                        GetCompanyRunNos = New DataTable("Company")
                        da.Fill(GetCompanyRunNos)
                    End Using
                End Using
                sqlconn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSCompany.GetCompanyRunNos: Error retrieving data from table ""Company"": " & ex.Message, ex)
        End Try
    End Function

    Public Shared Function GetCompanySubGroups(strBoningRoomSubGroupCustomText As String) As DataTable
        Dim SQL As String
        Try
            ' Builds the column name from the argument, so "3" gives [CompanyCustomText3]. Any "]"
            ' in the argument is doubled so it cannot end the bracketed identifier. The query
            ' returns each non-null, non-empty value of that column once, in sorted order.
            Dim strCompanySubGroupFieldName As String = "[" & ("CompanyCustomText" & strBoningRoomSubGroupCustomText).Replace("]", "]]") & "]"
            SQL = "SELECT " & strCompanySubGroupFieldName & "  FROM Company  " & _
              " GROUP BY " & strCompanySubGroupFieldName & "  HAVING (" & strCompanySubGroupFieldName & " IS NOT NULL) AND " & strCompanySubGroupFieldName & " <> '' ORDER BY " & strCompanySubGroupFieldName

            Using sqlconn As New SqlClient.SqlConnection(g_strConnectionStringSMS)
                sqlconn.Open()
                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL, sqlconn)
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
                        GetCompanySubGroups = New DataTable("Company")
                        da.Fill(GetCompanySubGroups)
                    End Using
                End Using
                sqlconn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSCompany.GetCompanySubGroups: Error retrieving data from table ""Company"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Picks one of three query shapes. All three return the same three columns, so callers can
    ''' bind any of them the same way.
    ''' </summary>
    Public Shared Function GetCompanyRetail(ByVal strCompanyNameFilter As String, ByVal blnIncludePriceLevel As Boolean, Optional ByVal dtStartDate As Date = #12:00:00 AM#, Optional ByVal dtEndDate As Date = #12:00:00 AM#, Optional ByVal strRunNo As String = "") As DataTable
        Dim SQL As String
        Try
            ' Joins ProductRetail from the PCS database using fully qualified names, so both
            ' databases must be reachable through the SMS connection. The date and run arguments
            ' are ignored in this branch.
            If blnIncludePriceLevel Then
                SQL = "SELECT T1.fldProductRetailLevel, T2.CompanyID, T2.CompanyName "
                SQL = SQL & " FROM " & g_strDatabaseNamePCS & ".dbo.ProductRetail T1 inner join " & g_strDatabaseNameSMS & ".dbo.Company T2 ON T1.fldProductRetailCompanyID = T2.CompanyID "
                SQL = SQL & " WHERE T2.CompanyInactive=0 AND T2.CompanyName Like @CompanyName"
                SQL = SQL & " ORDER BY T2.CompanyName"
            ElseIf dtStartDate = #12:00:00 AM# And dtEndDate = #12:00:00 AM# Then
                SQL = "SELECT 0 as [fldProductRetailLevel], CompanyID, CompanyName "
                SQL = SQL & " FROM  [Company]"
                SQL = SQL & " WHERE CompanyInactive=0 AND CompanyName Like @CompanyName"
                SQL = SQL & " ORDER BY CompanyName"
            Else
                ' Keeps only companies with an active order checked out in the range that has a
                ' detail line where ItemQuantity exceeds OrderItemQuantity. The range runs from
                ' 00:00:00 on the start day to 23:59:59 on the end day. Distinct collapses
                ' companies with several matching lines.
                SQL = "SELECT Distinct 0 as [fldProductRetailLevel], c.CompanyID, c.CompanyName "
                SQL = SQL & " FROM  [Company] as c"
                SQL = SQL & " INNER JOIN  [Orders] as o ON c.CompanyID = o.CompanyID"
                SQL = SQL & " INNER JOIN  [OrdersDetails] as od ON o.OrderID = od.OrderID"
                SQL = SQL & " WHERE c.CompanyInactive=0 AND o.OrderInactive=0 AND c.CompanyName Like @CompanyName "
                ' Run "0" or an empty run number means every run, so no run filter is added.
                If strRunNo <> "0" AndAlso Not String.IsNullOrEmpty(strRunNo) Then
                    SQL = SQL & " AND (c.CompanyTruckRunNo = @RunNo) "
                End If

                '1. Orders out put. picked items
                SQL = SQL & "     AND (o.OrderCheckoutDate BETWEEN CONVERT(DATETIME, '" & Format(dtStartDate, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtEndDate, "yyyy-MM-dd") & " 23:59:59', 102)) "
                SQL = SQL & "     AND (od.ItemQuantity > od.OrderItemQuantity) "
                SQL = SQL & " ORDER BY c.CompanyName"
            End If

            Using sqlconn As New SqlClient.SqlConnection(g_strConnectionStringSMS)
                sqlconn.Open()
                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL, sqlconn)
                    ' The filter is wrapped in % so it matches anywhere in the name. An empty
                    ' filter therefore matches every non-null name.
                    cmd.Parameters.Add(New SqlClient.SqlParameter("@CompanyName", "%" & strCompanyNameFilter & "%"))
                    ' An empty string replaces Nothing so the parameter always has a value. The
                    ' SQL only refers to it when the run filter was added.
                    cmd.Parameters.Add(New SqlClient.SqlParameter("@RunNo", If(strRunNo, String.Empty)))
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
                        GetCompanyRetail = New DataTable("Company")
                        da.Fill(GetCompanyRetail)
                    End Using
                End Using
                sqlconn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSCompany.GetCompanyRetail: Error retrieving data from table ""Company"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns the price level row for one active company. The table comes back empty if the
    ''' company is inactive or has no ProductRetail row.
    ''' </summary>
    Public Shared Function GetCompanyRetailByCustomerID(lngCustomerID As Long) As DataTable
        Dim SQL As String
        Try
            SQL = "SELECT T1.fldProductRetailLevel, T2.CompanyID, T2.CompanyName "
            SQL = SQL & " FROM " & g_strDatabaseNamePCS & ".dbo.ProductRetail T1 inner join " & g_strDatabaseNameSMS & ".dbo.Company T2 ON T1.fldProductRetailCompanyID = T2.CompanyID "
            SQL = SQL & " WHERE T2.CompanyInactive=0 AND T2.CompanyID = @CompanyID"
            Using sqlconn As New SqlClient.SqlConnection(g_strConnectionStringSMS)
                sqlconn.Open()
                Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(SQL, sqlconn)
                    cmd.Parameters.Add(New SqlClient.SqlParameter("@CompanyID", lngCustomerID))
                    Using da As New System.Data.SqlClient.SqlDataAdapter(cmd)
                        GetCompanyRetailByCustomerID = New DataTable("Company")
                        da.Fill(GetCompanyRetailByCustomerID)
                    End Using
                End Using
                sqlconn.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSCompany.GetCompanyRetailByCustomerID: Error retrieving data from table ""Company"": " & ex.Message, ex)
        End Try
    End Function
    ''' <summary>
    ''' Has no Try block, so database errors reach the caller unwrapped. Returns 0 when no row
    ''' matches or the margin is null.
    ''' </summary>
    Friend Shared Function GetCompanyMargin(lngCompanyID As Long) As Decimal
        Dim strSQL As String
        Dim dblMargin As Decimal = 0D
        strSQL = "SELECT CompanyMargin FROM Company WHERE (CompanyID = @CompanyID)"

        Using sqlconn As New SqlClient.SqlConnection(g_strConnectionStringSMS)
            sqlconn.Open()
            Using cmd As SqlClient.SqlCommand = New SqlClient.SqlCommand(strSQL, sqlconn)
                cmd.Parameters.AddWithValue("@CompanyID", lngCompanyID)
                Dim ODR As SqlClient.SqlDataReader = cmd.ExecuteReader
                ' If several rows came back, the last non-null value would win.
                While ODR.Read
                    If ODR.Item(0) IsNot DBNull.Value Then
                        dblMargin = CDec(ODR.Item(0))
                    End If
                End While
                ODR.Close()
            End Using
        End Using
        Return dblMargin
    End Function
#End Region
End Class
