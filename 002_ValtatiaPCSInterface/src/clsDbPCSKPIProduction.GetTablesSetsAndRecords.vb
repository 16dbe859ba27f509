Imports System.Data
Imports System.Data.SqlClient

Partial Friend NotInheritable Class clsDbPCSKPIProduction

#Region "Shared Retrieval Function GetDataTable(...)"

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataTable([scConnection], [lngProductionID])
    '''Returns a disconnected instance of the DataTable class filled with KPIProduction
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="lngProductionID">lngProductionID value (BIGINT)</param>
    Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal lngProductionID As Int64) As DataTable

        ' Fills a DataTable named "KPIProduction" with the rows whose ProductionID equals the
        ' argument. With no such record, the table is returned empty rather than Nothing.
        Dim strSql As String
        Dim dtmReturn As DataTable

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction] " & _
                     "WHERE [ProductionID] = @ProductionID"

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                ' An Int64 value gives a BigInt parameter, matching the column's BIGINT type, so
                ' the server compares without conversion.
                scmSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Instantiate a new DataTable
                    dtmReturn = New DataTable("KPIProduction")

                    'Fill Datatable
                    daAdapter.Fill(dtmReturn)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            ' ThreadAbortException is rethrown unchanged rather than wrapped in the
            ' ApplicationException below. The runtime raises it again at the end of any catch
            ' block regardless.
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtmReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataTableSort([strOrderBy], [scConnection], [lngProductionID])
    '''Returns a disconnected instance of the DataTable class filled with KPIProduction
    '''</summary>
    '''<param name="strOrderBy">An ORDER BY expression to be used in the query</param>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="lngProductionID">lngProductionID value (BIGINT)</param>
    Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, _
                                            ByVal scConnection As SqlConnection, ByVal lngProductionID As Int64) As DataTable

        ' Same query as GetDataTable, with the caller's sort expression appended after the WHERE
        ' clause. The expression is checked before it is concatenated, since it cannot be passed
        ' as a parameter.
        Dim strSql As String
        Dim dtmReturn As DataTable

        Try
            ' ORDER BY must follow WHERE, so the checked expression is the last part of the
            ' statement.
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction] " & _
                     "WHERE [ProductionID] = @ProductionID " & _
                     "ORDER BY " & CheckOrderByExpression(strOrderBy)

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Instantiate a new DataTable
                    dtmReturn = New DataTable("KPIProduction")

                    'Fill Datatable
                    daAdapter.Fill(dtmReturn)
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataTable: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtmReturn

    End Function

#End Region

