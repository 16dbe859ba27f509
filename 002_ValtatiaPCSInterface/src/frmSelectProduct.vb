''' <summary>
''' Lets the operator pick one product from a grid filtered by product type, species and a
''' product-code prefix, and hands the choice back through shared global variables. Load fills five
''' product-type radio buttons and two combo boxes from PRODUCTTYPE and SPECIE, checks the radio
''' button for g_intCurrentProductTypeID and builds the first grid. The radio buttons, the type
''' combo, the species combo and the on-screen keyboard each change one of
''' g_intCurrentProductTypeID, g_strCurrentSpecie or g_strKeyboard and then rerun the same product
''' query, so the grid reflects all three filters together. Select copies the highlighted code and
''' values derived from it into globals before closing, while Cancel clears the selection globals.
''' </summary>
Public Class frmSelectProduct
    ''' <summary>
    ''' Holds the latest query result; each load, filter or refresh replaces it, and the grid is
    ''' bound to its first table.
    ''' </summary>
    Private ds As DataSet = Nothing

    Private Sub frmSelectProduct_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strSql As String

        Try

            Me.lblMesage.Text = UCase("Please Select One Product.")
            Me.Text = UCase("Product Selection")
            'GET PRODUCT TYPE
            strSql = "SELECT fldProductTypeID, fldProductTypeDescription " & _
                     "FROM dbo.PRODUCTTYPE " & _
                     "WHERE (fldProductTypeActive = 1)"
            ds = ReturnSQLDatabaseTableDataset(strSql)
            ' Each caption comes from the row at position BoningRoomProductTypeIDSelectN minus
            ' one, so the setting is used as a 1-based row position in this result, not matched
            ' against fldProductTypeID; a setting of 3 reads Rows(2). The Count check only ensures
            ' at least N rows exist, so a larger setting throws and is reported by the Catch
            ' below.
            If ds.Tables(0).Rows.Count > 0 Then Me.rbtProductType1.Text = CStr(ds.Tables(0).Rows(CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect1")) - 1)("fldProductTypeDescription"))
            If ds.Tables(0).Rows.Count > 1 Then Me.rbtProductType2.Text = CStr(ds.Tables(0).Rows(CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect2")) - 1)("fldProductTypeDescription"))
            If ds.Tables(0).Rows.Count > 2 Then Me.rbtProductType3.Text = CStr(ds.Tables(0).Rows(CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect3")) - 1)("fldProductTypeDescription"))
            If ds.Tables(0).Rows.Count > 3 Then Me.rbtProductType4.Text = CStr(ds.Tables(0).Rows(CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect4")) - 1)("fldProductTypeDescription"))
            If ds.Tables(0).Rows.Count > 4 Then Me.rbtProductType5.Text = CStr(ds.Tables(0).Rows(CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect5")) - 1)("fldProductTypeDescription"))
            ds.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'GET PRODUCT TYPE FOR COMBOBOX
            strSql = "SELECT fldProductTypeID, fldProductTypeDescription " & _
                     "FROM dbo.PRODUCTTYPE " & _
                     "WHERE (fldProductTypeActive = 1)"
            ' Same query run again so the combo gets its own table, to which a blank row is added
            ' without affecting the radio captions above.
            ds = ReturnSQLDatabaseTableDataset(strSql)
            ' The added row has ID 0 and an empty description, giving the combo an empty choice at
            ' the end of the list; 0 is not above 5, so picking it leaves the current type
            ' unchanged.
            Dim dr As DataRow = ds.Tables(0).NewRow()
            dr.Item(0) = 0
            dr.Item(1) = ""
            ds.Tables(0).Rows.Add(dr)
            Me.cmbProductType.DataSource = ds.Tables(0)
            Me.cmbProductType.DisplayMember = "fldProductTypeDescription"
            Me.cmbProductType.ValueMember = "fldProductTypeID"
            ds.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'GET SPECIE FOR COMBOBOX
            strSql = "SELECT fldspecieDescription " & _
                     "FROM dbo.SPECIE " & _
                     "WHERE (fldSpecieActive = 1)"
            ' Species is bound by description for both display and value because the product query
            ' filters on fldSpecieDescription and g_strCurrentSpecie is taken from the combo text.
            ds = ReturnSQLDatabaseTableDataset(strSql)
            Me.cmbSpecie.DataSource = ds.Tables(0)
            Me.cmbSpecie.DisplayMember = "fldspecieDescription"
            Me.cmbSpecie.ValueMember = "fldspecieDescription"
            ds.Dispose()
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'PRODUCT TYPE CHECKED
            If g_intCurrentProductTypeID = 0 Then
                g_intCurrentProductTypeID = 1
                Me.rbtProductType1.Checked = True
            End If
            ' Matches the stored ID against button numbers 1 to 5; any other value, such as an ID
            ' above 5 chosen in the combo, leaves no radio button checked.
            Select Case g_intCurrentProductTypeID
                Case 1
                    Me.rbtProductType1.Checked = True
                Case 2
                    Me.rbtProductType2.Checked = True
                Case 3
                    Me.rbtProductType3.Checked = True
                Case 4
                    Me.rbtProductType4.Checked = True
                Case 5
                    Me.rbtProductType5.Checked = True
            End Select
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


            'GET OTHER PRODUCTS
            strSql = "SELECT TOP 100 PERCENT " & _
                        "dbo.PRODUCT.fldProductCode As Product, " & _
                        "dbo.PRODUCT.fldProductDescription + ' ' + dbo.PRODUCT.fldProductGrade As Description " & _
                     "FROM dbo.PRODUCT INNER JOIN " & _
                          "dbo.SPECIE ON dbo.PRODUCT.fldSpecieCode = dbo.SPECIE.fldSpecieCode " & _
                     "WHERE (dbo.PRODUCT.fldProductActive = 1) " & _
                     "AND (dbo.PRODUCT.fldProductTypeID = " & g_intCurrentProductTypeID & ") " & _
                     "AND (dbo.SPECIE.fldSpecieDescription = '" & Replace(g_strCurrentSpecie, "'", "''") & "') " & _
                     "AND (dbo.PRODUCT.fldProductCode LIKE '" & Replace(g_strKeyboard, "'", "''") & "%') " & _
                     "ORDER BY dbo.PRODUCT.fldProductDescription"
            ' Lists active products of the current type and species whose code starts with
            ' g_strKeyboard; an empty prefix gives LIKE '%', which matches every code. Single
            ' quotes are doubled so each value stays inside its string literal, and Description
            ' joins description and grade with a space.
            ds = ReturnSQLDatabaseTableDataset(strSql)
            ' The grid's first table style maps by table name, so the result must be renamed
            ' tblProducts or the column widths and mappings below would not apply.
            ds.Tables(0).TableName = "tblProducts"
            Me.grdData.DataSource = ds.Tables(0)
            'MAP TABLE TO GRID: GRID MUST BE MAPPED TO tblProducts from the prefiel table!
            Me.grdData.TableStyles(0).MappingName = "tblProducts"
            'PREFERRED COLUMN WIDTH; SHOULD BE SET TO GRID WIDTH MINUS 2% PIXELS
            Me.grdData.TableStyles(0).PreferredColumnWidth = 270
            'PREFERRED ROW HEIGHT
            Me.grdData.TableStyles(0).PreferredRowHeight = 32
            'COLUMN(SEQUENCE 0): MAP TO COLUMN
            Me.grdData.TableStyles(0).GridColumnStyles(0).MappingName = "Product"
            'COLUMN(SEQUENCE 0): COLUMN WIDTH
            Me.grdData.TableStyles(0).GridColumnStyles(0).Width = 90
            'COLUMN(SEQUENCE 1): MAP TO COLUMN
            Me.grdData.TableStyles(0).GridColumnStyles(1).MappingName = "Description"
            'COLUMN(SEQUENCE 1): COLUMN WIDTH
            Me.grdData.TableStyles(0).GridColumnStyles(1).Width = 370
            ds.Dispose()
            txtFilter.Focus()
        Catch ex As Exception
            ' Any failure while loading, including a missing or non-numeric setting in CInt or a
            ' row position out of range, is shown to the operator and leaves the form open with
            ' whatever was filled so far.
            Dim lngErrNum As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbCrLf & vbCrLf & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        Me.grdData.Select()
        Dim tblProducts As DataTable = TryCast(Me.grdData.DataSource, DataTable)
        ' With no rows there is nothing to pick, so the form stays open and the operator can
        ' change the filters.
        If tblProducts Is Nothing OrElse tblProducts.Rows.Count = 0 Then Exit Sub
        ' Column 0 is the Product code column mapped in Load; the same code goes into both
        ' globals.
        g_strTableDataSelected = grdData(grdData.CurrentCell.RowNumber, 0)
        g_strCurrentProductCode = grdData(grdData.CurrentCell.RowNumber, 0)
        ' The EAN and retail-ready description are looked up from the chosen code before the
        ' Espera code is derived from the EAN.
        g_lngCurrentEAN = GetProductEANCodeByCode(g_strCurrentProductCode)
        g_strCurrentProductRetailReadyDescription = GetProductRetailReadyDescription(g_strCurrentProductCode)
        'ESPERA CODE END.
        If UCase(System.Configuration.ConfigurationManager.AppSettings("EsperaCodeFromEAN")) = "TRUE" Then
            ' With EsperaCodeFromEAN set to TRUE, the last five digits of the EAN are followed by
            ' the customer OEM ID: EAN 9412345678901 and OEM ID 12 give "78901" & "12", stored as
            ' 7890112. An EAN under five digits is used whole by Right.
            g_lngCurrentEsperaCode = CType(Microsoft.VisualBasic.Right(g_lngCurrentEAN.ToString, 5) & g_lngCurrentCustomerOEMID.ToString, Long)
        Else
            ' Any other setting, or none, makes the Espera code equal to the EAN.
            g_lngCurrentEsperaCode = CType(g_lngCurrentEAN.ToString, Long)
        End If
        ' Runs after every selection global is set and before the form closes.
        clsDbPCSProduct.GerCurrentProductData(g_strCurrentProductCode, True)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears the code, descriptions and filter so callers see an empty selection; the type,
    ''' species, EAN and Espera code globals keep their values.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        g_strTableDataSelected = ""
        g_strCurrentProductCode = ""
        g_strCurrentProductDescription = ""
        g_strCurrentProductRetailReadyDescription = ""
        g_strKeyboard = ""
        Me.Close()
    End Sub

    Private Sub frmSelectProduct_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
    End Sub

    Private Sub txtFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFilter.Click
        Dim strSql As String
        Dim frmKeyboard As New frmKeyboard

        'PRODUCT TYPE CHECKED
        If g_intCurrentProductTypeID = 0 Then
            g_intCurrentProductTypeID = 1
            Me.rbtProductType1.Checked = True
        End If
        ' If this changes which button is checked, CheckedChanged clears the filter box and
        ' g_strKeyboard and requeries before the keyboard opens.
        Select Case g_intCurrentProductTypeID
            Case 1
                Me.rbtProductType1.Checked = True
            Case 2
                Me.rbtProductType2.Checked = True
            Case 3
                Me.rbtProductType3.Checked = True
            Case 4
                Me.rbtProductType4.Checked = True
            Case 5
                Me.rbtProductType5.Checked = True
        End Select
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        g_strKeyboard = txtFilter.Text
        ' g_strKeyboard is preset to the current filter text just before the dialog opens, and on
        ' OK the new filter is read back from it.
        If frmKeyboard.ShowDialog(Me) = DialogResult.OK Then
            txtFilter.Text = g_strKeyboard
            txtFilter.Focus()

            ' An empty filter after OK leaves the grid as it was, whereas RefreshGrid with an
            ' empty prefix would list every code.
            If g_strKeyboard <> "" Then
                'GET OTHER PRODUCTS
                strSql = "SELECT TOP 100 PERCENT " & _
                            "dbo.PRODUCT.fldProductCode As Product, " & _
                            "dbo.PRODUCT.fldProductDescription + ' ' + dbo.PRODUCT.fldProductGrade As Description " & _
                         "FROM dbo.PRODUCT INNER JOIN " & _
                              "dbo.SPECIE ON dbo.PRODUCT.fldSpecieCode = dbo.SPECIE.fldSpecieCode " & _
                         "WHERE (dbo.PRODUCT.fldProductActive = 1) " & _
                         "AND (dbo.PRODUCT.fldProductTypeID = " & g_intCurrentProductTypeID & ") " & _
                         "AND (dbo.SPECIE.fldSpecieDescription = '" & Replace(g_strCurrentSpecie, "'", "''") & "') " & _
                         "AND (dbo.PRODUCT.fldProductCode LIKE '" & Replace(g_strKeyboard, "'", "''") & "%') " & _
                         "ORDER BY dbo.PRODUCT.fldProductDescription"
                ds = ReturnSQLDatabaseTableDataset(strSql)
                ds.Tables(0).TableName = "tblProducts"
                Me.grdData.DataSource = ds.Tables(0)
                Me.grdData.Refresh()
            End If
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is released here.
        frmKeyboard.Dispose()
    End Sub

    ''' <summary>
    ''' Shared by all five radio buttons, and it runs both for the button losing its check and for
    ''' the one gaining it, so the color is set from the sender's own Checked state.
    ''' </summary>
    Private Sub rbtProductType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtProductType5.CheckedChanged, rbtProductType4.CheckedChanged, rbtProductType3.CheckedChanged, rbtProductType2.CheckedChanged, rbtProductType1.CheckedChanged
        Dim strSql As String
        ' A new type starts without a code prefix, so the grid lists every product of that type
        ' and species.
        g_strKeyboard = ""
        'COMBO BOX
        If cmbProductType.Text <> "" Then cmbProductType.Text = ""
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


        'COLOR ON
        Dim rbt As RadioButton = CType(sender, RadioButton)
        If rbt.Checked Then
            rbt.BackColor = Color.Beige
        Else
            rbt.BackColor = System.Windows.Forms.Control.DefaultBackColor
        End If
        'PRODUCT TYPE
        Select Case rbt.Name
            Case "rbtProductType1"
                ' Each button maps to the type ID in its BoningRoomProductTypeIDSelectN setting,
                ' the same setting Load used to pick its caption row.
                g_intCurrentProductTypeID = CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect1"))
            Case "rbtProductType2"
                g_intCurrentProductTypeID = CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect2"))
            Case "rbtProductType3"
                g_intCurrentProductTypeID = CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect3"))
            Case "rbtProductType4"
                g_intCurrentProductTypeID = CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect4"))
            Case "rbtProductType5"
                g_intCurrentProductTypeID = CInt(System.Configuration.ConfigurationManager.AppSettings("BoningRoomProductTypeIDSelect5"))
            Case Else
                g_intCurrentProductTypeID = 0
        End Select
        'FILTER
        Me.txtFilter.Text = ""
        Me.txtFilter.Focus()
        'GET OTHER PRODUCTS
        strSql = "SELECT TOP 100 PERCENT " & _
                    "dbo.PRODUCT.fldProductCode As Product, " & _
                    "dbo.PRODUCT.fldProductDescription + ' ' + dbo.PRODUCT.fldProductGrade As Description " & _
                 "FROM dbo.PRODUCT INNER JOIN " & _
                      "dbo.SPECIE ON dbo.PRODUCT.fldSpecieCode = dbo.SPECIE.fldSpecieCode " & _
                 "WHERE (dbo.PRODUCT.fldProductActive = 1) " & _
                 "AND (dbo.PRODUCT.fldProductTypeID = " & g_intCurrentProductTypeID & ") " & _
                 "AND (dbo.SPECIE.fldSpecieDescription = '" & Replace(g_strCurrentSpecie, "'", "''") & "') " & _
                 "AND (dbo.PRODUCT.fldProductCode LIKE '" & Replace(g_strKeyboard, "'", "''") & "%') " & _
                 "ORDER BY dbo.PRODUCT.fldProductDescription"
        ' Same product query as in Load, run with the new type and an empty prefix.
        ds = ReturnSQLDatabaseTableDataset(strSql)
        ' Renamed so the table style set up in Load still maps to the new table.
        ds.Tables(0).TableName = "tblProducts"
        Me.grdData.DataSource = ds.Tables(0)
        Me.grdData.Refresh()
    End Sub

    Private Sub cmbProductType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbProductType.Click
        ' IsNumeric guards the comparison, and only IDs above 5, which have no radio button,
        ' change the type here; the blank row and IDs 1 to 5 just refresh the grid.
        If IsNumeric(cmbProductType.SelectedValue) Then
            If cmbProductType.SelectedValue > 5 Then
                ' The ID is read before the buttons are unchecked because unchecking the checked
                ' button raises CheckedChanged, which clears the combo text and sets the type from
                ' its setting. Storing intTypeID afterwards lets the combo's ID win.
                Dim intTypeID As Integer = CInt(cmbProductType.SelectedValue)
                Me.rbtProductType1.Checked = False
                Me.rbtProductType2.Checked = False
                Me.rbtProductType3.Checked = False
                Me.rbtProductType4.Checked = False
                Me.rbtProductType5.Checked = False
                g_intCurrentProductTypeID = intTypeID
                If CInt(cmbProductType.SelectedValue) <> intTypeID Then cmbProductType.SelectedValue = intTypeID
            End If
        End If
        RefreshGrid()
    End Sub

    ''' <summary>
    ''' Same handling as the click handler, for selection changes made by keyboard or by binding.
    ''' </summary>
    Private Sub cmbProductType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProductType.SelectedIndexChanged
        If IsNumeric(cmbProductType.SelectedValue) Then
            If cmbProductType.SelectedValue > 5 Then
                Dim intTypeID As Integer = CInt(cmbProductType.SelectedValue)
                Me.rbtProductType1.Checked = False
                Me.rbtProductType2.Checked = False
                Me.rbtProductType3.Checked = False
                Me.rbtProductType4.Checked = False
                Me.rbtProductType5.Checked = False
                g_intCurrentProductTypeID = intTypeID
                If CInt(cmbProductType.SelectedValue) <> intTypeID Then cmbProductType.SelectedValue = intTypeID
            End If
        End If
        RefreshGrid()
    End Sub

    Private Sub cmbSpecie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpecie.Click
        ' The combo text is the species description, which is what the product query compares
        ' against.
        g_strCurrentSpecie = cmbSpecie.Text
        RefreshGrid()
    End Sub

    Private Sub cmbSpecie_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpecie.SelectedIndexChanged
        ' Also runs when the selected species changes by keyboard or by binding, keeping the
        ' global and the grid in step.
        g_strCurrentSpecie = cmbSpecie.Text
        RefreshGrid()
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from the three current filter globals; unlike the keyboard handler, it
    ''' runs even with an empty prefix and then lists every matching code.
    ''' </summary>
    Private Sub RefreshGrid()
        Dim strSql As String = ""
        strSql = "SELECT TOP 100 PERCENT " & _
                   "dbo.PRODUCT.fldProductCode As Product, " & _
                   "dbo.PRODUCT.fldProductDescription + ' ' + dbo.PRODUCT.fldProductGrade As Description " & _
                "FROM dbo.PRODUCT INNER JOIN " & _
                     "dbo.SPECIE ON dbo.PRODUCT.fldSpecieCode = dbo.SPECIE.fldSpecieCode " & _
                "WHERE (dbo.PRODUCT.fldProductActive = 1) " & _
                "AND (dbo.PRODUCT.fldProductTypeID = " & g_intCurrentProductTypeID & ") " & _
                "AND (dbo.SPECIE.fldSpecieDescription = '" & Replace(g_strCurrentSpecie, "'", "''") & "') " & _
                "AND (dbo.PRODUCT.fldProductCode LIKE '" & Replace(g_strKeyboard, "'", "''") & "%') " & _
                "ORDER BY dbo.PRODUCT.fldProductDescription"
        ds = ReturnSQLDatabaseTableDataset(strSql)
        ' The table must be named tblProducts so the grid's table style keeps its column mappings
        ' and widths.
        ds.Tables(0).TableName = "tblProducts"
        Me.grdData.DataSource = ds.Tables(0)
        Me.grdData.Refresh()
    End Sub

End Class
