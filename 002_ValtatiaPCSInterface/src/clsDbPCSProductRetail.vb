' Reads a company's retail price level from the ProductRetail table. Each call opens and closes
' its own connection from g_strConnectionString, and any failure is wrapped in an
' ApplicationException that names the method and keeps the original as InnerException.
Imports System.Data.SqlClient

Public Class clsDbPCSProductRetail

    ''' <summary>
    ''' Joins ProductRetail in the PCS database to Company in the SMS database, both named by global
    ''' strings, so a level is found only when the company also has a Company row.
    ''' </summary>
    Public Shared Function GetCompanyPriceLevel(ByVal intCompanyID As Integer) As Integer
        Dim strSQL As String
        Dim intCompanyPriceLevel As Integer = 0
        Try

            strSQL = "SELECT T1.fldProductRetailLevel FROM " & g_strDatabaseNamePCS & ".dbo.ProductRetail T1 inner join " & g_strDatabaseNameSMS & ".dbo.Company T2 ON T1.fldProductRetailCompanyID = T2.CompanyID  WHERE T2.CompanyID = @CompanyID"

            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.Add(New SqlParameter("@CompanyID", intCompanyID))
                    ' ExecuteScalar gives the first column of the first matching row, or Nothing
                    ' when none matches; ParseInteger receives that with 0 as its second argument.
                    intCompanyPriceLevel = ParseInteger(cmd.ExecuteScalar(), 0)
                End Using
            End Using

            Return intCompanyPriceLevel

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSProductRetail.GetCompanyPriceLevel: Error retrieving data from table ""ProductRetail"": " & ex.Message, ex)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup without the join: the unqualified table name resolves in the connection's
    ''' default database, and no Company row is required.
    ''' </summary>
    Public Shared Function GetLevel(ByVal intCompanyID As Integer) As Integer
        Dim strSQL As String
        Dim intCompanyPriceLevel As Integer = 0
        Try

            strSQL = "SELECT fldProductRetailLevel" + _
                    " FROM ProductRetail " + _
                    " WHERE (fldProductRetailCompanyID = @fldProductRetailCompanyID)"

            ' open the data connection, execute the SQL, and close the connection
            Using cn As New SqlConnection(g_strConnectionString)
                cn.Open()
                Using cmd As New SqlCommand(strSQL, cn)
                    cmd.Parameters.Add(New SqlParameter("@fldProductRetailCompanyID", intCompanyID))
                    intCompanyPriceLevel = ParseInteger(cmd.ExecuteScalar(), 0)
                End Using
            End Using

            Return intCompanyPriceLevel

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSProductRetail.GetLevel: Error retrieving data from table ""ProductRetail"": " & ex.Message, ex)
        End Try
    End Function

End Class
