Option Explicit On
Option Infer Off
Option Strict On

Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports Microsoft.ApplicationBlocks.Data

Partial Friend NotInheritable Class clsDbPCSKPIReasonList

#Region " Code To Delete "

#Region " Get Method Overloads With Order By And 1 Parameters ( Equals ) "

    ''' <summary>
    ''' Creates a datatable from table "KPIReasonList" using the supplied connection and order by clause.
    ''' </summary>
    ''' <param name="strOrderBy">Order by part of SQL SELECT statement.</param>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <remarks>All values will be compared with an equality operator.</remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataTable

    ' Builds "SELECT ... WHERE [col] = @col AND ..." from the parameter names and then appends a
    ' checked ORDER BY. Every failure, including the name and ORDER BY checks, reaches the caller
    ' as an ApplicationException.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim dt As DataTable

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' Every SqlParameter here is later added to this command's collection, and a parameter can
      ' belong to only one collection at a time. A caller must therefore build fresh parameter
      ' objects for each call rather than reuse those from an earlier command.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          ' This check runs before any SQL is sent. Because it throws inside the Try, the caller
          ' receives it wrapped again by the general handler below, with this message as the inner
          ' exception.
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      ' A call with no parameters adds no WHERE clause and returns every row, sorted.
      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Append ORDER BY clause
      strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataTable
          dt = New DataTable("KPIReasonList")
          ' Fill opens a closed connection and closes it again afterwards, and it leaves an
          ' already open connection open. If nothing matches, the table is empty but not Nothing.
          da.Fill(dt)

        End Using

      End Using

      ' Return the datatable
      Return dt

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      ' The original exception is kept as InnerException, so SqlException details stay available
      ' to callers.
      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads With Order By And 1 Parameters ( Equals )

#Region " Get Method Overloads With Multiple Field Filter Parameters ( Like ) "

    ''' <summary>
    ''' Creates a datatable from table "KPIReasonList" using the supplied connection and filter parameters.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' STRINGS will be compared with the LIKE operator. All other values will be compared with an equality operator.</param>
    ''' <remarks>String values will be compared with the LIKE operator. Other values will be compared with the equality operator.</remarks>
  Friend Shared Function GetDataTableLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataTable

    ' Works like the equality version, except that string values are matched with LIKE. It has no
    ' ORDER BY, so row order is whatever the server returns.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim dt As DataTable

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' The column name is taken from the parameter name, so "@ReasonActive" filters on
      ' [ReasonActive]. Parameter names must match table columns exactly apart from the '@'.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        If TypeOf sp.Value Is String Then
          ' String values use LIKE, so the caller puts any % or _ wildcards into the value itself.
          ' A string without wildcards behaves as a plain match.
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          ' Only a value typed as String takes the LIKE branch. Numbers, booleans, Nothing and
          ' DBNull all get an equality test.
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      ' With no parameters, every row in the table is returned.
      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataTable
          dt = New DataTable("KPIReasonList")
          da.Fill(dt)

        End Using

      End Using

      ' Return the datatable
      Return dt

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads With Multiple Field Filter Parameters ( Like )

#Region " Get Method Overloads With Multiple Field Filter Parameters And Order By ( Like ) "

    ''' <summary>
    ''' Creates a datatable from table "KPIReasonList" using the supplied connection, filter parameters and orderby clause.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' STRINGS will be compared with the LIKE operator. All other values will be compared with an equality operator.</param>
    ''' <remarks>String values will be compared with the LIKE operator. Other values will be compared with the equality operator.</remarks>
  Friend Shared Function GetDataTableLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataTable

    ' Uses the LIKE and equality rules of GetDataTableLike, then appends a checked ORDER BY.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim dt As DataTable

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' The column name comes from the parameter name, so the names must match columns of
      ' KPIReasonList.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        If TypeOf sp.Value Is String Then
          ' A string value without % or _ behaves as a plain match under LIKE.
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Append ORDER BY clause
      strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataTable
          dt = New DataTable("KPIReasonList")
          da.Fill(dt)

        End Using

      End Using

      ' Return the datatable
      Return dt

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads With Multiple Field Filter Parameters And Order By ( Like )

