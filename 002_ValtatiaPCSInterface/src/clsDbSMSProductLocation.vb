' Supplies the active product locations that have a non-empty description from the SMS database,
' sorted by description, as a DataTable named ProductLocation.
Imports System.Data
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient

Public Class clsDbSMSProductLocation
#Region " Public Shared Functions/Subs"


    ''' <summary>
    ''' Returns all locations that have descriptions and are active.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProductLocations() As DataTable
        ' A NULL description fails the <> '' test in SQL, so those locations are left out too; any
        ' failure is rethrown as ApplicationException wrapping the original.
        Try
            Dim strSql As String
            Dim objParam As SqlParameter
            Dim listWhereClause As New List(Of String)

            strSql = "SELECT TOP 100 PERCENT ProductLocationID, ProductLocationDescription FROM dbo.ProductLocation" _
            & " WHERE (ProductLocationActive = 1) AND (ProductLocationDescription <> '') ORDER BY ProductLocationDescription"

            Using objConnection As New SqlConnection(g_strConnectionStringSMS)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetProductLocations = New DataTable("ProductLocation")
                        objAdapter.Fill(GetProductLocations)
                    End Using
                End Using
                objConnection.Close()
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbSMSProductLocation.GetProductLocations: Error retrieving data from table ""ProductLocation"": " & ex.Message, ex)
        End Try
    End Function

#End Region


End Class
