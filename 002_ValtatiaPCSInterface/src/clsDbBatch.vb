#Region "IMPORTS"

Imports System.Data.SqlClient

#End Region

''' <summary>
''' Data access for the Batch table: a date-range list of unprocessed batches, a filter query built
''' from SqlParameters, and an insert that returns the new identity. Each method opens its own
''' connection from g_strConnectionString. Failures are rethrown as an ApplicationException named
''' after the method, with the original exception kept as InnerException.
''' </summary>
Friend NotInheritable Class clsDbBatch

#Region " GET BATCHES "
    Friend Shared Function GetBatches(dtFrom As Date, dtTo As Date) As DataTable
        Try
            Dim strSQL As String
            ' Only the date part of each argument is used. Any time on the From day widens to that
            ' day's 00:00:00, and any time on the To day widens to 23:59:59, so both end days are
            ' included whole. The dates are written as yyyy-MM-dd text and parsed with CONVERT
            ' style 102. If dtFrom falls after dtTo, BETWEEN matches nothing and an empty table
            ' comes back. Only rows with fldBatchProcessed = 0 are listed, with aliased columns,
            ' ordered by batch number.
            strSQL = "SELECT Batch.fldBatchID AS ID, Batch.fldBatchNo AS No, Batch.fldBatchDate AS Date, Batch.fldBatchDescription AS Description,  " &
                        "Batch.fldBatchComment AS Comment,  Batch.fldBatchCount AS COUNT FROM Batch as Batch " &
                        "WHERE (Batch.fldBatchDate BETWEEN CONVERT(DATETIME, '" & Format(dtFrom, "yyyy-MM-dd") & " 00:00:00', 102) AND CONVERT(DATETIME, '" & Format(dtTo, "yyyy-MM-dd") & " 23:59:59', 102)) " &
                            "AND (Batch.fldBatchProcessed = 0) " &
                        " ORDER BY No"
            Using _Connection As New SqlConnection(g_strConnectionString)
                _Connection.Open()
                Using _Command As SqlCommand = New SqlCommand(strSQL, _Connection)
                    Using _Adapter As New SqlDataAdapter(_Command)
                        ' The result table is named "tblBatch" and is empty rather than Nothing
                        ' when no batch matches.
                        GetBatches = New DataTable("tblBatch")
                        _Adapter.Fill(GetBatches)
                    End Using
                End Using
                _Connection.Close()
            End Using
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbBatch.GetBatches: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region " GET DATATABLE "
    Friend Shared Function GetDataTable(ByVal ParamArray aspParams() As SqlParameter) As DataTable
        Try
            Dim strSQL As String
            Dim aspParam As SqlParameter
            Dim astrParamText As New List(Of String)

            strSQL = "SELECT " _
            & "[fldBatchID], " _
            & "[fldBatchNo], " _
            & "[fldBatchDate], " _
            & "[fldBatchDescription], " _
            & "[fldBatchComment], " _
            & "[fldBatchService], " _
            & "[fldSpecieCode], " _
            & "[fldBatchCount], " _
            & "[fldBatchWeight], " _
            & "[fldBatchProcessed], " _
            & "[fldBatchFreight], " _
            & "[fldBatchLocationID], " _
            & "[fldBatchColour], " _
            & "[fldBatchActive], " _
            & "[fldBatchOperator], " _
            & "[fldBatchOverheads] " _
            & "FROM [Batch]"

            For Each aspParam In aspParams
                ' A name without the leading "@" throws before any connection is opened. The outer
                ' Catch then wraps that ApplicationException in another one.
                If Not aspParam.ParameterName.StartsWith("@") Then
                    Throw New System.ApplicationException("Parameter name missing leading '@'. Parameter: " & aspParam.ParameterName)
                Else
                    ' Trim strips "@" from both ends of the name, so "@fldBatchNo" becomes the
                    ' column "[fldBatchNo]".
                    astrParamText.Add("[" & aspParam.ParameterName.Trim(New Char() {"@"c}) & "] = " & aspParam.ParameterName)
                End If
            Next

            If astrParamText.Count > 0 Then
                strSQL = strSQL & " WHERE " & Join(astrParamText.ToArray, " AND ")
            End If

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As SqlCommand = New SqlCommand(strSQL, objConnection)
                    ' The caller's parameter objects are added as they are, so their names line up
                    ' with the placeholders built into the WHERE clause above.
                    objCommand.Parameters.AddRange(aspParams)
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetDataTable = New DataTable("Batch")
                        objAdapter.Fill(GetDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New System.ApplicationException("clsDbBatch.GetDataTable: Error retrieving data from table ""Batch"": " & ex.Message, ex)
        End Try
    End Function
#End Region

#Region " DB INSERT "
    ''' <summary>
    ''' Writes one Batch row and returns its identity value as a Long. Description and comment are
    ''' passed through as given. The nullable location, colour, active and overheads arguments, and
    ''' a Nothing operator, are stored as NULL.
    ''' </summary>
    Friend Shared Function Insert(ByVal lngfldBatchNo As Long, ByVal dtfldBatchDate As Date, ByVal strfldBatchDescription As String, ByVal strfldBatchComment As String, ByVal blnfldBatchService As Boolean, ByVal shtfldSpecieCode As Short, ByVal intfldBatchCount As Integer, ByVal decfldBatchWeight As Decimal, ByVal blnfldBatchProcessed As Boolean, ByVal decfldBatchFreight As Decimal, ByVal lngfldBatchLocationID As System.Nullable(Of Long), ByVal intfldBatchColour As System.Nullable(Of Integer), ByVal blnfldBatchActive As System.Nullable(Of Boolean), ByVal strfldBatchOperator As String, ByVal decfldBatchOverheads As System.Nullable(Of Decimal)) As Long
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [Batch] (" _
            & "[fldBatchNo], " _
            & "[fldBatchDate], " _
            & "[fldBatchDescription], " _
            & "[fldBatchComment], " _
            & "[fldBatchService], " _
            & "[fldSpecieCode], " _
            & "[fldBatchCount], " _
            & "[fldBatchWeight], " _
            & "[fldBatchProcessed], " _
            & "[fldBatchFreight], " _
            & "[fldBatchLocationID], " _
            & "[fldBatchColour], " _
            & "[fldBatchActive], " _
            & "[fldBatchOperator], " _
            & "[fldBatchOverheads]" _
            & ") VALUES (" _
            & "@fldBatchNo, " _
            & "@fldBatchDate, " _
            & "@fldBatchDescription, " _
            & "@fldBatchComment, " _
            & "@fldBatchService, " _
            & "@fldSpecieCode, " _
            & "@fldBatchCount, " _
            & "@fldBatchWeight, " _
            & "@fldBatchProcessed, " _
            & "@fldBatchFreight, " _
            & "@fldBatchLocationID, " _
            & "@fldBatchColour, " _
            & "@fldBatchActive, " _
            & "@fldBatchOperator, " _
            & "@fldBatchOverheads" _
            & ")"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As SqlCommand = New SqlCommand(strSQL, objConnection)
                    objCommand.Parameters.Add("@fldBatchNo", SqlDbType.BigInt).Value = lngfldBatchNo
                    objCommand.Parameters.Add("@fldBatchDate", SqlDbType.DateTime).Value = dtfldBatchDate
                    objCommand.Parameters.Add("@fldBatchDescription", SqlDbType.VarChar).Value = strfldBatchDescription
                    objCommand.Parameters.Add("@fldBatchComment", SqlDbType.VarChar).Value = strfldBatchComment
                    objCommand.Parameters.Add("@fldBatchService", SqlDbType.Bit).Value = blnfldBatchService
                    objCommand.Parameters.Add("@fldSpecieCode", SqlDbType.SmallInt).Value = shtfldSpecieCode
                    objCommand.Parameters.Add("@fldBatchCount", SqlDbType.Int).Value = intfldBatchCount
                    ' Weight and freight are typed as Money, while overheads below is typed as
                    ' Decimal.
                    objCommand.Parameters.Add("@fldBatchWeight", SqlDbType.Money).Value = decfldBatchWeight
                    objCommand.Parameters.Add("@fldBatchProcessed", SqlDbType.Bit).Value = blnfldBatchProcessed
                    objCommand.Parameters.Add("@fldBatchFreight", SqlDbType.Money).Value = decfldBatchFreight

                    ' For each Nullable argument, an argument without a value becomes DBNull, and
                    ' otherwise the wrapped value is sent.
                    If Not lngfldBatchLocationID.HasValue Then
                        objCommand.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldBatchLocationID", SqlDbType.BigInt).Value = lngfldBatchLocationID
                    End If

                    If Not intfldBatchColour.HasValue Then
                        objCommand.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldBatchColour", SqlDbType.Int).Value = intfldBatchColour
                    End If

                    If Not blnfldBatchActive.HasValue Then
                        objCommand.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldBatchActive", SqlDbType.Bit).Value = blnfldBatchActive
                    End If

                    If strfldBatchOperator Is Nothing Then
                        objCommand.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldBatchOperator", SqlDbType.VarChar).Value = strfldBatchOperator
                    End If

                    If Not decfldBatchOverheads.HasValue Then
                        objCommand.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldBatchOverheads", SqlDbType.Decimal).Value = decfldBatchOverheads
                    End If

                    objCommand.ExecuteNonQuery()
                End Using

                ' @@Identity is scoped to the session, so it must be read on the same connection,
                ' after ExecuteNonQuery and before the connection closes. A fresh connection would
                ' not see the new row's identity.
                Using objCommand As New SqlCommand("SELECT @@Identity", objConnection)
                    Insert = CLng(objCommand.ExecuteScalar)
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            ' Errors from the insert or from the identity read both arrive here and are wrapped
            ' with the table name.
            Throw New System.ApplicationException("clsDbBatch.Insert: Error inserting record to table ""Batch"": " & ex.Message, ex)
        End Try
    End Function
#End Region

End Class
