' Turns an active product type description into its fldProductTypeID with a single scalar query.
' The two overloads run the same SQL. One opens and closes its own connection from
' g_strConnectionString; the other uses an open connection that stays with the caller.
Imports System.Data.SqlClient
Imports Microsoft.ApplicationBlocks.Data

Friend NotInheritable Class clsDbPCSProductType

    ''' <summary>
    ''' strProductTypeDesc has no declared type, so it arrives as Object and SqlParameter works out
    ''' the SQL type from the runtime value. Inactive rows are filtered out, so an inactive type
    ''' gives the same result as one that does not exist.
    ''' </summary>
    Friend Shared Function GetID(ByVal strProductTypeDesc) As Integer
        Try

            Dim strSQL As String
            ' local variables to store values retrieved from the DB
            Dim intID As Integer
            strSQL = "SELECT [fldProductTypeID] " _
                & " FROM [PRODUCTTYPE] " _
                & "WHERE [fldProductTypeDescription] = @fldProductTypeDescription " _
                & "AND [fldProductTypeActive]=1"

            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                Using cmCommand As New SqlCommand(strSQL, cnDatabase)

                    cmCommand.Parameters.Add(New SqlParameter("@fldProductTypeDescription", strProductTypeDesc))

                    ' ExecuteScalar returns Nothing when no active row matches, and that value is
                    ' handed to clsMethods.ParseInteger with 0. If several active rows share the
                    ' description, the first row returned is used, and its order is not fixed.
                    intID = clsMethods.ParseInteger(cmCommand.ExecuteScalar, 0)

                End Using
                cnDatabase.Close()
            End Using

            Return intID

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSProductType.GetID: Error retrieving data from table ""PRODUCTTYPE"": " + ex.Message, ex)

        End Try
    End Function

    ''' <summary>
    ''' scConnection must already be open. It is neither opened nor closed here, so the caller can
    ''' run several lookups on one connection.
    ''' </summary>
    Friend Shared Function GetID(ByVal scConnection As SqlConnection, ByVal strProductTypeDesc As String) As Integer
        Try

            Dim strSQL As String
            ' local variables to store values retrieved from the DB
            Dim intID As Integer
            strSQL = "SELECT [fldProductTypeID] " _
                & " FROM [PRODUCTTYPE] " _
                & "WHERE [fldProductTypeDescription] = @fldProductTypeDescription " _
                & "AND [fldProductTypeActive]=1"

            Using cmCommand As New SqlCommand(strSQL, scConnection)
                cmCommand.Parameters.Add(New SqlParameter("@fldProductTypeDescription", strProductTypeDesc))
                intID = clsMethods.ParseInteger(cmCommand.ExecuteScalar, 0)
            End Using

            Return intID

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSProductType.GetID: Error retrieving data from table ""PRODUCTTYPE"": " + ex.Message, ex)
        End Try
    End Function
End Class