#Region "Shared Retrieval Function GetDataSet(...)"

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSet(scConnection)
    '''Returns a disconnected instance of the DataSet class filled with all rows returned based on the supplied query.
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As DataSet

        ' Reads every row with no filter. Fill opens scConnection if it is closed and closes it
        ' afterwards; a connection that is already open is left open, along with any transaction
        ' on it.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSetSort(strOrderBy, scConnection)
    '''Returns a disconnected instance of the DataSet class filled with all rows returned based on the supplied query.
    '''</summary>
    '''<param name="strOrderBy">An ORDER BY expression to be used in the query</param>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As DataSet

        ' Reads the whole table, sorted by the checked expression. The DataSet holds one table
        ' named "KPIProduction".
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction] " & _
                     "ORDER BY " & CheckOrderByExpression(strOrderBy)

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSet(scConnection, aspParams)
    '''Returns a disconnected instance of the DataSet class filled with all rows returned based on the supplied query.
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, _
                                      ByVal ParamArray aspParams() As SqlParameter) As DataSet

        ' Builds an exact-match WHERE clause from the parameter names and fills a table named
        ' "KPIProduction" inside the returned DataSet.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            ' The criteria list grows by one entry per parameter, in the order the parameters are
            ' given, and the WHERE clause keeps that order.
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                ' This check runs inside the Try, so the exception is caught by the general
                ' handler below. It reaches the caller wrapped in a second ApplicationException,
                ' with this message inside the outer text.
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' The column name comes from the parameter name, so "@ProductCode" becomes
                ' "[ProductCode] = @ProductCode". A name that is not a column of KPIProduction
                ' only fails when the server runs the query.
                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                ' Criteria are joined with AND, so each added parameter narrows the result. An
                ' empty parameter array adds no WHERE clause and reads the whole table.
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                ' The same instances that named the criteria are attached here, so every
                ' placeholder in the SQL has a matching parameter. A SqlParameter still held by
                ' another command's collection is rejected at this point, and the call fails with
                ' a wrapped exception.
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSetSort(strOrderBy, scConnection, aspParams)
    '''Returns a disconnected instance of the DataSet class filled with all rows returned based on the supplied query.
    '''</summary>
    '''<param name="strOrderBy">An ORDER BY expression to be used in the query</param>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlParameter) As DataSet

        ' Same filter as GetDataSet with parameters, plus a sort.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' The sort is appended after the optional WHERE clause. With no parameters the
            ' statement becomes "... FROM [KPIProduction] ORDER BY <expression>".
            strSql &= " ORDER BY " & CheckOrderByExpression(strOrderBy)

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSetLike(scConnection, aspParams)
    '''Returns a disconnected instance of the DataSet class filled with all rows returned based on the supplied query.
    '''All String type fields use the LIKE clause in the query filter.
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlParameter) As DataSet

        ' Same as GetDataSet with parameters, except that string values are compared with LIKE.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                ' Only values of type String use LIKE. No wildcards are added here, so "AB%"
                ' matches codes starting with AB and "AB" matches only AB, subject to the column
                ' collation.
                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    ' DBNull, numbers, dates and GUIDs compare with "=". A DBNull value matches no
                    ' row under the default ANSI_NULLS setting, so this filter cannot select rows
                    ' whose column is null.
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstCriteria.Count > 0 Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSetLikeSort(strOrderBy, scConnection, aspParams)
    '''Returns a disconnected instance of the DataSet class filled with all rows returned based on the supplied query.
    '''All String type fields use the LIKE clause in the query filter.
    '''</summary>
    '''<param name="strOrderBy">An ORDER BY expression to be used in the query</param>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, _
                                              ByVal scConnection As SqlConnection, _
                                              ByVal ParamArray aspParams() As SqlParameter) As DataSet

        ' Combines the LIKE filter of GetDataSetLike with a checked sort expression.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstCriteria.Count > 0 Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            ' The sort is placed after the WHERE clause, in the order SQL requires.
            strSql &= " ORDER BY " & CheckOrderByExpression(strOrderBy)

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                ' The parameters are attached after the SQL is built, so their names must not
                ' change between building the criteria and this call.
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSet([scConnection], [lngProductionID])
    '''Returns a disconnected instance of the DataSet class filled with KPIProduction
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="lngProductionID">lngProductionID value (BIGINT)</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal lngProductionID As Int64) As DataSet

        ' DataSet form of GetDataTable. The single table inside is named "KPIProduction".
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction] " & _
                     "WHERE [ProductionID] = @ProductionID"

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataSetSort([strOrderBy], [scConnection], [lngProductionID])
    '''Returns a disconnected instance of the DataSet class filled with KPIProduction
    '''</summary>
    '''<param name="strOrderBy">An ORDER BY expression to be used in the query</param>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="lngProductionID">lngProductionID value (BIGINT)</param>
    Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, _
                                          ByVal scConnection As SqlConnection, ByVal lngProductionID As Int64) As DataSet

        ' DataSet form of GetDataTableSort. The sort expression is checked before concatenation.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction] " & _
                     "WHERE [ProductionID] = @ProductionID " & _
                     "ORDER BY " & CheckOrderByExpression(strOrderBy)

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataSet: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

#End Region

