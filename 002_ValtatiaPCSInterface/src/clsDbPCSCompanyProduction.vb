' Reads, inserts and updates rows of the CompanyProduction table on the connection in
' g_strConnectionString. A row is found by the combination of machine, product code and company
' ID, and carries an optional code configuration ID and label format ID. GetDataTable looks rows
' up by that combination, Insert adds a row and returns its identity value, and Update rewrites
' the two optional IDs of the matching rows. Each method opens and disposes its own connection and
' rethrows any failure as ApplicationException wrapping the original.
Imports Microsoft
Imports System.Data
Imports System.Data.SqlClient

Friend NotInheritable Class clsDbPCSCompanyProduction
#Region "Private Subs/Methods"

    Friend Shared Function GetDataTable(ByVal strfldMachine As String, ByVal strfldProductCode As String, ByVal intfldCompanyID As Integer) As DataTable
        ' Returns all rows whose machine, product code and company ID equal the arguments, in a
        ' table named CompanyProduction; an empty table means no row exists for that combination.
        ' Machine and product code are sent as VarChar, and the company ID as Int.
        Try
            Dim strSql As String
            Dim objParam As SqlParameter
            Dim listWhereClause As New List(Of String)

            strSql = "SELECT [CompanyProductionID], [fldMachine], [fldProductCode], [fldCompanyID], [fldCodeConfigID], [fldLabelFormatID] FROM [CompanyProduction] WHERE  fldMachine=@fldMachine AND fldProductCode=@fldProductCode AND fldCompanyID=@fldCompanyID"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add("@fldMachine", SqlDbType.VarChar).Value = strfldMachine
                    objCommand.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                    objCommand.Parameters.Add("@fldCompanyID", SqlDbType.Int).Value = intfldCompanyID

                    Using objAdapter As New SqlDataAdapter(objCommand)
                        GetDataTable = New DataTable("CompanyProduction")
                        objAdapter.Fill(GetDataTable)
                    End Using
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New ApplicationException("clsDbCompanyProduction.GetDataTable: Error retrieving data from table ""CompanyProduction"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function Insert(ByVal strfldMachine As String, ByVal strfldProductCode As String, ByVal intfldCompanyID As Integer, ByVal intfldCodeConfigID As Integer?, ByVal intfldLabelFormatID As Integer?) As Long
        ' IDs passed without a value are stored as NULL, and the new key is read back afterwards
        ' on the same connection.
        Try
            Dim strSql As String
            Dim lngInsertedKey As Long

            strSql = "INSERT INTO [CompanyProduction] ([fldMachine], [fldProductCode], [fldCompanyID], [fldCodeConfigID], [fldLabelFormatID]) VALUES (@fldMachine, @fldProductCode, @fldCompanyID, @fldCodeConfigID, @fldLabelFormatID)"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add("@fldMachine", SqlDbType.VarChar).Value = strfldMachine
                    objCommand.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                    objCommand.Parameters.Add("@fldCompanyID", SqlDbType.Int).Value = intfldCompanyID
                    ' A parameter whose Value is Nothing counts as not supplied, so DBNull.Value
                    ' is used to write SQL NULL.
                    If Not intfldCodeConfigID.HasValue Then
                        objCommand.Parameters.Add("@fldCodeConfigID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldCodeConfigID", SqlDbType.Int).Value = intfldCodeConfigID
                    End If
                    If Not intfldLabelFormatID.HasValue Then
                        objCommand.Parameters.Add("@fldLabelFormatID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldLabelFormatID", SqlDbType.Int).Value = intfldLabelFormatID
                    End If
                    objCommand.ExecuteNonQuery()
                End Using
                ' @@Identity holds the last identity value created on this connection, so it must
                ' run on the same open connection after the insert. Example: if the insert
                ' generates CompanyProductionID 42, this returns 42.
                Using SQLCommand As New SqlCommand("SELECT @@Identity", objConnection)
                    lngInsertedKey = CLng(SQLCommand.ExecuteScalar())
                End Using
                objConnection.Close()
            End Using
            Return lngInsertedKey
        Catch ex As Exception
            Throw New ApplicationException("clsDbCompanyProduction.Insert: Error inserting record to table ""CompanyProduction"": " & ex.Message, ex)
        End Try
    End Function

    Friend Shared Function Update(ByVal strfldMachine As String, ByVal strfldProductCode As String, ByVal intfldCompanyID As Integer, ByVal intfldCodeConfigID As Integer?, ByVal intfldLabelFormatID As Integer?) As Long
        ' Only fldCodeConfigID and fldLabelFormatID change; the three key values only find the
        ' rows, and an ID passed without a value sets that column to NULL. A combination that
        ' matches no row changes nothing and raises no error.
        Try
            Dim strSql As String
            Dim lngInsertedKey As Long

            strSql = "UPDATE [CompanyProduction] SET  fldCodeConfigID=@fldCodeConfigID, fldLabelFormatID=@fldLabelFormatID WHERE  fldMachine=@fldMachine AND fldProductCode=@fldProductCode AND fldCompanyID=@fldCompanyID"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSql, objConnection)
                    objCommand.Parameters.Add("@fldMachine", SqlDbType.VarChar).Value = strfldMachine
                    objCommand.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                    objCommand.Parameters.Add("@fldCompanyID", SqlDbType.Int).Value = intfldCompanyID
                    If Not intfldCodeConfigID.HasValue Then
                        objCommand.Parameters.Add("@fldCodeConfigID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldCodeConfigID", SqlDbType.Int).Value = intfldCodeConfigID
                    End If
                    If Not intfldLabelFormatID.HasValue Then
                        objCommand.Parameters.Add("@fldLabelFormatID", SqlDbType.Int).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldLabelFormatID", SqlDbType.Int).Value = intfldLabelFormatID
                    End If
                    objCommand.ExecuteNonQuery()
                End Using
            End Using

        Catch ex As Exception
            Throw New ApplicationException("clsDbCompanyProduction.Update: Error updating record to table ""CompanyProduction"": " & ex.Message, ex)
        End Try
    End Function

#End Region

End Class