#Region " Get Method Overloads ( Equals ) "

    ''' <summary>
    ''' Creates a datatable from table "KPIReasonList" using the supplied connection and filter parameters.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="intReasonID">Filter value. Will be compared with the equality operator.</param>
    ''' <remarks>intReasonID will be compared with the equality operator.</remarks>
  Friend Shared Function GetDataTable(ByVal scConnection As SqlConnection, ByVal intReasonID As Int32) As DataTable

    ' Looks up one reason by ID. An unknown ID gives an empty table rather than an error.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim dt As DataTable

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataTable
          dt = New DataTable("KPIReasonList")
          ' AddWithValue infers an int parameter from the Int32 argument, so the comparison with
          ' [ReasonID] needs no conversion.
          da.Fill(dt)

        End Using

      End Using

      ' Return the datatable
      Return dt

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

  ''' <summary>
  ''' Creates a datatable from table "KPIReasonList" using the supplied connection, order by clause and filter parameters.
  ''' </summary>
  ''' <param name="strOrderBy">Order by part of SQL SELECT statement.</param>
  ''' <param name="scConnection">Connected SqlConnection object.</param>
  ''' <param name="intReasonID">Filter value. Will be compared with the equality operator.</param>
  ''' <remarks>intReasonID will be compared with the equality operator.</remarks>
  Friend Shared Function GetDataTableSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intReasonID As Int32) As DataTable

    ' This is the ID lookup with a checked ORDER BY. An invalid clause is rejected before the
    ' query runs.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim dt As DataTable

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataTable
          dt = New DataTable("KPIReasonList")
          da.Fill(dt)

        End Using

      End Using

      ' Return the datatable
      Return dt

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataTable: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads ( Equals )

#Region " Get Method Overloads Without Filter Parameters ( Equals ) "

    ''' <summary>
    ''' Create a complete, untyped dataset from table "KPIReasonList" using the supplied connection. 
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection) As DataSet

    ' Returns the whole table with no filter and no set order, inside a new DataSet.
    Try ' Try for any expected database errors

      Dim strSQL As String

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          ' The table is given a name so callers can reach it as Tables("KPIReasonList"). Without
          ' a name, Fill would call it "Table".
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

    ''' <summary>
    ''' Create a complete, untyped dataset from table "KPIReasonList" using the supplied connection and order by clause. 
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection) As DataSet

    ' An ORDER BY that fails the check throws before the command is created, and it is wrapped
    ' like any other error.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads Without Filter Parameters ( Equals )

#Region " Get Method Overloads With Multiple Field Filter Parameters ( Equals ) "

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection and filter parameters.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' All values will be compared with an equality operator.</param>
    ''' <remarks>All values will be compared with an equality operator.</remarks>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

    ' Builds the same equality filter as GetDataTableSort, without sorting, and returns the result
    ' inside a DataSet.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' Conditions are joined with AND, so a row must satisfy every parameter. Two parameters
      ' naming the same column both apply.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads With Multiple Field Filter Parameters ( Equals )

#Region " Get Method Overloads With Multiple Field Filter Parameters And Order By ( Equals ) "

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection, filter parameters and orderby clause.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' All values will be compared with an equality operator.</param>
    ''' <remarks>All values will be compared with an equality operator.</remarks>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

    ' Builds the equality filter and then appends a checked ORDER BY. With no parameters, it
    ' returns the whole table sorted.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' Each parameter object is added to this command below, so it cannot already belong to
      ' another command's collection.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Append ORDER BY clause
      strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads With Multiple Field Filter Parameters And Order By ( Equals )

#Region " Get Method Overloads ( Equals ) "

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection and filter parameters. 
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="intReasonID">Filter value. Will be compared with the equality operator</param>
  Friend Shared Function GetDataSet(ByVal scConnection As SqlConnection, ByVal intReasonID As Int32) As DataSet

    ' Looks up one reason by ID. An unknown ID leaves the named table empty.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection, order by clause and filter parameters. 
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="intReasonID">Filter value. Will be compared with the equality operator</param>
  Friend Shared Function GetDataSetSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal intReasonID As Int32) As DataSet

    ' This is the ID lookup with a checked ORDER BY.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads ( Equals )

