' Looks up the best-before offset in days for a product, freshness flag and package code in
' PRODUCTEXPIRY, and wraps any failure in ApplicationException.
Option Explicit On
Option Strict On

Imports System.Data.SqlClient

Public Class clsDbPCSProductExpiry

    Public Shared Function CheckBBD(ByVal strProductcode As String, ByVal blnFresh As Boolean, ByVal strPackage As String) As Integer
        Dim intOffset As Integer = 0

        Try

            Dim strSQL As String = "SELECT fldProductBestBeforeOffset FROM dbo.PRODUCTEXPIRY WHERE (fldProductCode = @fldProductCode) AND (fldProductFresh = @fldProductFresh) AND (fldPackageCode = @fldPackageCode)"

            ' An empty product code or package returns 0 without opening a connection; in Visual
            ' Basic, Nothing also compares equal to "". The shown callers treat 0 as no offset.
            If strProductcode = "" Or strPackage = "" Then
                Return 0
            End If

            Using scLocalConnection As New SqlConnection(g_strConnectionString)
                scLocalConnection.Open()

                Using cmdQuery As SqlCommand = New SqlCommand(strSQL, scLocalConnection)
                    cmdQuery.CommandTimeout = 30
                    cmdQuery.Parameters.Add(New SqlParameter("@fldProductCode", strProductcode))
                    cmdQuery.Parameters.Add(New SqlParameter("@fldProductFresh", blnFresh))
                    cmdQuery.Parameters.Add(New SqlParameter("@fldPackageCode", strPackage))
                    ' The first row's offset is used, and ParseInteger is given 0 as the fallback
                    ' when no row matches.
                    intOffset = clsMethods.ParseInteger(cmdQuery.ExecuteScalar, 0)

                End Using

                scLocalConnection.Close()
            End Using

            Return intOffset


        Catch ex As Exception
            ' Throw application error.
            Throw New ApplicationException("clsDbPCSProductExpiry.CheckBBD: Error updating record in table ""PRODUCTEXPIRY"": " & ex.Message, ex)
        End Try

    End Function

End Class