#Region "Shared Retrieval Function GetRecord(...)"

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetRecord([scConnection], [lngProductionID])
    '''Fills a DataSet Object with a single record
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="lngProductionID">lngProductionID value (BIGINT)</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal lngProductionID As Int64) As DataSet

        ' The number of rows is not limited to one. Every row with this ProductionID is placed in
        ' the "KPIProduction" table, and none gives an empty table.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction] " & _
                     "WHERE [ProductionID] = @ProductionID"

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddWithValue("@ProductionID", lngProductionID)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")

                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function


    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetRecord(scConnection, aspParams)
    '''Returns a disconnected instance of the DataSet class filled with a single rows returned based on the supplied query.
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, _
                                     ByVal ParamArray aspParams() As SqlParameter) As DataSet

        ' Every row matching all parameters is returned, because no TOP or row limit is applied.
        ' An empty parameter array returns the whole table.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetRecordLike(scConnection, aspParams)
    '''Returns a disconnected instance of the DataSet class filled with a single rows returned based on the supplied query.
    '''All String type fields use the LIKE clause in the query filter.
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, _
                                          ByVal ParamArray aspParams() As SqlParameter) As DataSet

        ' Same as GetRecord with parameters, except that string values use LIKE, so a pattern can
        ' match many rows.
        Dim strSql As String
        Dim dtsReturn As DataSet

        Try
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                If TypeOf spParam.Value Is String Then
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] LIKE " & spParam.ParameterName)
                Else
                    lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
                End If
            Next

            If lstCriteria.Count > 0 Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection)
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Create DataSet
                    dtsReturn = New DataSet()

                    'Fill Dataset
                    daAdapter.Fill(dtsReturn, "KPIProduction")
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetRecord: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtsReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataRow([scConnection], [stTransaction])
    '''Instantiates a DataRow with a record
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="stTransaction">SqlTransaction object to be used for transacted database operations</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction) As DataRow

        ' Reads the whole table with no filter and returns one row, or Nothing when the table is
        ' empty. The command carries stTransaction because SqlClient rejects a command on a
        ' connection with a pending local transaction unless the command is enlisted in that
        ' transaction.
        Dim strSql As String
        Dim dtmReturn As DataRow = Nothing

        Try
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Instantiate a new DataTable
                    Using dtmTemp As New DataTable("KPIProduction")

                        'Fill Datatable
                        daAdapter.Fill(dtmTemp)

                        'Verify if table was filled
                        If dtmTemp.Rows.Count > 0 Then
                            ' Only the first row is kept. The query has no ORDER BY, so SQL does
                            ' not define which row comes first. With zero rows the result stays
                            ' Nothing.
                            dtmReturn = dtmTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtmReturn

    End Function

    '''<summary>
    '''clsDbPCSKPIProduction Data Retrieval Function: GetDataRow(scConnection, stTransaction, aspParams)
    '''Instantiates a DataRow with a record
    '''</summary>
    '''<param name="scConnection">SqlConnection object to be used to connect to database</param>
    '''<param name="stTransaction">SqlTransaction object to be used for transacted database operations</param>
    '''<param name="aspParams">array of SqlParameter containing the filter for the query</param>
    Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, _
                                      ByVal stTransaction As SqlTransaction, _
                                      ByVal ParamArray aspParams() As SqlParameter) As DataRow

        ' Filtered like the other exact-match overloads. When several rows match, only the first
        ' is returned. With an empty parameter array this behaves like the overload above.
        Dim strSql As String
        Dim dtmReturn As DataRow = Nothing

        Try
            Dim lstCriteria As New List(Of String)
            strSql = "SELECT [ProductionID], [TransactionPC], [OperatorCode], [ReasonID], [ProductCode], [ProductPPMTarget], [ProductPPMActual], [ProductCartonHourTarget], [ProductCartonHourActual], [ProductUpTimeTarget], [ProductUpTimeActual], [DailyRejectTarget], [DailyRejectActual], [DailyDownTimeTarget], [DailyDownTimeActual], [DailyUpTimeActual], [ProductSelectionGUID], [CreatedDate] " & _
                     "FROM [KPIProduction]"

            For Each spParam As SqlParameter In aspParams
                If Not spParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & spParam.ParameterName)
                End If

                lstCriteria.Add("[" & spParam.ParameterName.Trim("@"c) & "] = " & spParam.ParameterName)
            Next

            If lstCriteria.Count > 0 Then
                strSql &= " WHERE " & Join(lstCriteria.ToArray, " AND ")
            End If

            'Create Adapter
            Using scmSelect As New SqlCommand(strSql, scConnection, stTransaction)
                scmSelect.Parameters.AddRange(aspParams)

                'Create DataAdapter
                Using daAdapter As New SqlDataAdapter(scmSelect)

                    'Instantiate a new DataTable
                    Using dtmTemp As New DataTable("KPIProduction")

                        'Fill Datatable
                        daAdapter.Fill(dtmTemp)

                        'Verify if table was filled
                        If dtmTemp.Rows.Count > 0 Then
                            ' Zero matching rows leaves the result Nothing, so callers must test
                            ' for Nothing before reading columns.
                            dtmReturn = dtmTemp.Rows(0)
                        End If
                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException
            Throw

        Catch ex As Exception
            'Wrap the exception with additional information.
            Throw New ApplicationException("clsDbPCSKPIProduction.GetDataRow: Error retrieving data from table ""KPIProduction"": " & ex.Message, ex)
        End Try

        'Assign Data
        Return dtmReturn

    End Function

#End Region

    '''<summary>
    '''Rejects ORDER BY expressions that contain anything other than column names, brackets, dots, commas and spaces.
    '''</summary>
    '''<param name="strOrderBy">An ORDER BY expression to be used in the query</param>
    Private Shared Function CheckOrderByExpression(ByVal strOrderBy As String) As String
        ' Nothing skips the check and comes back unchanged. Every caller appends the result
        ' directly after "ORDER BY ", so the query only parses when the caller passes a non-empty
        ' expression.
        If strOrderBy IsNot Nothing Then
            For Each chrItem As Char In strOrderBy
                ' Only letters, digits, space, underscore, square brackets, dot and comma get
                ' through. "[CreatedDate] DESC, ProductCode" passes, while any semicolon, quote,
                ' dash or parenthesis throws. Char.IsLetterOrDigit also accepts non-ASCII letters
                ' and digits.
                If Not (Char.IsLetterOrDigit(chrItem) OrElse " _[],.".IndexOf(chrItem) >= 0) Then
                    Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
                End If
            Next
            ' The words must be column names, each followed at most by ASC or DESC, so no second
            ' statement gets through.
            If Not IsOrderByColumnList(strOrderBy) Then Throw New ApplicationException("Invalid ORDER BY expression: " & strOrderBy)
        End If
        ' The expression is returned as given, not rewritten, so column names and ASC/DESC reach
        ' the server exactly as the caller wrote them.
        Return strOrderBy
    End Function

End Class
