' Reads TransactionPC rows that match every column named by the caller's SqlParameters, comparing
' each by equality. The first overload opens a connection from g_strConnectionString and delegates
' to the second. The second builds the WHERE clause from the parameter names and fills a new
' DataTable on the open connection it is given.
Imports System.Data.SqlClient
Imports System.Collections.Generic
Imports Microsoft.ApplicationBlocks.Data

Public Class clsDbPCSTransactionPC

    Friend Shared Function GetTransactionPCRecord(ByVal ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Using cnDatabase As New SqlConnection(g_strConnectionString)
                cnDatabase.Open()
                ' The result is assigned through the function name. The same parameter array is
                ' passed on unchanged.
                GetTransactionPCRecord = GetTransactionPCRecord(cnDatabase, aspParams)
                cnDatabase.Close()
            End Using

        Catch ex As Exception

            Throw New ApplicationException("clsDbPCSTransactionPC.GetTransactionPCRecord: Error retrieving data from table ""TransactionPC"": " + ex.Message, ex)

        End Try
    End Function

    Friend Shared Function GetTransactionPCRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim strSQL As String
            Dim spParam As SqlParameter
            Dim alstParams As New List(Of String)
            strSQL = "SELECT * FROM [TransactionPC]"

            ' Each parameter name, stripped of '@', becomes a bracketed column, and the conditions
            ' are joined with AND. For example, @fldTransactionID with the value 5 produces SELECT
            ' * FROM [TransactionPC] WHERE [fldTransactionID] = @fldTransactionID. The names go
            ' into the SQL text, so they must be real column names. Trim removes every leading and
            ' trailing '@'.
            For Each spParam In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " + spParam.ParameterName)
                Else
                    alstParams.Add("[" + spParam.ParameterName.Trim("@"c) + "] = " + spParam.ParameterName)
                End If
            Next

            ' With no parameters there is no WHERE clause, and the whole table is returned.
            If alstParams.Count > 0 Then
                strSQL += " WHERE " + Join(alstParams.ToArray, " AND ")
            End If

            Using cmCommand As New SqlCommand(strSQL, scConnection)
                ' SqlClient lets a SqlParameter belong to only one collection. Once the caller's
                ' parameter objects are added here, passing the same instances to another command
                ' raises an error.
                cmCommand.Parameters.AddRange(aspParams)

                Using daAdapter As New SqlDataAdapter(cmCommand)
                    GetTransactionPCRecord = New DataTable
                    daAdapter.Fill(GetTransactionPCRecord)
                End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSTransactionPC.GetTransactionPCRecord: Error retrieving data from table ""TransactionPC"": " + ex.Message, ex)
        End Try
    End Function
End Class
