' Reads tray size definitions from xITFTraySize. GetTraySizeDetails copies a size's name and top
' and bottom size IDs into the globals g_strTraySizeName, g_strTraySizeTopID and
' g_strTraySizeBottomID. GetTraySizeDetailsV2 instead writes a wider set of fields onto the
' CurrentTraySize properties of a product entity. GetTraySizeList returns the sizes of one group
' as a table. Each method uses its own connection and rethrows errors as ApplicationException with
' the original inside.
Imports System.Data.SqlClient

Public Class clsDbPCSxITFTraySize


    ' 6/10/2024
    ' GetTraySizeDetails - Get Tray Size Details from Database xITFTraySize Table
#Region "Methods for form Data"
    ''' <summary>
    ''' Looks up a single size by strTraySizeID. When none is found, the three globals keep the
    ''' values they held before, so reading them cannot tell a miss from a hit.
    ''' </summary>
    Public Shared Sub GetTraySizeDetails(strTraySizeID As String)

        Dim dtb As DataTable

        Try
            Dim strSQL As String = "SELECT TraySizeName, TopTraySizeID, BottomTraySizeID "
            strSQL &= " FROM xITFTraySize WHERE  TraySizeID=@TraySizeID"
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()
                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@TraySizeID", strTraySizeID))
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("xITFTraySize")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using

            If dtb.Rows.Count > 0 Then
                Dim dtr As DataRow = dtb.Rows(0)

                ' Appending "" turns a NULL column into an empty string, so the assignment does
                ' not fail on DBNull.
                g_strTraySizeName = dtr("TraySizeName") & ""
                g_strTraySizeTopID = dtr("TopTraySizeID") & ""
                g_strTraySizeBottomID = dtr("BottomTraySizeID") & ""
            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxITFTraySize.GetTraySizeDetails: Error retrieving data from table ""xITFTraySize"": " & ex.Message, ex)
        End Try
    End Sub

    ' 7/18/2024
    ' GetTraySizeList - Get List Tray Size from Database xITFTraySize Table
#End Region

    ' 4/29/2025
    Public Shared Function GetTraySizeList(Optional intGroupID As Integer = 0) As DataTable

        Dim dtb As DataTable

        Try
            Dim strSQL As String = "SELECT TraySizeName, TraySizeDescription, TraySizeID, TopTraySizeID, BottomTraySizeID, TrayTare, TrayLength,"
            strSQL &= " ToleranceTrayLength, TraySpeedWeighing"
            strSQL &= " FROM dbo.xITFTraySize"
            ' GroupID is always filtered, so the default intGroupID of 0 lists only group 0. There
            ' is no ORDER BY, so rows come back in no fixed order.
            strSQL &= " WHERE GroupID=@GroupID"

            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@GroupID", intGroupID))
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("tbxITFTraySize")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxITFTraySize.GetTraySizeList: Error retrieving data from table ""xITFTraySize"": " & ex.Message, ex)
        End Try

        Return dtb
    End Function

    ' 5/14/2025
    ' GetTraySizeDetailsV2 -  Get Tray Size Detail from ObjProductEntity
    Public Shared Sub GetTraySizeDetailsV2(objProductEntity As clsProductEntity)

        ' objProductEntity.CurrentTraySizeID selects the row. With no match, every CurrentTraySize
        ' property keeps its earlier value.
        Dim dtb As DataTable

        Try
            Dim strSQL As String = "SELECT TraySizeName, TopTraySizeID, BottomTraySizeID, TrayTare, TrayLength, ToleranceTrayLength, TraySpeedWeighing "
            strSQL &= " FROM xITFTraySize WHERE TraySizeID=@TraySizeID "
            Using connection As New SqlConnection(g_strConnectionString)
                connection.Open()

                Using command As New SqlCommand(strSQL, connection)
                    command.Parameters.Add(New SqlParameter("@TraySizeID", objProductEntity.CurrentTraySizeID))
                    Using _adapter As New SqlDataAdapter(command)
                        dtb = New DataTable("xITFTraySize")
                        _adapter.Fill(dtb)
                    End Using
                End Using
                connection.Close()
            End Using

            If dtb.Rows.Count > 0 Then
                Dim dtr As DataRow = dtb.Rows(0)

                objProductEntity.CurrentTraySizeName = dtr("TraySizeName") & ""
                objProductEntity.CurrentTraySizeTopID = clsMethods.ParseInteger(dtr("TopTraySizeID"), 0)
                objProductEntity.CurrentTraySizeBottomID = clsMethods.ParseInteger(dtr("BottomTraySizeID"), 0)
                ' TrayTare is turned into a string first, so a NULL reaches ParseDecimal as an
                ' empty string and not as DBNull.
                objProductEntity.CurrentTraySizeTareWeight = clsMethods.ParseDecimal(dtr("TrayTare") & "", 0, -1)
                ' These three use CInt directly, so their columns must hold numbers. A NULL here
                ' throws and leaves the method as an ApplicationException, after the earlier
                ' properties have already been written.
                objProductEntity.CurrentTraySizePackageLength = CInt(dtr("TrayLength"))
                objProductEntity.CurrentTraySizeTolerancePackageLength = CInt(dtr("ToleranceTrayLength"))
                objProductEntity.CurrentTraySizeSpeedWeighing = CInt(dtr("TraySpeedWeighing"))

                dtr = Nothing

            End If
        Catch ex As Exception
            Throw New ApplicationException("clsDbPCSxITFTraySize.GetTraySizeDetailsV2: Error retrieving data from table ""xITFTraySize"": " & ex.Message, ex)
        End Try
    End Sub
End Class
