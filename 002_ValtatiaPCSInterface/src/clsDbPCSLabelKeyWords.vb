' Reads the keywords flagged both active and bold from LabelKeyWords into a new DataTable named
' "LabelKeyWords". The connection is opened and disposed within the one call, so nothing is shared
' between calls.
Imports System.Data.SqlClient

Friend NotInheritable Class clsDbPCSLabelKeyWords


#Region "Methods for form Data"
    ' 7/26/2023
    Public Shared Function GetLabelKeyWords() As DataTable

        Dim dtb As DataTable

        Try
            Dim strSQL As String = "SELECT KeyWord"
            strSQL &= " FROM LabelKeyWords"
            strSQL &= " WHERE KeyWordActive=1 AND KeyWordBold=1"
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("LabelKeyWords")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            ' Any failure is rethrown as an ApplicationException that keeps the original as
            ' InnerException, so callers see the method name along with the database message.
            Throw New ApplicationException("clsDbPCSLabelKeyWords.GetLabelKeyWords: Error retrieving data from table ""LabelKeyWords"": " & ex.Message, ex)
        End Try

        Return dtb
    End Function
#End Region

End Class
