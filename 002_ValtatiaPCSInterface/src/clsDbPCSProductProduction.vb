' Reads and writes the ProductProduction table, whose rows are found by a product code together
' with a machine name and hold per-machine packet counts, packed quantity and weight, targets,
' picked totals and related IDs. Single-column getters fetch one value through GetFieldFromTable
' using quote-doubled literals. Station queries join Product to ProductProduction and return
' DataTables, and GetProductProductionMachineData copies one row into a clsProductProductionEntity
' that it attaches to the caller's product entity. Writers use literal SQL, fixed parameterised
' statements, or the shared Update helper, which turns each named parameter into a SET clause.
' Several operations have two overloads: one opens its own connection from g_strConnectionString,
' and the other runs on a connection the caller passes in and does not close.
Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' Every member is Shared and the class declares no fields, so each call depends only on its
''' arguments, the database and g_strConnectionString.
''' </summary>
Public Class clsDbPCSProductProduction

#Region "New Methods"
    ''' <summary>
    ''' Sets the packet count for one product on one machine and creates the row first if the lookup
    ''' does not return the same product code. For example, product A1 on machine M2 with 5 packets
    ''' and no existing row gives an inserted row of (A1, M2, 5, 0, 0, 0), and the update then
    ''' writes 5 again. Errors are shown in a message box and not rethrown.
    ''' </summary>
    Public Shared Sub UpdateProductProductionMachinePacket(ByVal strProductCode As String, ByVal strMachineName As String, ByVal intPackets As Integer)
        Try
            ' Reading back fldProductCode serves as the existence test. Each single quote is
            ' doubled so a value such as O'Neil becomes O''Neil and stays inside the SQL literal.
            Dim strExitCode As String = CStr(GetFieldFromTable("fldProductCode", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
            ' Any result other than the exact code passed in sends control down the insert path.
            If strExitCode <> strProductCode Then
                Dim strInsert As String = ""
                ' This inner Try has an empty handler, so a failed insert does not stop the UPDATE
                ' below from running.
                Try
                    ' The new row starts with packed quantity, packed weight and target quantity
                    ' at 0. Columns not listed take whatever the table gives them. intPackets is
                    ' an Integer, so it is written unquoted.
                    strInsert = "INSERT INTO ProductProduction (fldProductCode,fldProductProductionMachine,fldProductProductionPackets,fldProductProductionPackedQTY,fldProductProductionPackedWeight,fldProductProductionTargetQTY) VALUES('" & Replace(strProductCode, "'", "''") & "','" & Replace(strMachineName, "'", "''") & "'," & intPackets & ",0,0,0)"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strInsert)
                Catch ex As Exception

                End Try

                ' The UPDATE runs whether or not the insert succeeded, so the packet count is
                ' written in both outcomes. If the insert did not create a row, this matches
                ' nothing.
                Dim strUpdate As String = ""
                strUpdate = "UPDATE ProductProduction SET fldProductProductionPackets = " & intPackets & " WHERE fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strUpdate)
            Else
                ' A row already exists for this product and machine, so only the packet column
                ' changes.
                Dim strUpdate As String = ""
                strUpdate = "UPDATE ProductProduction SET fldProductProductionPackets = " & intPackets & " WHERE fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strUpdate)
            End If
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            ' The exception is handled here. The caller gets no exception and cannot tell the
            ' write did not happen.
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Sub

    ''' <summary>
    ''' Returns fldProductProductionPackets for the product and machine as an Integer. The result is
    ''' 0 when the lookup or conversion throws.
    ''' </summary>
    Public Shared Function GetProductProductionMachinePackets(ByVal strProductCode As String, ByVal strMachineName As String) As Integer
        Try
            ' The result is set to 0 before the lookup, so that value is what the function returns
            ' after the message box if the next line throws.
            GetProductProductionMachinePackets = 0
            ' CInt throws on a value it cannot convert, such as DBNull. The catch then leaves the
            ' result at 0.
            GetProductProductionMachinePackets = CInt(GetFieldFromTable("fldProductProductionPackets", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Returns the packed weight as a Single. Any failure gives 0 after the message box.
    ''' </summary>
    Public Shared Function GetProductProductionMachinePackedWeight(ByVal strProductCode As String, ByVal strMachineName As String) As Single
        Try
            GetProductProductionMachinePackedWeight = 0
            ' CSng throws on a value it cannot convert, such as DBNull. The catch then leaves the
            ' preset 0.
            GetProductProductionMachinePackedWeight = CSng(GetFieldFromTable("fldProductProductionPackedWeight", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Returns the packed quantity as a Single, using the same preset-0-then-lookup pattern as the
    ''' other getters.
    ''' </summary>
    Public Shared Function GetProductProductionMachinePackedQTY(ByVal strProductCode As String, ByVal strMachineName As String) As Single
        Try
            GetProductProductionMachinePackedQTY = 0
            GetProductProductionMachinePackedQTY = CSng(GetFieldFromTable("fldProductProductionPackedQTY", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Returns fldProductProductionPicked as a Single. This is the column that
    ''' UpdateProductProductionLevelCount adds to.
    ''' </summary>
    Public Shared Function GetProductProductionMachinePicked(ByVal strProductCode As String, ByVal strMachineName As String) As Single
        Try
            GetProductProductionMachinePicked = 0
            GetProductProductionMachinePicked = CSng(GetFieldFromTable("fldProductProductionPicked", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Returns the target quantity as a Single. This is the column
    ''' GetProductProductionTargetMachineByStation filters on with &gt; 0.
    ''' </summary>
    Public Shared Function GetProductProductionMachineTargetQTY(ByVal strProductCode As String, ByVal strMachineName As String) As Single
        Try
            GetProductProductionMachineTargetQTY = 0
            GetProductProductionMachineTargetQTY = CSng(GetFieldFromTable("fldProductProductionTargetQTY", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Returns fldProductProductionTargetWGT as a Single. This is the weight column that
    ''' UpdateProductProductionLevelCount adds to.
    ''' </summary>
    Public Shared Function GetProductProductionMachineTargeWGT(ByVal strProductCode As String, ByVal strMachineName As String) As Single
        Try
            GetProductProductionMachineTargeWGT = 0
            GetProductProductionMachineTargeWGT = CSng(GetFieldFromTable("fldProductProductionTargetWGT", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Returns the tray size ID as an Integer, or 0 after the message box when the value is missing
    ''' or cannot be converted.
    ''' </summary>
    Public Shared Function GetProductProductionMachineTraySizeID(ByVal strProductCode As String, ByVal strMachineName As String) As Integer
        Try
            GetProductProductionMachineTraySizeID = 0
            GetProductProductionMachineTraySizeID = CInt(GetFieldFromTable("fldProductProductionTraySizeID", "ProductProduction", "fldProductCode = '" & Replace(strProductCode, "'", "''") & "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"))
        Catch exp As System.Exception
            Dim lngErrNo As Integer
            lngErrNo = Err.Number
            System.Windows.Forms.MessageBox.Show("Exception Number: " & Err.Number.ToString &
                                                "" & vbCrLf & vbCrLf &
                                                "Exception Information :" & exp.ToString, "Exception",
                                                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Stop)
        End Try
    End Function

    ''' <summary>
    ''' Opens its own connection and lists the products on one machine that have a packed quantity
    ''' above zero. It returns the raw column names plus the pallet ID.
    ''' </summary>
    Public Shared Function GetProductProductionMachineByStation(ByVal strMachineName As String) As DataTable
        Try
            Dim dt As DataTable = Nothing
            ' The WHERE clause tests ProductProduction columns, so products with no
            ' ProductProduction row for this machine drop out despite the LEFT OUTER JOIN.
            Dim strSelect As String = "SELECT Product.fldProductCode, Product.fldProductDescription, ProductProduction.fldProductProductionPackets, ProductProduction.fldProductProductionPackedQTY, ProductProduction.fldProductProductionPackedWeight, fldProductProductionPalletID FROM Product LEFT OUTER JOIN ProductProduction ON Product.fldProductCode = ProductProduction.fldProductCode WHERE (ProductProduction.fldProductProductionPackedQTY > 0) AND (fldProductProductionMachine = @fldProductProductionMachine)"

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New Data.SqlClient.SqlCommand(strSelect, sqlConn)
                    ' The machine name travels as a parameter, so no quote escaping is needed in
                    ' this query.
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))
                    Using sqlDa As New Data.SqlClient.SqlDataAdapter(sqlCmd)
                        dt = New DataTable("ProductProduction")
                        sqlDa.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

            ' When nothing matches, the result is an empty DataTable named ProductProduction
            ' rather than Nothing.
            Return dt
        Catch exp As Exception
            ' Any failure is rethrown as an ApplicationException that keeps the original as
            ' InnerException.
            Throw New ApplicationException("clsDbPCSProductProduction.GetProductProductionMachineByStation: Error retrieving data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Runs the same filter on a caller-supplied connection, but aliases the columns as Code,
    ''' Product Name, Packets, Packed and Weight and omits the pallet ID. If the connection is
    ''' closed, Fill opens it and closes it again. If it is open, it stays open.
    ''' </summary>
    Public Shared Function GetProductProductionMachineByStation(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal strMachineName As String) As DataTable
        Try
            Dim dt As DataTable = Nothing
            Dim strSelect As String = "SELECT Product.fldProductCode AS Code, Product.fldProductDescription AS [Product Name], ProductProduction.fldProductProductionPackets AS Packets, ProductProduction.fldProductProductionPackedQTY AS Packed, ProductProduction.fldProductProductionPackedWeight AS Weight FROM Product LEFT OUTER JOIN ProductProduction ON Product.fldProductCode = ProductProduction.fldProductCode WHERE (ProductProduction.fldProductProductionPackedQTY > 0) AND (fldProductProductionMachine = @fldProductProductionMachine)"

            Using sqlCmd As New Data.SqlClient.SqlCommand(strSelect, scConnection)
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))

                Using sqlDa As New Data.SqlClient.SqlDataAdapter(sqlCmd)
                    dt = New DataTable("ProductProduction")
                    sqlDa.Fill(dt)
                End Using
            End Using

            Return dt
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.GetProductProductionMachineByStation: Error retrieving data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Lists the products whose target quantity is above zero on one machine. TargetQTY, Picked and
    ''' TargetWGT are aliased as Packets, Packed and Weight, so the table has the same five column
    ''' names as the caller-connection GetProductProductionMachineByStation.
    ''' </summary>
    Public Shared Function GetProductProductionTargetMachineByStation(ByVal strMachineName As String) As DataTable
        Try
            Dim dt As DataTable = Nothing
            Dim strSelect As String = "SELECT Product.fldProductCode AS Code, Product.fldProductDescription AS [Product Name], ProductProduction.fldProductProductionTargetQTY AS Packets, ProductProduction.fldProductProductionPicked AS Packed, ProductProduction.fldProductProductionTargetWGT AS Weight FROM Product LEFT OUTER JOIN ProductProduction ON Product.fldProductCode = ProductProduction.fldProductCode WHERE (ProductProduction.fldProductProductionTargetQTY > 0)  AND (fldProductProductionMachine = @fldProductProductionMachine)"

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New Data.SqlClient.SqlCommand(strSelect, sqlConn)
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))
                    Using sqlDa As New Data.SqlClient.SqlDataAdapter(sqlCmd)
                        dt = New DataTable("ProductProduction")
                        sqlDa.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

            Return dt
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.GetProductProductionMachineByStation: Error retrieving data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Loads the ProductProduction row for objProductEntity.ProductCode on the given machine, using
    ''' the caller's connection. It returns True and sets objProductEntity.ProductProduction when a
    ''' row exists. It returns False and leaves the entity untouched when no row exists.
    ''' </summary>
    Public Shared Function GetProductProductionMachineData(ByVal sqlConn As Data.SqlClient.SqlConnection, ByVal objProductEntity As clsProductEntity, ByVal strMachineName As String) As Boolean
        Try
            Dim dt As DataTable

            ' SELECT * is read by column name below, so every fld column named in the mapping must
            ' exist in the table. Otherwise Item throws and the call fails.
            Dim strSelect As String = "SELECT * FROM [ProductProduction]"
            strSelect += "WHERE fldProductCode=@fldProductCode AND fldProductProductionMachine =@fldProductProductionMachine  "

            Using sqlCmd As New Data.SqlClient.SqlCommand(strSelect, sqlConn)
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductCode", objProductEntity.ProductCode))
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))
                Using sqlDa As New Data.SqlClient.SqlDataAdapter(sqlCmd)
                    dt = New DataTable("ProductProduction")
                    sqlDa.Fill(dt)
                End Using
            End Using

            ' This reads as "at least one row". If several rows match, only the first is used.
            If Not dt.Rows.Count <= 0 Then
                ' The new entity is filled completely before it is attached. An exception partway
                ' through therefore leaves the product's existing ProductProduction value in
                ' place.
                With dt.Rows(0)
                    Dim objProductProductionEntity As New clsProductProductionEntity
                    ' Each numeric column is parsed by a clsMethods helper rather than cast
                    ' directly. Decimal columns are passed 0D and -1, and Integer and Long columns
                    ' are passed 0 or 0L.
                    objProductProductionEntity.ProductionPackedQTY = clsMethods.ParseDecimal(.Item("fldProductProductionPackedQTY"), 0D, -1)
                    objProductProductionEntity.ProductionPackedWeight = clsMethods.ParseDecimal(.Item("fldProductProductionPackedWeight"), 0D, -1)
                    objProductProductionEntity.ProductionPackets = clsMethods.ParseDecimal(.Item("fldProductProductionPackets"), 0D, -1)
                    objProductProductionEntity.ProductionTargetQTY = clsMethods.ParseDecimal(.Item("fldProductProductionTargetQTY"), 0D, -1)
                    objProductProductionEntity.ProductionTargetWGT = clsMethods.ParseDecimal(.Item("fldProductProductionTargetWGT"), 0D, -1)
                    objProductProductionEntity.ProductionPicked = clsMethods.ParseDecimal(.Item("fldProductProductionPicked"), 0D, -1)
                    objProductProductionEntity.ProductionTraySizeID = clsMethods.ParseInteger(.Item("fldProductProductionTraySizeID"), 0)
                    ' The column is named fldProductProductionConfigCodeID, while the property is
                    ' ProductionCodeConfigID. Keep the two orders in mind when searching.
                    objProductProductionEntity.ProductionCodeConfigID = clsMethods.ParseInteger(.Item("fldProductProductionConfigCodeID"), 0)
                    objProductProductionEntity.ProductionPalletID = clsMethods.ParseLong(.Item("fldProductProductionPalletID"), 0L)
                    objProductProductionEntity.ProductionCartonID = clsMethods.ParseLong(.Item("fldProductProductionCartonID"), 0L)
                    ' Concatenating with "" turns a DBNull package value into an empty string
                    ' instead of throwing.
                    objProductProductionEntity.ProductionPackage = .Item("fldProductProductionPackage") & ""
                    objProductProductionEntity.ProductionItemPerPack = clsMethods.ParseInteger(.Item("fldProductProductionItemPerPack"), 0)
                    objProductProductionEntity.ProductionOffset = clsMethods.ParseInteger(.Item("fldProductProductionOffset"), 0)
                    objProductProductionEntity.ProductionBatchID = clsMethods.ParseLong(.Item("fldProductProductionBatchID"), 0L)
                    objProductProductionEntity.ProductionBatchNo = clsMethods.ParseLong(.Item("fldProductProductionBatchNo"), 0L)

                    ' The product entity takes a reference to this new object, replacing whatever
                    ' it held before.
                    objProductEntity.ProductProduction = objProductProductionEntity
                End With
                Return True
            Else
                Return False
            End If

        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.GetProductProductionMachineData: Error retrieving data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Same as the overload above, but it opens and closes its own connection. The column mapping
    ''' is duplicated, so a change to one copy must be made in the other.
    ''' </summary>
    Public Shared Function GetProductProductionMachineData(ByVal objProductEntity As clsProductEntity, ByVal strMachineName As String) As Boolean
        Try
            Dim dt As DataTable

            Dim strSelect As String = "SELECT * FROM [ProductProduction]"
            strSelect += "WHERE fldProductCode=@fldProductCode AND fldProductProductionMachine =@fldProductProductionMachine  "

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New Data.SqlClient.SqlCommand(strSelect, sqlConn)
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductCode", objProductEntity.ProductCode))
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))
                    Using sqlDa As New Data.SqlClient.SqlDataAdapter(sqlCmd)
                        dt = New DataTable("ProductProduction")
                        sqlDa.Fill(dt)
                    End Using
                End Using
                sqlConn.Close()
            End Using

            ' "At least one row": the first matching row is mapped, and the method returns False
            ' when there is none.
            If Not dt.Rows.Count <= 0 Then
                With dt.Rows(0)
                    Dim objProductProductionEntity As New clsProductProductionEntity
                    objProductProductionEntity.ProductionPackedQTY = clsMethods.ParseDecimal(.Item("fldProductProductionPackedQTY"), 0D, -1)
                    objProductProductionEntity.ProductionPackedWeight = clsMethods.ParseDecimal(.Item("fldProductProductionPackedWeight"), 0D, -1)
                    objProductProductionEntity.ProductionPackets = clsMethods.ParseDecimal(.Item("fldProductProductionPackets"), 0D, -1)
                    objProductProductionEntity.ProductionTargetQTY = clsMethods.ParseDecimal(.Item("fldProductProductionTargetQTY"), 0D, -1)
                    objProductProductionEntity.ProductionTargetWGT = clsMethods.ParseDecimal(.Item("fldProductProductionTargetWGT"), 0D, -1)
                    objProductProductionEntity.ProductionPicked = clsMethods.ParseDecimal(.Item("fldProductProductionPicked"), 0D, -1)
                    objProductProductionEntity.ProductionTraySizeID = clsMethods.ParseInteger(.Item("fldProductProductionTraySizeID"), 0)
                    objProductProductionEntity.ProductionCodeConfigID = clsMethods.ParseInteger(.Item("fldProductProductionConfigCodeID"), 0)
                    objProductProductionEntity.ProductionPalletID = clsMethods.ParseLong(.Item("fldProductProductionPalletID"), 0L)
                    objProductProductionEntity.ProductionCartonID = clsMethods.ParseLong(.Item("fldProductProductionCartonID"), 0L)
                    objProductProductionEntity.ProductionPackage = .Item("fldProductProductionPackage") & ""
                    objProductProductionEntity.ProductionItemPerPack = clsMethods.ParseInteger(.Item("fldProductProductionItemPerPack"), 0)
                    objProductProductionEntity.ProductionOffset = clsMethods.ParseInteger(.Item("fldProductProductionOffset"), 0)
                    objProductProductionEntity.ProductionBatchID = clsMethods.ParseLong(.Item("fldProductProductionBatchID"), 0L)
                    objProductProductionEntity.ProductionBatchNo = clsMethods.ParseLong(.Item("fldProductProductionBatchNo"), 0L)

                    objProductEntity.ProductProduction = objProductProductionEntity
                End With
                Return True
            Else
                Return False
            End If

        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.GetProductProductionMachineData: Error retrieving data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Function

    ''' <summary>
    ''' Sets packed quantity, packed weight, pallet ID and carton ID to 0 for one product and
    ''' machine, using its own connection through Update. Packets, targets and picked totals are
    ''' left untouched.
    ''' </summary>
    Public Shared Sub ResetProductProductionPacked(ByVal strProductCode As String, ByVal strMachineName As String)
        Try
            Dim lstParam As New List(Of Data.SqlClient.SqlParameter)
            ' Each parameter name, minus its '@', must equal a column name, because Update builds
            ' the SET clause from these names.
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionPackedQTY", 0))
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionPackedWeight", 0))
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionPalletID", 0))
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionCartonID", 0))

            ' The list becomes the ParamArray that Update turns into "[col] = @col" pairs.
            Update(strProductCode, strMachineName, lstParam.ToArray)
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.ResetProductProductionPacked: Error updating data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the same four columns on the caller's connection. That connection must already be
    ''' open, because the Update overload it calls does not open it.
    ''' </summary>
    Public Shared Sub ResetProductProductionPacked(ByVal sqlConn As Data.SqlClient.SqlConnection, ByVal strProductCode As String, ByVal strMachineName As String)
        Try
            Dim lstParam As New List(Of Data.SqlClient.SqlParameter)
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionPackedQTY", 0))
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionPackedWeight", 0))
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionPalletID", 0))
            lstParam.Add(New Data.SqlClient.SqlParameter("@fldProductProductionCartonID", 0))

            Update(sqlConn, strProductCode, strMachineName, lstParam.ToArray)
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.ResetProductProductionPacked: Error updating data from table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Adds decWeight to the target weight and sngCount to the picked total in one UPDATE, so the
    ''' addition happens inside the database against the current values. For example, TargetWGT 12.5
    ''' and Picked 3 with a call of (2.5, 1) become 15 and 4.
    ''' </summary>
    Public Shared Sub UpdateProductProductionLevelCount(ByVal strProductCode As String, ByVal strMachineName As String, ByVal decWeight As Decimal, ByVal sngCount As Single)
        Try
            ' A column holding NULL stays NULL after this addition, because NULL plus a number is
            ' NULL in SQL. A row with no match changes nothing and raises no error.
            Dim strUpdate As String = "UPDATE ProductProduction SET"
            strUpdate += " fldProductProductionTargetWGT = fldProductProductionTargetWGT + @sngWeight"
            strUpdate += " , fldProductProductionPicked = fldProductProductionPicked + @sngCount"
            strUpdate += " WHERE fldProductCode=@fldProductCode AND fldProductProductionMachine=@fldProductProductionMachine"

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New Data.SqlClient.SqlCommand(strUpdate, sqlConn)
                    ' Thirty seconds is the limit for this statement before SqlClient raises a
                    ' timeout, which is then wrapped below.
                    sqlCmd.CommandTimeout = 30
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductCode", strProductCode))
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))
                    ' The parameter named @sngWeight carries a Decimal, so the weight keeps
                    ' decimal precision into the SQL addition.
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@sngWeight", decWeight))
                    sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@sngCount", sngCount))
                    sqlCmd.ExecuteNonQuery()
                End Using
                sqlConn.Close()
            End Using
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.UpdateProductProductionLevelCount: Error updating record in table ""Product"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Same increment on a caller-supplied connection. ExecuteNonQuery needs that connection
    ''' already open, and this method neither opens nor closes it.
    ''' </summary>
    Public Shared Sub UpdateProductProductionLevelCount(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal strProductCode As String, ByVal strMachineName As String, ByVal decWeight As Decimal, ByVal sngCount As Single)
        Try
            Dim strUpdate As String = "UPDATE ProductProduction SET"
            strUpdate += " fldProductProductionTargetWGT = fldProductProductionTargetWGT + @sngWeight"
            strUpdate += " , fldProductProductionPicked = fldProductProductionPicked + @sngCount"
            strUpdate += " WHERE fldProductCode=@fldProductCode AND fldProductProductionMachine=@fldProductProductionMachine"

            Using sqlCmd As New Data.SqlClient.SqlCommand(strUpdate, scConnection)
                sqlCmd.CommandTimeout = 30
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductCode", strProductCode))
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@fldProductProductionMachine", strMachineName))
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@sngWeight", decWeight))
                sqlCmd.Parameters.Add(New Data.SqlClient.SqlParameter("@sngCount", sngCount))
                sqlCmd.ExecuteNonQuery()
            End Using
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.UpdateProductProductionLevelCount: Error updating record in table ""Product"": " & exp.Message, exp)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Inserts a full row with its own connection. Each nullable numeric argument is written as
    ''' NULL when it has no value.
    ''' </summary>
    Friend Shared Sub Insert(ByVal strfldProductCode As String, ByVal strfldProductProductionMachine As String, ByVal decfldProductProductionPackedQTY As Decimal?, ByVal decfldProductProductionPackedWeight As Decimal?, ByVal decfldProductProductionPackets As Decimal?, ByVal decfldProductProductionTargetQTY As Decimal?, ByVal decfldProductProductionTargetWGT As Decimal?, ByVal decfldProductProductionPicked As Decimal?)
        Try
            ' Columns not listed here, such as pallet, carton, tray and batch fields, take the
            ' table's default or NULL.
            Dim strInsert As String = "INSERT INTO [ProductProduction] ([fldProductCode], [fldProductProductionMachine], [fldProductProductionPackedQTY], [fldProductProductionPackedWeight], [fldProductProductionPackets], [fldProductProductionTargetQTY], [fldProductProductionTargetWGT], [fldProductProductionPicked]) VALUES (@fldProductCode, @fldProductProductionMachine, @fldProductProductionPackedQTY, @fldProductProductionPackedWeight, @fldProductProductionPackets, @fldProductProductionTargetQTY, @fldProductProductionTargetWGT, @fldProductProductionPicked)"

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New Data.SqlClient.SqlCommand(strInsert, sqlConn)
                    sqlCmd.CommandTimeout = 30
                    ' VarChar is given no size, so SqlClient sizes it from the value passed.
                    sqlCmd.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                    sqlCmd.Parameters.Add("@fldProductProductionMachine", SqlDbType.VarChar).Value = strfldProductProductionMachine
                    ' Each numeric argument is sent as SQL money, which keeps four decimal places,
                    ' so for example 1.23456 is stored as 1.2346.
                    If Not decfldProductProductionPackedQTY.HasValue Then
                        sqlCmd.Parameters.Add("@fldProductProductionPackedQTY", SqlDbType.Money).Value = DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@fldProductProductionPackedQTY", SqlDbType.Money).Value = decfldProductProductionPackedQTY
                    End If
                    If Not decfldProductProductionPackedWeight.HasValue Then
                        sqlCmd.Parameters.Add("@fldProductProductionPackedWeight", SqlDbType.Money).Value = DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@fldProductProductionPackedWeight", SqlDbType.Money).Value = decfldProductProductionPackedWeight
                    End If
                    If Not decfldProductProductionPackets.HasValue Then
                        sqlCmd.Parameters.Add("@fldProductProductionPackets", SqlDbType.Money).Value = DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@fldProductProductionPackets", SqlDbType.Money).Value = decfldProductProductionPackets
                    End If
                    If Not decfldProductProductionTargetQTY.HasValue Then
                        sqlCmd.Parameters.Add("@fldProductProductionTargetQTY", SqlDbType.Money).Value = DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@fldProductProductionTargetQTY", SqlDbType.Money).Value = decfldProductProductionTargetQTY
                    End If
                    If Not decfldProductProductionTargetWGT.HasValue Then
                        sqlCmd.Parameters.Add("@fldProductProductionTargetWGT", SqlDbType.Money).Value = DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@fldProductProductionTargetWGT", SqlDbType.Money).Value = decfldProductProductionTargetWGT
                    End If
                    If Not decfldProductProductionPicked.HasValue Then
                        sqlCmd.Parameters.Add("@fldProductProductionPicked", SqlDbType.Money).Value = DBNull.Value
                    Else
                        sqlCmd.Parameters.Add("@fldProductProductionPicked", SqlDbType.Money).Value = decfldProductProductionPicked
                    End If
                    ' A duplicate key or constraint failure surfaces here and is wrapped by the
                    ' catch below.
                    sqlCmd.ExecuteNonQuery()
                End Using
                sqlConn.Close()
            End Using
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.Insert: Error inserting record to table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Sub

    Friend Shared Sub Update(ByVal strfldProductCode As String, ByVal strfldProductProductionMachine As String, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter)
        Dim strUpdate As String
        Dim lstSet As New List(Of String)
        Try
            For Each sqlParam As Data.SqlClient.SqlParameter In aspParams
                ' The name check runs before any connection is opened, so a bad name fails without
                ' touching the database.
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' For example, @fldProductProductionPalletID becomes
                ' "[fldProductProductionPalletID] = @fldProductProductionPalletID". The brackets
                ' keep the column reference valid whatever the name contains.
                lstSet.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
            Next

            ' The pairs are joined with commas. Two parameters produce "SET [a] = @a, [b] = @b".
            strUpdate = "UPDATE [ProductProduction] SET " & String.Join(", ", lstSet.ToArray) & " WHERE [fldProductCode] = @fldProductCode AND [fldProductProductionMachine] = @fldProductProductionMachine"

            Using sqlConn As New Data.SqlClient.SqlConnection(g_strConnectionString)
                sqlConn.Open()
                Using sqlCmd As New Data.SqlClient.SqlCommand(strUpdate, sqlConn)
                    sqlCmd.CommandTimeout = 30
                    sqlCmd.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                    sqlCmd.Parameters.Add("@fldProductProductionMachine", SqlDbType.VarChar).Value = strfldProductProductionMachine
                    ' The caller's SqlParameter objects are added as they are. A SqlParameter
                    ' already held by another command's collection is rejected, so the same
                    ' objects cannot be passed to a second call.
                    sqlCmd.Parameters.AddRange(aspParams)
                    sqlCmd.ExecuteNonQuery()
                End Using
                sqlConn.Close()
            End Using
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.Update: Error updating record in table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Same dynamic UPDATE on a caller-supplied connection, which must already be open. It is left
    ''' open, so several updates can share one connection.
    ''' </summary>
    Friend Shared Sub Update(ByVal scConnection As Data.SqlClient.SqlConnection, ByVal strfldProductCode As String, ByVal strfldProductProductionMachine As String, ByVal ParamArray aspParams() As Data.SqlClient.SqlParameter)
        Dim strUpdate As String
        Dim lstSet As New List(Of String)
        Try
            For Each sqlParam As Data.SqlClient.SqlParameter In aspParams
                If Not sqlParam.ParameterName.StartsWith("@") Then
                    Throw New ApplicationException("Parameter name missing leading '@'. Parameter: " & sqlParam.ParameterName)
                End If
                ' Column names come only from parameter names, so the '@' check above is the only
                ' guard on what appears in the SET list.
                lstSet.Add("[" & sqlParam.ParameterName.TrimStart("@"c) & "] = " & sqlParam.ParameterName)
            Next

            strUpdate = "UPDATE [ProductProduction] SET " & String.Join(", ", lstSet.ToArray) & " WHERE [fldProductCode] = @fldProductCode AND [fldProductProductionMachine] = @fldProductProductionMachine"

            Using sqlCmd As New Data.SqlClient.SqlCommand(strUpdate, scConnection)
                sqlCmd.CommandTimeout = 30
                sqlCmd.Parameters.Add("@fldProductCode", SqlDbType.VarChar).Value = strfldProductCode
                sqlCmd.Parameters.Add("@fldProductProductionMachine", SqlDbType.VarChar).Value = strfldProductProductionMachine
                sqlCmd.Parameters.AddRange(aspParams)
                sqlCmd.ExecuteNonQuery()
            End Using
        Catch exp As Exception
            Throw New ApplicationException("clsDbPCSProductProduction.Update: Error updating record in table ""ProductProduction"": " & exp.Message, exp)
        End Try
    End Sub

End Class
