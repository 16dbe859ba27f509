' Keeps per-product, per-machine production figures in the ProductProduction table, reads a
' product's tare from PRODUCT, and supplies Espera label and pack format defaults and company
' production settings. The packed-weight, target-quantity and target-weight setters first look up
' the product code for the product/machine pair through GetFieldFromTable. If the row exists they
' update it; otherwise they insert a zero-filled row carrying the new value and then update it.
' The picked and tray-size setters only update. All SQL runs against g_strConnectionString through
' SqlHelper, with single quotes doubled in string values. Most errors end in a message box rather
' than reaching callers; GetEsperaCompanyProduction has no handler and writes the module-wide
' g_lngCurrentCustomerOEMID and g_intLabelFormatID.
Imports Valtatia.ExLabel.SDK
Imports Microsoft.ApplicationBlocks.Data
Imports UnifiedAutomation.UaClient
Imports System.Drawing.Printing
Imports System.Net.Http
Imports System.Net.Http.Formatting

Imports Wedderburn.SamPlus.Model.DTO
Imports Wedderburn.SamPlus.Equipment.SerialPortComms


Imports System.Net.Sockets
Imports System.Web.Script.Serialization

Imports System.Data

Partial Module mdlMain
#Region " Command line handling & DB routines "

    ''' <summary>
    ''' Stores the packed weight for one product on one machine and creates the row when the lookup
    ''' does not return it. Example: product AB'1 on machine M1 with weight 2.5 is written into the
    ''' SQL as 'AB''1' and 2.5, and the lookup result is compared against the raw AB'1.
    ''' </summary>
    Public Sub UpdateProductProductionMachinePackedWeight(ByVal strProductCode As String, ByVal strMachineName As String,
                                                          ByVal sngWeight As Single)

        ' Doubling apostrophes keeps a value such as O'Brien inside its SQL string literal; the
        ' raw strProductCode is kept separately because the existence check compares against it.
        Dim strSQLProductCode As String = Replace(strProductCode, "'", "''")
        Dim strSQLMachineName As String = Replace(strMachineName, "'", "''")

        Try

            ' The update branch is taken only when the looked-up value equals the unescaped
            ' product code; any other result sends control to the insert branch.
            If CStr(GetFieldFromTable("fldProductCode", "ProductProduction",
                                      "fldProductCode = '" & strSQLProductCode & "' AND fldProductProductionMachine = '" &
                                      strSQLMachineName & "'" & "")) = strProductCode Then

                ' InvariantCulture always writes a dot as the decimal separator, so 2.5 stays 2.5
                ' rather than 2,5 on a comma-decimal locale, where the comma would split the SQL
                ' value.
                Dim strSQL As String = "UPDATE ProductProduction SET fldProductProductionPackedWeight = " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                       " WHERE fldProductCode = '" & strSQLProductCode &
                                       "' AND fldProductProductionMachine = '" & strSQLMachineName & "'"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

            Else

                ' Errors from the insert and the follow-up update are passed on to the message box
                ' of the outer handler.
                Try

                    ' The new row starts with zero packets and zero packed quantity; columns not
                    ' named here take whatever the table supplies.
                    Dim strSQL As String = "INSERT INTO ProductProduction " &
                                           "(fldProductCode,fldProductProductionMachine,fldProductProductionPackets,fldProductProductionPackedQTY,fldProductProductionPackedWeight) " &
                                           "VALUES('" & strSQLProductCode & "','" & strSQLMachineName & "',0,0," & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                           ")"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                    ' Writes the same weight again to the row just inserted, using the same key
                    ' filter as the update branch.
                    strSQL = "UPDATE ProductProduction SET fldProductProductionPackedWeight = " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                             " WHERE fldProductCode = '" & strSQLProductCode &
                             "' AND fldProductProductionMachine = '" & strSQLMachineName & "'"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                Catch ex As Exception
                    Throw
                End Try

            End If
        Catch ex As Exception

            Dim intError As Integer = Err.Number

            ' After the message the sub returns normally, so the caller cannot tell that the write
            ' failed.
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Same lookup, update-or-insert pattern as the packed-weight setter, applied to
    ''' fldProductProductionTargetQTY. Example: a quantity of 120 is formatted as 120 and stored
    ''' against the product/machine pair.
    ''' </summary>
    Public Sub UpdateProductProductionMachineTargetQTY(ByVal strProductCode As String, ByVal strMachineName As String,
                                                       ByVal sngQTY As Single)

        Dim strSQLProductCode As String = Replace(strProductCode, "'", "''")
        Dim strSQLMachineName As String = Replace(strMachineName, "'", "''")

        Try

            If CStr(GetFieldFromTable("fldProductCode", "ProductProduction",
                                      "fldProductCode = '" & strSQLProductCode & "' AND fldProductProductionMachine = '" &
                                      strSQLMachineName & "'" & "")) = strProductCode Then

                Dim strSQL As String = "UPDATE ProductProduction SET fldProductProductionTargetQTY = " & sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                       " WHERE fldProductCode = '" & strSQLProductCode &
                                       "' AND fldProductProductionMachine = '" & strSQLMachineName & "'"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

            Else

                Try

                    ' The insert names the target-quantity column explicitly and zeroes packets,
                    ' packed quantity and packed weight, so a new row carries only the target.
                    Dim strSQL As String = "INSERT INTO ProductProduction " &
                                           "(fldProductCode,fldProductProductionMachine,fldProductProductionPackets,fldProductProductionPackedQTY,fldProductProductionPackedWeight,fldProductProductionTargetQTY) " &
                                           "VALUES('" & strSQLProductCode & "','" & strSQLMachineName & "',0,0,0," & sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                           ")"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                    ' Repeats the target value on the just-inserted row; any failure here or in
                    ' the insert is rethrown to the outer handler.
                    strSQL = "UPDATE ProductProduction SET fldProductProductionTargetQTY = " & sngQTY.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                             " WHERE fldProductCode = '" & strSQLProductCode &
                             "' AND fldProductProductionMachine = '" & strSQLMachineName & "'"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                Catch ex As Exception
                    Throw
                End Try

            End If
        Catch ex As Exception

            Dim intError As Integer = Err.Number

            ' The exception number and full exception text are shown to the operator, and
            ' execution continues with the caller.
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Same pattern again, for the target weight in fldProductProductionTargetWGT; a new row gets
    ''' zero packed figures and zero target quantity.
    ''' </summary>
    Public Sub UpdateProductProductionMachineTargetWeight(ByVal strProductCode As String, ByVal strMachineName As String,
                                          ByVal sngWeight As Single)

        Dim strSQLProductCode As String = Replace(strProductCode, "'", "''")
        Dim strSQLMachineName As String = Replace(strMachineName, "'", "''")

        Try

            If CStr(GetFieldFromTable("fldProductCode", "ProductProduction",
                                      "fldProductCode = '" & strSQLProductCode & "' AND fldProductProductionMachine = '" &
                                      strSQLMachineName & "'" & "")) = strProductCode Then

                Dim strSQL As String = "UPDATE ProductProduction SET fldProductProductionTargetWGT = " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                       " WHERE fldProductCode = '" & strSQLProductCode &
                                       "' AND fldProductProductionMachine = '" & strSQLMachineName & "'"
                SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

            Else

                Try

                    ' The inserted row lists every production column used by the other setters
                    ' except picked and tray size.
                    Dim strSQL As String = "INSERT INTO ProductProduction " &
                                           "(fldProductCode,fldProductProductionMachine,fldProductProductionPackets,fldProductProductionPackedQTY,fldProductProductionPackedWeight,fldProductProductionTargetQTY,fldProductProductionTargetWGT) " &
                                           "VALUES('" & strSQLProductCode & "','" & strSQLMachineName & "',0,0,0,0," &
                                           sngWeight & ")"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                    ' Rewrites the target weight on the new row with invariant formatting.
                    strSQL = "UPDATE ProductProduction SET fldProductProductionTargetWGT = " & sngWeight.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                             " WHERE fldProductCode = '" & strSQLProductCode &
                             "' AND fldProductProductionMachine = '" & strSQLMachineName & "'"
                    SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

                Catch ex As Exception
                    Throw
                End Try

            End If
        Catch ex As Exception

            Dim intError As Integer = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Only updates, never inserts. If no row exists for the pair, the statement affects zero rows,
    ''' so nothing changes and no error is raised. Rows are normally created beforehand by one of
    ''' the update-or-insert setters above.
    ''' </summary>
    Public Sub UpdateProductProductionMachinePicked(ByVal strProductCode As String, ByVal strMachineName As String,
                                                    ByVal sngPicked As Single)

        Try

            ' The picked value is formatted with the invariant culture, and both key strings have
            ' their apostrophes doubled inline.
            Dim strSQL As String = "UPDATE ProductProduction SET fldProductProductionPicked = " & sngPicked.ToString(System.Globalization.CultureInfo.InvariantCulture) &
                                   " WHERE fldProductCode = '" & Replace(strProductCode, "'", "''") &
                                   "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

        Catch ex As Exception

            Dim intError As Integer = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Update-only, like the picked setter. The tray size ID is written as a quoted string, so its
    ''' apostrophes are doubled as well.
    ''' </summary>
    Public Sub UpdateProductProductionMachineTraySizeID(ByVal strProductCode As String, ByVal strMachineName As String,
                                                    ByVal strTraySizeID As String)

        Try

            Dim strSQL As String = "UPDATE ProductProduction SET fldProductProductionTraySizeID = '" & Replace(strTraySizeID, "'", "''") &
                                   "' WHERE fldProductCode = '" & Replace(strProductCode, "'", "''") &
                                   "' AND fldProductProductionMachine = '" & Replace(strMachineName, "'", "''") & "'"
            SqlHelper.ExecuteNonQuery(g_strConnectionString, CommandType.Text, strSQL)

        Catch ex As Exception

            Dim intError As Integer = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Returns the tare weight of the first PRODUCT row matching the code. It returns 0 when no row
    ''' matches, and also when an error occurs, for example when CSng fails on a DBNull tare.
    ''' </summary>
    Public Function GetProductTare(ByVal strProductCode As String) As Single

        Dim SQLDataSet As DataSet = Nothing

        Try

            ' Presetting 0 means any exception thrown after this point leaves the function
            ' returning 0 once the message box is dismissed.
            GetProductTare = 0

            SQLDataSet = ReturnSQLDatabaseTableDataset(
                "SELECT dbo.[PRODUCT].* FROM dbo.[PRODUCT] WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")

            ' Only the first matching row is read; any further rows with the same code are
            ' ignored.
            If SQLDataSet.Tables(0).Rows.Count > 0 Then

                GetProductTare = CSng(SQLDataSet.Tables(0).Rows(0).Item("fldProductTareWeight"))

            Else

                GetProductTare = 0

            End If

            ' Leaving through Exit Function still runs the Finally block, so the dataset is
            ' disposed on this path too.
            Exit Function

        Catch ex As Exception

            Dim intError As Integer = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally

            ' The Nothing check covers the case where the query itself throws before SQLDataSet is
            ' assigned.
            If SQLDataSet IsNot Nothing Then SQLDataSet.Dispose()

        End Try

    End Function

    ''' <summary>
    ''' Maps a configuration code to a default label format: codes 2, 7 and 8 give 2, code 9 gives
    ''' 3, and every other value, including codes outside 1 to 13 such as 0 or -1, gives 1. Example:
    ''' code 7 returns 2.
    ''' </summary>
    Public Function GetEsperaDefaultLabelFormat(ByVal intConfigCode As Integer) As Integer

        Try

            Select Case intConfigCode

                Case 1
                    GetEsperaDefaultLabelFormat = 1
                Case 2
                    GetEsperaDefaultLabelFormat = 2
                Case 3
                    GetEsperaDefaultLabelFormat = 1
                Case 4
                    GetEsperaDefaultLabelFormat = 1
                Case 5
                    GetEsperaDefaultLabelFormat = 1
                Case 6
                    GetEsperaDefaultLabelFormat = 1
                Case 7
                    GetEsperaDefaultLabelFormat = 2
                Case 8
                    GetEsperaDefaultLabelFormat = 2
                Case 9
                    GetEsperaDefaultLabelFormat = 3
                Case 10
                    GetEsperaDefaultLabelFormat = 1
                Case 11
                    GetEsperaDefaultLabelFormat = 1
                Case 12
                    GetEsperaDefaultLabelFormat = 1
                Case 13
                    GetEsperaDefaultLabelFormat = 1
                ' The fallback makes 1 the result for any unlisted code.
                Case Else
                    GetEsperaDefaultLabelFormat = 1
            End Select

        Catch ex As Exception

            Dim intError As Integer = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

    ''' <summary>
    ''' Loads the code config and label format for a machine, product and company into module-wide
    ''' variables that later label and pack handling reads. There is no handler here, so database or
    ''' conversion errors propagate to the caller.
    ''' </summary>
    Public Sub GetEsperaCompanyProduction(ByVal strMachine As String, ByVal strProductCode As String,
                                          ByVal intCompanyID As Integer)

        Dim objTable As DataTable = clsDbPCSCompanyProduction.GetDataTable(strMachine, strProductCode, intCompanyID)

        ' Only the first returned row is used.
        If objTable.Rows.Count > 0 Then
            Dim objRow As DataRow = objTable.Rows(0)
            ' Appending an empty string turns DBNull into an empty string, but CLng and CInt still
            ' throw on an empty or non-numeric value.
            g_lngCurrentCustomerOEMID = CLng(objRow("fldCodeConfigID") & "")
            g_intLabelFormatID = CInt(objRow("fldLabelFormatID") & "")
        Else
            ' With no matching row, the OEM ID falls back to 5 and the label format ID to 0.
            g_lngCurrentCustomerOEMID = 5
            g_intLabelFormatID = 0
        End If

    End Sub

    ''' <summary>
    ''' Maps a configuration code to a default pack format using the same table as
    ''' GetEsperaDefaultLabelFormat: 2 for codes 2, 7 and 8, 3 for code 9, and 1 otherwise. Example:
    ''' code 13 returns 1, and so does code 99.
    ''' </summary>
    Public Function GetEsperaDefaultPackFormat(ByVal intConfigCode As Integer) As Integer

        Try

            Select Case intConfigCode

                Case 1
                    GetEsperaDefaultPackFormat = 1
                Case 2
                    GetEsperaDefaultPackFormat = 2
                Case 3
                    GetEsperaDefaultPackFormat = 1
                Case 4
                    GetEsperaDefaultPackFormat = 1
                Case 5
                    GetEsperaDefaultPackFormat = 1
                Case 6
                    GetEsperaDefaultPackFormat = 1
                Case 7
                    GetEsperaDefaultPackFormat = 2
                Case 8
                    GetEsperaDefaultPackFormat = 2
                Case 9
                    GetEsperaDefaultPackFormat = 3
                Case 10
                    GetEsperaDefaultPackFormat = 1
                Case 11
                    GetEsperaDefaultPackFormat = 1
                Case 12
                    GetEsperaDefaultPackFormat = 1
                Case 13
                    GetEsperaDefaultPackFormat = 1
                Case Else
                    GetEsperaDefaultPackFormat = 1

            End Select

        Catch ex As Exception

            Dim intError As Integer = Err.Number

            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf + vbCrLf +
                            "Exception Information :" & ex.ToString(),
                            "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Function

#End Region

End Module
