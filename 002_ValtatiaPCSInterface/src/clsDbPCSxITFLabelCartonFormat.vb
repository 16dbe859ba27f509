' Lists the active carton label formats of one group, with their label and pallet label file
' paths, as a DataTable. Each call opens and disposes its own connection.
Imports System.Data.SqlClient

Friend NotInheritable Class clsDbPCSxITFLabelCartonFormat

#Region "GetPrinterData"


    ' 4/30/2025 Label Carton Format List Data
    Public Shared Function GetLabelCartonList(Optional intGroupID As Integer = 0) As DataTable

        Dim dtb As DataTable

        Try
            Dim strSQL As String = "SELECT ID, LabelName, LabelFilePath, LabelPalletFilePath"
            strSQL &= " FROM dbo.xITFLabelCartonFormat"
            ' GroupID is always filtered, so omitting intGroupID returns only group 0, not every
            ' group.
            strSQL &= " WHERE IsActive=1 AND GroupID=@GroupID"

            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@GroupID", intGroupID))
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("tbxITFLabelCartonFormat")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            ' Errors are rethrown as ApplicationException, keeping the original as InnerException.
            Throw New ApplicationException("clsDbPCSxITFLabelCartonFormat.GetLabelCartonList: Error retrieving data from table ""tbxITFLabelCartonFormat"": " & ex.Message, ex)
        End Try

        Return dtb
    End Function

#End Region


End Class