#Region " Get Method Overloads ( Like ) "

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection and filter parameters.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' STRINGS will be compared with the LIKE operator. All other values will be compared with an equality operator.</param>
    ''' <remarks>String values will be compared with the LIKE operator. Other values will be compared with the equality operator.</remarks>
  Friend Shared Function GetDataSetLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

    ' Builds the LIKE filter for strings and the equality filter for everything else, without
    ' sorting.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' Each parameter object is added to this command below, so fresh instances are needed for
      ' every call.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        If TypeOf sp.Value Is String Then
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection, filter parameters and orderby clause.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' STRINGS will be compared with the LIKE operator. All other values will be compared with an equality operator.</param>
    ''' <remarks>String values will be compared with the LIKE operator. Other values will be compared with the equality operator.</remarks>
  Friend Shared Function GetDataSetLikeSort(ByVal strOrderBy As String, ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

    ' Builds the LIKE and equality filter, then appends a checked ORDER BY.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' All conditions are joined with AND, mixing LIKE and equality tests as each value's type
      ' decides.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        If TypeOf sp.Value Is String Then
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Append ORDER BY clause
      strSQL = strSQL & " ORDER BY " & ValidateOrderBy(strOrderBy)

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataSet: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Get Method Overloads ( Like )

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection and filter parameters. 
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="intReasonID">Filter value. Will be compared with the equality operator</param>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal intReasonID As Int32) As DataSet

    ' Returns the ID match inside a DataSet, in the same way as GetDataSet by ID. The result can
    ' hold zero rows.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList] WHERE [ReasonID] = @ReasonID"

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddWithValue("@ReasonID", intReasonID)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetRecord: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection and filter parameters.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' All values will be compared with an equality operator.</param>
    ''' <remarks>All values will be compared with an equality operator.</remarks>
  Friend Shared Function GetRecord(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

    ' Equality filter built from the parameter names. The result can hold zero rows or many.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' The parameter name minus '@' becomes the column name in brackets, and each condition is
      ' joined with AND.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)

      Next

      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetRecord: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

    ''' <summary>
    ''' Creates a complete, untyped dataset from table "KPIReasonList" using the supplied connection and filter parameters.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="aspParams">List of SQL parameters that define the column names and filter values. 
    ''' STRINGS will be compared with the LIKE operator. All other values will be compared with an equality operator.</param>
    ''' <remarks>String values will be compared with the LIKE operator. Other values will be compared with the equality operator.</remarks>
  Friend Shared Function GetRecordLike(ByVal scConnection As SqlConnection, ByVal ParamArray aspParams() As SqlParameter) As DataSet

    ' LIKE filter for strings and equality for everything else. The result can hold zero rows or
    ' many.
    Try ' Try for any expected database errors

      Dim strSQL As String
      Dim strWhere As New List(Of String)

      Dim ds As DataSet

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

      ' Each parameter object is added to this command below, so it cannot be reused from an
      ' earlier call.
      For Each sp As SqlParameter In aspParams

        ' Ensure the parameter has a valid parameter name
        If Not sp.ParameterName.StartsWith("@") Then
          Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sp.ParameterName)
        End If

        ' Add the condition to check this parameter
        If TypeOf sp.Value Is String Then
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] LIKE " & sp.ParameterName)
        Else
          strWhere.Add("[" & sp.ParameterName.Trim("@"c) & "] = " & sp.ParameterName)
        End If

      Next

      ' With no parameters, every row is returned in this DataSet.
      If strWhere.Count > 0 Then ' parameters were supplied
        ' Append WHERE clause
        strSQL = strSQL & " WHERE " & Join(strWhere.ToArray, " AND ")
      End If

      ' Retrieve rows from database
      Using selectCommand As New SqlCommand(strSQL, scConnection)

        ' Add the WHERE clause filter parameters
        selectCommand.Parameters.AddRange(aspParams)

        ' Retrieve existing rows from database
        Using da As New SqlDataAdapter(selectCommand)

          ' Create and fill the DataSet
          ds = New DataSet
          ' Naming the table keeps Tables("KPIReasonList") valid for callers whether or not rows
          ' match.
          da.Fill(ds, "KPIReasonList")

        End Using

      End Using

      ' Return the DataSet
      Return ds

    Catch ex As System.Threading.ThreadAbortException

      ' Do nothing

      Throw ' Re-throw exception to allow normal thread completion

    Catch ex As Exception ' General error

      Throw New ApplicationException("clsDbPCSKPIReasonList.GetRecord: " & _
        "Error retrieving data from table ""KPIReasonList"": " & _
        ex.Message, ex)

    End Try

  End Function

#End Region ' Code To Delete

    ''' <summary>
    ''' Create the first row from table "KPIReasonList" in a DataTable using the supplied
    ''' connection and transaction objects. Returns Nothing if the table has no rows.
    ''' </summary>
    ''' <param name="scConnection">Connected SqlConnection object.</param>
    ''' <param name="stTransaction">Current SqlTransaction object in a transaction. It can be Nothing
    ''' for non-transactional calls.</param>
  Friend Shared Function GetDataRow(ByVal scConnection As SqlConnection, ByVal stTransaction As SqlTransaction) As DataRow

    ' This stays Nothing when the table is empty, and that is the documented result for no rows.
    Dim drRow As DataRow = Nothing

        ' Failures are wrapped the same way as in the other methods, but the row is returned after
        ' the Try block ends.
        Try ' Try for any expected database errors

      Dim strSQL As String

      ' Compose the SQL command
      strSQL = "SELECT [ReasonID], [ReasonDescription], [ReasonActive] FROM [KPIReasonList]"

            ' Retrieve rows from database
            Using cmdSelect As New SqlCommand(strSQL, scConnection, stTransaction)
                ' The transaction is passed to the command because SQL Server rejects a command on
                ' a connection with a pending transaction unless the command is enlisted in it.
                ' Nothing works only when no transaction is open.
                Using da As New SqlDataAdapter(cmdSelect)
                    Using dt As New DataTable("KPIReasonList")

                        ' Fill the DataTable using the SELECT command
                        da.Fill(dt)

                        ' Check if any rows were returned
                        If dt.Rows.Count > 0 Then ' A row was returned
                            ' With no ORDER BY, which row comes first is up to the server. Callers
                            ' should not rely on getting a particular reason record.
                            drRow = dt.Rows(0)
                        End If

                    End Using
                End Using
            End Using

        Catch ex As System.Threading.ThreadAbortException

            ' Do nothing

            Throw ' Re-throw exception to allow normal thread completion

        Catch ex As Exception ' General error

            ' ThreadAbortException is caught earlier, so an abort is never wrapped here and keeps
            ' its own type.
            Throw New ApplicationException("clsDbPCSKPIReasonList.GetDataRow: " &
        "Error retrieving data from table ""KPIReasonList"": " &
        ex.Message, ex)

        End Try

        ' Return row
        Return drRow

  End Function

    ''' <summary>
    ''' Checks that an order by clause names only columns of table "KPIReasonList",
    ''' each with an optional sort direction.
    ''' </summary>
    ''' <param name="strOrderBy">Order by part of SQL SELECT statement.</param>
  Private Shared Function ValidateOrderBy(ByVal strOrderBy As String) As String

    ' Allow only known columns with an optional sort direction
    For Each strTerm As String In Split(strOrderBy, ",")
      ' Each comma-separated term, once trimmed, must be one of the three column names, with or
      ' without brackets, optionally followed by ASC or DESC in any letter case. For example
      ' "ReasonDescription desc, [ReasonID]" passes, while an expression, a column number or a
      ' second statement is rejected. An empty clause or a trailing comma leaves an empty term,
      ' which also fails, so every sorting overload needs at least one column.
      If Not Regex.IsMatch(strTerm.Trim, "^\[?(ReasonID|ReasonDescription|ReasonActive)\]?(\s+(ASC|DESC))?$", RegexOptions.IgnoreCase) Then
        Throw New ApplicationException("Invalid order by clause: " & strOrderBy)
      End If
    Next

    ' The clause goes back exactly as the caller typed it, spacing and case included. The check
    ' only accepts or rejects; it never rewrites.
    Return strOrderBy

  End Function

End Class
