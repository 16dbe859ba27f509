#Region "IMPORTS"
Imports System.Data.SqlClient
#End Region

''' <summary>
''' Shared helpers for the CONFIG key/value table. CheckKey and the two-argument GetValue use a
''' connection the caller has already opened and leave it open. Insert, the one-argument GetValue
''' and GetBooningRoomTare each open their own connection from g_strConnectionString and close it
''' before returning.
''' </summary>
Public Class clsDBPCSConfig

#Region " DB INSERT "
    ''' <summary>
    ''' Adds one CONFIG row. A Nothing value or description is stored as database NULL, and the key
    ''' is passed through as given. Any failure, including failure to open the connection, is
    ''' rethrown as an ApplicationException that adds a fixed prefix to the message and keeps the
    ''' original exception as InnerException.
    ''' </summary>
    Friend Shared Sub Insert(ByVal strfldConfigKey As String, ByVal strfldConfigValue As String, ByVal strConfigDescription As String)
        Try
            Dim strSQL As String
            strSQL = "INSERT INTO [CONFIG] (" _
            & "[fldConfigKey], " _
            & "[fldConfigValue], " _
            & "[ConfigDescription]" _
            & ") VALUES (" _
            & "@fldConfigKey, " _
            & "@fldConfigValue, " _
            & "@ConfigDescription" _
            & ")"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As New SqlCommand(strSQL, objConnection)
                    objCommand.CommandTimeout = 30
                    objCommand.Parameters.Add("@fldConfigKey", SqlDbType.VarChar).Value = strfldConfigKey

                    If strfldConfigValue Is Nothing Then
                        objCommand.Parameters.Add("@fldConfigValue", SqlDbType.VarChar).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@fldConfigValue", SqlDbType.VarChar).Value = strfldConfigValue
                    End If

                    If strConfigDescription Is Nothing Then
                        ' The description is sent as NVarChar, while the key and the value go as
                        ' VarChar.
                        objCommand.Parameters.Add("@ConfigDescription", SqlDbType.NVarChar).Value = DBNull.Value
                    Else
                        objCommand.Parameters.Add("@ConfigDescription", SqlDbType.NVarChar).Value = strConfigDescription
                    End If
                    objCommand.ExecuteNonQuery()
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New System.ApplicationException("clsPCSCONFIG.Insert: Error inserting record to table ""CONFIG"": " & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region " CHECK KEY "
    ''' <summary>
    ''' Returns True when at least one row has the key, whether one row or many match, and False
    ''' when none does. The caller's connection must already be open. Errors are not wrapped.
    ''' </summary>
    Friend Shared Function CheckKey(ByVal cnn As SqlConnection, ByVal strKey As String) As Boolean
        Dim strSQL As String
        Dim blnFound As Boolean = False

        strSQL = "SELECT fldConfigValue FROM Config WHERE (fldConfigKey = @fldConfigKey)"

        Dim objCommand As New SqlCommand(strSQL, cnn)
        ' AddWithValue already sets the value, so the trailing .Value assignment only sets the
        ' same string again.
        objCommand.Parameters.AddWithValue("@fldConfigKey", strKey).Value = strKey
        Dim objReader As SqlDataReader = objCommand.ExecuteReader()
        While objReader.Read()
            blnFound = True
        End While
        objReader.Close()

        Return blnFound
    End Function
#End Region

#Region " GET VALUE "
    ''' <summary>
    ''' Looks the key up on the caller's open connection. It returns "" when no row matches, and
    ''' also for a NULL value, because DBNull.ToString gives an empty string. If several rows match,
    ''' the loop keeps overwriting, so the last row read wins.
    ''' </summary>
    Friend Shared Function GetValue(ByVal cnn As SqlConnection, ByVal strKey As String) As String
        Dim strSQL As String
        Dim strValue As String = ""

        strSQL = "SELECT fldConfigValue FROM Config WHERE (fldConfigKey = @fldConfigKey)"

        Dim objCommand As New SqlCommand(strSQL, cnn)
        objCommand.Parameters.AddWithValue("@fldConfigKey", strKey).Value = strKey
        Using objReader As SqlDataReader = objCommand.ExecuteReader()
            While objReader.Read()
                strValue = objReader("fldConfigValue").ToString()
            End While
            objReader.Close()
        End Using

        Return strValue
    End Function

    ''' <summary>
    ''' Runs the same lookup as the overload above, with the same "" and last-row-wins rules, but on
    ''' a connection it opens and closes itself. Errors propagate unwrapped.
    ''' </summary>
    Friend Shared Function GetValue(ByVal strKey As String) As String
        Dim strSQL As String
        Dim strValue As String = ""

        strSQL = "SELECT fldConfigValue FROM Config WHERE (fldConfigKey = @fldConfigKey)"

        Using cnn As New SqlConnection(g_strConnectionString)
            Dim objCommand As New SqlCommand(strSQL, cnn)
            cnn.Open()
            objCommand.Parameters.AddWithValue("@fldConfigKey", strKey).Value = strKey
            Dim objReader As SqlDataReader = objCommand.ExecuteReader()
            While objReader.Read()
                strValue = objReader("fldConfigValue").ToString()
            End While
            objReader.Close()
            cnn.Close()
        End Using
        Return strValue
    End Function

#End Region

    ''' <summary>
    ''' Returns every CONFIG row whose key starts with the given prefix, with the columns renamed
    ''' Tare and Weight and the rows ordered by key. The prefix "X" becomes the LIKE pattern "X%".
    ''' Any % or _ inside the prefix also acts as a wildcard. A Nothing prefix concatenates to just
    ''' "%", which matches every key.
    ''' </summary>
    Public Shared Function GetBooningRoomTare(ByVal strBonningRoomTareEsperaPrefixKey As String) As DataTable
        Try
            Dim strSQL As String
            strSQL = "SELECT TOP 100 PERCENT fldConfigKey AS Tare, fldConfigValue AS Weight " _
            & " FROM dbo.CONFIG " _
            & " WHERE dbo.CONFIG.fldConfigKey Like @fldConfigKey ORDER BY fldConfigKey"

            Using objConnection As New SqlConnection(g_strConnectionString)
                objConnection.Open()
                Using objCommand As SqlCommand = New SqlCommand(strSQL, objConnection)
                    objCommand.Parameters.Add(New SqlParameter("@fldConfigKey", strBonningRoomTareEsperaPrefixKey & "%"))
                    Using objAdapter As New SqlDataAdapter(objCommand)
                        ' Assigning to the function name sets the return value. When nothing
                        ' matches, the caller gets an empty table named "CONFIG" rather than
                        ' Nothing.
                        GetBooningRoomTare = New DataTable("CONFIG")
                        objAdapter.Fill(GetBooningRoomTare)
                    End Using
                End Using
                objConnection.Close()
            End Using
        Catch ex As Exception
            Throw New System.ApplicationException("clsDBPCSConfig.GetBooningRoomTare: Error retrieving data from table ""CONFIG"": " & ex.Message, ex)
        End Try

    End Function

End Class
