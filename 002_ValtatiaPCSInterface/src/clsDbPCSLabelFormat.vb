' Reads label format settings from SQL Server and copies them into shared global variables.
' GetLabelFormatDataTable builds and runs a parameterised query that returns either one format or
' all formats of a group. GetLabelFormatValueByID fetches one format and passes its first row to
' ExtractLabelFormatData, which fills the g_ globals column by column.
' GetEsperaLabelCartonFormatValue is a separate lookup that sets the carton and pallet globals
' from another table. Each database call opens its own connection from g_strConnectionString, and
' failures are rethrown as ApplicationException with the original as inner exception.
Imports System.Data.SqlClient

Public Class clsDbPCSLabelFormat

    'Load LabelFormat Data by LabelFormatID
    Public Shared Function GetLabelFormatDataTable(Optional intLabelFormatID As Integer = -1,
                                                   Optional ByVal intGroupID As Integer = 0) As DataTable
        Dim strSQL As String
        ' ExtractLabelFormatData depends on this column order. It reads the first twenty columns
        ' by position, from 0 for fldLabelFormatID to 19 for fldLabelAllergenForeignMaxLineLength.
        ' Inserting or reordering a column before index 20 therefore shifts every value it
        ' assigns. Columns after that are read by name and can move freely.
        strSQL = "SELECT fldLabelFormatID, fldLabelFormatName AS LabelFormatName, " &
                    "fldLabelFormatWeightBaseID, " &
                    "fldLabelFormatFixedWeightID, " &
                    "fldLabelFormatNutritionID , " &
                    "fldLabelFormatWeightBaseBarcodeNo, " &
                    "fldLabelFormatFixedWeightBarcodeNo, " &
                    "fldLabelFormatNutritionBarcodeNo, " &
                    "fldSubLabelWeightBaseID, " &
                    "fldSubLabelWeightBaseBarcodeNo, " &
                    "fldSubLabelFixedWeightID, " &
                    "fldSubLabelFixedWeightBarcodeNo, " &
                    "fldLabelCoOLLogoFileSuffix , " &
                    "fldLabelItemDescMaxLineLength, " &
                    "fldLabelItemForeignDescMaxLineLength, " &
                    "fldLabelIngredientMaxLineLength, " &
                    "fldLabelIngredientForeignMaxLineLength, " &
                    "fldLabelIngredientForeignDevidedByVbNewLine, " &
                   "fldLabelAllergenMaxLineLength, " &
                    "fldLabelAllergenForeignMaxLineLength, " &
                    "fldLabelFormatWeightBaseBarcodeNo2, " &
                    "fldLabelFormatFixedWeightBarcodeNo2, " &
                    "fldSubLabelWeightBaseBarcodeNo2, " &
                    "fldSubLabelFixedWeightBarcodeNo2, " &
                    "fldLabelFormatWeightBaseBarcodeNo3, " &
                    "fldLabelFormatFixedWeightBarcodeNo3, " &
                    "fldSubLabelWeightBaseBarcodeNo3, " &
                    "fldSubLabelFixedWeightBarcodeNo3, " &
                    "fldLabelFormatWeightBaseBarcodeNo4, " &
                    "fldLabelFormatFixedWeightBarcodeNo4, " &
                    "fldSubLabelWeightBaseBarcodeNo4, " &
                    "fldSubLabelFixedWeightBarcodeNo4, " &
                    "fldLabelFormatWeightBaseBarcodeText1, " &
                    "fldLabelFormatFixedWeightBarcodeText1, " &
                    "fldSubLabelWeightBaseBarcodeText1, " &
                    "fldSubLabelFixedWeightBarcodeText1, " &
                    "fldLabelFormatWeightBaseBarcodeText2, " &
                    "fldLabelFormatFixedWeightBarcodeText2, " &
                    "fldSubLabelWeightBaseBarcodeText2, " &
                    "fldSubLabelFixedWeightBarcodeText2 " &
                   "FROM dbo.LabelFormat "
        ' The default of -1 means no specific format was asked for, so the query returns every
        ' format whose GroupID equals intGroupID (default 0). Any other value, including 0,
        ' filters by format ID.
        If intLabelFormatID <> -1 Then
            strSQL &= " WHERE fldLabelFormatID=@fldLabelFormatID"
        Else
            strSQL &= " WHERE GroupID=@GroupID"
        End If
        ' Sorting by ID means row 0 of a group result is the format with the lowest ID.
        strSQL &= " ORDER BY fldLabelFormatID"

        Dim dt As DataTable
        Try
            Using Cn As New SqlConnection(g_strConnectionString)
                Cn.Open()
                Using Cmd As New SqlCommand(strSQL, Cn)
                    ' This must mirror the branch that built the WHERE clause, because the SQL
                    ' text names exactly one parameter and only that one is added.
                    If intLabelFormatID <> -1 Then
                        Cmd.Parameters.Add(New SqlParameter("@fldLabelFormatID", intLabelFormatID))
                    Else
                        Cmd.Parameters.Add(New SqlParameter("@GroupID", intGroupID))
                    End If
                    Using DA As New SqlDataAdapter(Cmd)
                        ' The table is filled inside the Try and any failure is rethrown. The
                        ' Return below therefore only runs with a filled table, which may still be
                        ' empty.
                        dt = New DataTable("LabelFormat")
                        DA.Fill(dt)
                    End Using
                End Using
                Cn.Close()
            End Using
        Catch ex As Exception
            ' Keeps the original exception as InnerException and adds the method name to the
            ' message.
            Throw New ApplicationException("clsDbPCSLabelFormat.GetLabelFormatDataTable: " &
                "Error retrieving data from table ""LabelFormat"": " & ex.Message, ex)
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Loads one format by ID into the globals. When no row matches, nothing is assigned and the
    ''' globals keep their earlier values, so the globals alone do not show whether the format was
    ''' found.
    ''' </summary>
    Public Shared Sub GetLabelFormatValueByID(intLabelFormatID As Integer)
        Dim dt As DataTable
        Try
            ' Passing -1 here takes the group branch with GroupID 0, so the lowest-ID format of
            ' group 0 is loaded instead.
            dt = GetLabelFormatDataTable(intLabelFormatID)
            If dt.Rows.Count > 0 Then
                Dim intRow As Integer = 0
                ExtractLabelFormatData(dt, intRow)
            End If
        Catch ex As Exception
            ' Every error is wrapped again here, including one already wrapped by
            ' GetLabelFormatDataTable, so the inner exception chain can be two levels deep.
            Throw New ApplicationException("clsDBLabelFormat.GetEsperaLabelFormatValue: " &
                "Error retrieving data from table ""LabelFormat"": " & ex.Message, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Copies row intRow of a LabelFormat result into the globals, and intRow must be a valid row
    ''' index or the access throws. Appending "" to a field turns DBNull into an empty string, which
    ''' is how each test below detects a NULL or blank column.
    ''' </summary>
    Public Shared Sub ExtractLabelFormatData(dtData As DataTable, intRow As Integer)
        ' Columns 0 to 4 are assigned without a blank check, so they always overwrite the previous
        ' format's values.
        g_intLabelFormatID = dtData.Rows(intRow)(0) & ""
        g_strLabelFormatName = dtData.Rows(intRow)(1) & ""

        g_strLabelFormatWeightBaseID = dtData.Rows(intRow)(2) & ""
        g_strLabelFormatFixedWeightID = dtData.Rows(intRow)(3) & ""

        g_strLabelFormatNutritionID = dtData.Rows(intRow)(4) & ""

        ' From here on, a value is assigned only when its column is non-blank. A NULL or empty
        ' column leaves the global as it was, so loading format B after format A keeps A's value
        ' for any field B leaves empty.
        If dtData.Rows(intRow)(5) & "" <> "" Then
            g_strLabelFormatWeightBaseBarcodeNo = dtData.Rows(intRow)(5) & ""
        End If
        If dtData.Rows(intRow)(6) & "" <> "" Then
            g_strLabelFormatFixedWeightBarcodeNo = dtData.Rows(intRow)(6) & ""
        End If

        If dtData.Rows(intRow)(7) & "" <> "" Then
            g_strLabelFormatNutritionBarcodeNo = dtData.Rows(intRow)(7) & ""
        End If

        If dtData.Rows(intRow)(8) & "" <> "" Then
            g_strLabelFormatSubWeightBaseID = dtData.Rows(intRow)(8) & ""
        End If

        If dtData.Rows(intRow)(9) & "" <> "" Then
            g_strLabelFormatSubWeightBaseBarcodeNo = dtData.Rows(intRow)(9) & ""
        End If

        If dtData.Rows(intRow)(10) & "" <> "" Then
            g_strLabelFormatSubFixedWeightID = dtData.Rows(intRow)(10) & ""
        End If
        If dtData.Rows(intRow)(11) & "" <> "" Then
            g_strLabelFormatSubFixedWeightBarcodeNo = dtData.Rows(intRow)(11) & ""
        End If

        If dtData.Rows(intRow)(12) & "" <> "" Then
            g_strLabelFormatCoOLLogoSuffix = dtData.Rows(intRow)(12).ToString
        End If

        If dtData.Rows(intRow)(13) & "" <> "" Then
            ' The integer settings go through clsMethods.ParseInteger on the column's text, with 0
            ' passed as the fallback argument.
            g_intLabelItemDescMaxLineLength = clsMethods.ParseInteger(dtData.Rows(intRow)(13).ToString, 0)
        End If

        If dtData.Rows(intRow)(14) & "" <> "" Then
            g_intLabelItemDescForeignMaxLineLength = clsMethods.ParseInteger(dtData.Rows(intRow)(14).ToString, 0)
        End If

        If dtData.Rows(intRow)(15) & "" <> "" Then
            g_intLabelIngredientMaxLineLength = clsMethods.ParseInteger(dtData.Rows(intRow)(15).ToString, 0)
        End If

        If dtData.Rows(intRow)(16) & "" <> "" Then
            g_intLabelIngredientForeignMaxLineLength = clsMethods.ParseInteger(dtData.Rows(intRow)(16).ToString, 0)
        End If

        If dtData.Rows(intRow)(17) & "" <> "" Then
            ' This flag is parsed from the column's text form rather than cast from its database
            ' type.
            g_blnLabelIngredientForeignDevidedByVbNewLine = clsMethods.ParseBoolean(dtData.Rows(intRow)(17).ToString)
        End If

        If dtData.Rows(intRow)(18) & "" <> "" Then
            g_intLabelAllergenMaxLineLength = clsMethods.ParseInteger(dtData.Rows(intRow)(18).ToString, 0)
        End If

        If dtData.Rows(intRow)(19) & "" <> "" Then
            g_intLabelAllergenForeignMaxLineLength = clsMethods.ParseInteger(dtData.Rows(intRow)(19).ToString, 0)
        End If

        ' Columns from here on are looked up by name, so their position in the SELECT does not
        ' matter. Each name must still appear in the query, or the indexer throws.
        If dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeNo2") & "" <> "" Then
            g_strLabelFormatWeightBaseBarcodeNo2 = dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeNo2").ToString & ""
        End If
        If dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeNo2") & "" <> "" Then
            g_strLabelFormatFixedWeightBarcodeNo2 = dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeNo2").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeNo2") & "" <> "" Then
            g_strLabelFormatSubWeightBaseBarcodeNo2 = dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeNo2").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeNo2") & "" <> "" Then
            g_strLabelFormatSubFixedWeightBarcodeNo2 = dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeNo2").ToString & ""
        End If

        If dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeNo3") & "" <> "" Then
            g_strLabelFormatWeightBaseBarcodeNo3 = dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeNo3").ToString & ""
        End If
        If dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeNo3") & "" <> "" Then
            g_strLabelFormatFixedWeightBarcodeNo3 = dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeNo3").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeNo3") & "" <> "" Then
            g_strLabelFormatSubWeightBaseBarcodeNo3 = dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeNo3").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeNo3") & "" <> "" Then
            g_strLabelFormatSubFixedWeightBarcodeNo3 = dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeNo3").ToString & ""
        End If

        If dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeNo4") & "" <> "" Then
            g_strLabelFormatWeightBaseBarcodeNo4 = dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeNo4").ToString & ""
        End If
        If dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeNo4") & "" <> "" Then
            g_strLabelFormatFixedWeightBarcodeNo4 = dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeNo4").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeNo4") & "" <> "" Then
            g_strLabelFormatSubWeightBaseBarcodeNo4 = dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeNo4").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeNo4") & "" <> "" Then
            g_strLabelFormatSubFixedWeightBarcodeNo4 = dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeNo4").ToString & ""
        End If

        If dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeText1") & "" <> "" Then
            g_strLabelFormatWeightBaseBarcodeText1 = dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeText1").ToString & ""
        End If
        If dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeText1") & "" <> "" Then
            g_strLabelFormatFixedWeightBarcodeText1 = dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeText1").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeText1") & "" <> "" Then
            g_strLabelFormatSubWeightBaseBarcodeText1 = dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeText1").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeText1") & "" <> "" Then
            g_strLabelFormatSubFixedWeightBarcodeText1 = dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeText1").ToString & ""
        End If
        If dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeText2") & "" <> "" Then
            g_strLabelFormatWeightBaseBarcodeText2 = dtData.Rows(intRow)("fldLabelFormatWeightBaseBarcodeText2").ToString & ""
        End If
        If dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeText2") & "" <> "" Then
            g_strLabelFormatFixedWeightBarcodeText2 = dtData.Rows(intRow)("fldLabelFormatFixedWeightBarcodeText2").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeText2") & "" <> "" Then
            g_strLabelFormatSubWeightBaseBarcodeText2 = dtData.Rows(intRow)("fldSubLabelWeightBaseBarcodeText2").ToString & ""
        End If
        If dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeText2") & "" <> "" Then
            g_strLabelFormatSubFixedWeightBarcodeText2 = dtData.Rows(intRow)("fldSubLabelFixedWeightBarcodeText2").ToString & ""
        End If
    End Sub

    ''' <summary>
    ''' Loads the carton label format with the given ID from xITFLabelCartonFormat into the carton
    ''' and pallet globals, using only the first matching row.
    ''' </summary>
    Public Shared Sub GetEsperaLabelCartonFormatValue(intID As Integer)

        Try
            Dim strSQL As String
            strSQL = "SELECT ID, LabelName, LabelFilePath, LabelPalletFilePath, LabelDescription " &
                    " FROM xITFLabelCartonFormat WHERE ID=@ID"

            Dim dt As DataTable
            Using Cn As New SqlConnection(g_strConnectionString)
                Cn.Open()
                Using Cmd As New SqlCommand(strSQL, Cn)
                    Cmd.Parameters.Add(New SqlParameter("@ID", intID))
                    Using DA As New SqlDataAdapter(Cmd)
                        dt = New DataTable("LabelFormat")
                        DA.Fill(dt)
                    End Using
                End Using
                Cn.Close()
            End Using
            ' When no row matches, the globals are left untouched and no error is raised.
            If dt.Rows.Count > 0 Then
                Dim dr As DataRow

                dr = dt.Rows(0)
                ' ID is assigned without a blank guard. A matched row cannot hold NULL here
                ' because the WHERE clause compared this column to @ID.
                g_intLabelFormatIDCarton = dr("ID")
                ' Prefixing "" turns a NULL name or path into an empty string. Unlike in
                ' ExtractLabelFormatData, these fields are therefore always overwritten when a row
                ' is found.
                g_strLabelFormatNameCarton = "" & dr("LabelName")
                g_strLabelFormatFilePathCarton = "" & dr("LabelFilePath")
                g_strLabelFormatFilePathPallet = "" & dr("LabelPalletFilePath")
            End If

        Catch ex As Exception
            ' Wrapped like the other methods, keeping the connection or SQL error as
            ' InnerException.
            Throw New ApplicationException("clsDBLabelFormat.GetEsperaLabelCartonFormatValue: " &
                "Error retrieving data from table ""LabelFormat"": " & ex.Message, ex)
        End Try

    End Sub

End Class
