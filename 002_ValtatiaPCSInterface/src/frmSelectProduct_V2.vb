' A touch-screen product picker: it builds a parameterised SQL query over active products, binds
' the result to a grid, and on Select copies the current row's product code into
' g_strTableDataSelected and returns OK. In Normal mode, a species combo and a product-type combo
' (each with an "ALL" entry) and five radio buttons narrow the query. Each radio button drives the
' product-type combo, and either combo's change handler reruns LoadData. In LineEfficiency mode
' the filter groups are hidden and the query is fixed to product type 3. Filter text comes from a
' keypad dialog and is passed straight into LoadData.
Imports System.Data.SqlClient
Public Class frmSelectProduct_V2
    'Form mode
    Public Enum FormMode
        Normal = 0
        LineEfficiency = 1
    End Enum

    ''' <summary>
    ''' Set only through the constructor; it decides which WHERE branch LoadData builds and which
    ''' controls the Load handler shows.
    ''' </summary>
    Private m_frmMode As FormMode = FormMode.Normal
    ''' <summary>
    ''' Stays -1 until the product-type combo yields a numeric value; choosing "ALL" stores 0, but
    ''' LoadData then leaves out the type clause.
    ''' </summary>
    Private m_intCurrentProductTypeID As Integer = -1
    Private m_strCurrentSpecie As String = ""
    ''' <summary>
    ''' Holds the last query result; btnSelect_Click reads it through DefaultView so row indexes
    ''' follow the grid's displayed order.
    ''' </summary>
    Private m_dtData As New DataTable

    ''' <summary>
    ''' Load data to grid
    ''' </summary>
    Private Sub LoadData(Optional strFilter As String = "")

        Dim strSql As String = ""
        ' The aliases Product and Description must match the column MappingNames set in
        ' IniGridView, or the grid styles will not apply.
        strSql &= "SELECT TOP 100 PERCENT dbo.PRODUCT.fldProductCode As Product, dbo.PRODUCT.fldProductDescription + ' ' + dbo.PRODUCT.fldProductGrade As Description"
        strSql &= " FROM dbo.PRODUCT"

        If m_frmMode = FormMode.LineEfficiency Then
            strSql &= " WHERE (dbo.PRODUCT.fldProductActive = 1) AND (dbo.PRODUCT.fldProductTypeID =@fldProductTypeID) "
        Else
            strSql &= " INNER JOIN dbo.SPECIE ON dbo.PRODUCT.fldSpecieCode = dbo.SPECIE.fldSpecieCode"
            strSql &= " WHERE (dbo.PRODUCT.fldProductActive = 1) "
            ' The clauses are switched on the combos' Text, but their values come from the fields
            ' that the combo change handlers keep updated.
            If cboSpecie.Text <> "ALL" Then strSql &= " AND (dbo.SPECIE.fldSpecieDescription =@fldSpecieDescription) "
            If cboProductType.Text <> "ALL" Then strSql &= " AND (dbo.PRODUCT.fldProductTypeID =@fldProductTypeID) "
        End If


        If strFilter.Trim <> "" Then
            strSql &= " AND (dbo.PRODUCT.fldProductCode LIKE @fldProductCode OR dbo.PRODUCT.fldProductDescription LIKE  @fldProductDescription)"
        End If

        strSql &= " ORDER BY dbo.PRODUCT.fldProductDescription"

        Dim sqlParams As New List(Of SqlParameter)

        ' Both Normal-mode parameters are added whatever the combos hold, so a parameter can be
        ' declared without its clause in the SQL.
        If m_frmMode = FormMode.LineEfficiency Then
            sqlParams.Add(New SqlParameter("@fldProductTypeID", 3))
        Else
            sqlParams.Add(New SqlParameter("@fldProductTypeID", m_intCurrentProductTypeID))
            sqlParams.Add(New SqlParameter("@fldSpecieDescription", m_strCurrentSpecie))
        End If


        If strFilter.Trim <> "" Then
            ' With filter "AB", the code must start with AB ('AB%') while the description need
            ' only contain it ('%AB%').
            sqlParams.Add(New SqlParameter("@fldProductCode", strFilter & "%"))
            sqlParams.Add(New SqlParameter("@fldProductDescription", "%" & strFilter & "%"))
        End If

        m_dtData = clsDBMethods.GetDataTable(g_strConnectionString, strSql, "tblProducts", sqlParams.ToArray)
        ' The name must equal the table style's MappingName "tblProducts" for the column widths
        ' and row height to take effect.
        m_dtData.TableName = "tblProducts"
        grdData.DataSource = m_dtData

        grdData.Refresh()
    End Sub

    Private Sub IniGridView()

        ' Expects the designer to have created one table style with at least two column styles,
        ' addressed as 0 and 1.
        grdData.TableStyles(0).MappingName = "tblProducts"
        grdData.TableStyles(0).PreferredColumnWidth = 270
        grdData.TableStyles(0).PreferredRowHeight = 32

        grdData.TableStyles(0).GridColumnStyles(0).MappingName = "Product"
        grdData.TableStyles(0).GridColumnStyles(0).Width = 90

        grdData.TableStyles(0).GridColumnStyles(1).MappingName = "Description"
        grdData.TableStyles(0).GridColumnStyles(1).Width = 370

    End Sub

    ''' <summary>
    ''' Load data for specie combobox
    ''' </summary>
    Private Sub LoadSpecie()
        Dim strSql As String = "SELECT fldspecieDescription"
        strSql &= " FROM dbo.SPECIE"
        strSql &= " WHERE (fldSpecieActive = 1)"
        strSql &= " ORDER BY fldspecieDescription"

        Dim dt As DataTable
        dt = clsDBMethods.GetDataTable(g_strConnectionString, strSql, "SPECIE", New SqlParameter() {})

        'Add "ALL" record
        Dim objRow As DataRow
        objRow = dt.NewRow()
        ' Inserted at index 0 so the combo starts on "ALL", the text that LoadData tests to skip
        ' the species clause.
        objRow("fldspecieDescription") = "ALL"
        dt.Rows.InsertAt(objRow, 0)

        cboSpecie.DataSource = dt
        cboSpecie.DisplayMember = "fldspecieDescription"
        cboSpecie.ValueMember = "fldspecieDescription"

    End Sub


    ''' <summary>
    ''' Load data for Producttype combobox and group box
    ''' </summary>
    Private Sub LoadProductType()

        Dim strSql As String = "SELECT fldProductTypeID, fldProductTypeDescription "
        strSql &= " FROM dbo.PRODUCTTYPE"
        strSql &= " WHERE (fldProductTypeActive = 1)"
        strSql &= " ORDER BY fldProductTypeDescription"

        Dim dt As DataTable
        dt = clsDBMethods.GetDataTable(g_strConnectionString, strSql, "PRODUCTTYPE", New SqlParameter() {})

        'Add  Option "ALL"
        Dim objRow As DataRow
        objRow = dt.NewRow()
        ' ID 0 keeps the row numeric, so the change handler accepts it; LoadData still drops the
        ' type clause because the text is "ALL".
        objRow("fldProductTypeID") = 0
        objRow("fldProductTypeDescription") = "ALL"
        dt.Rows.InsertAt(objRow, 0)

        cboProductType.DataSource = dt
        cboProductType.DisplayMember = "fldProductTypeDescription"
        cboProductType.ValueMember = "fldProductTypeID"


        'Load product type for radio buttons 
        If dt.Rows.Count > 0 Then
            ' Buttons rbtProductType1 to 5 take their captions and Tags from the five global type
            ' IDs. A button whose ID matches no active type keeps its designer text and an empty
            ' Tag.
            For intIndex As Integer = 1 To 5

                Dim intProductTypeID As Integer = 0

                Select Case intIndex
                    Case 1 : intProductTypeID = g_intBoningRoomProductTypeIDSelect1
                    Case 2 : intProductTypeID = g_intBoningRoomProductTypeIDSelect2
                    Case 3 : intProductTypeID = g_intBoningRoomProductTypeIDSelect3
                    Case 4 : intProductTypeID = g_intBoningRoomProductTypeIDSelect4
                    Case 5 : intProductTypeID = g_intBoningRoomProductTypeIDSelect5
                End Select

                Try
                    Dim objProductType() As DataRow = dt.Select("fldProductTypeID = " & intProductTypeID.ToString)
                    If objProductType.Length > 0 Then
                        Dim strProductTypeDesc As String = objProductType(0)("fldProductTypeDescription").ToString
                        ' A control missing from the group box yields Nothing, and the following
                        ' assignment throws into the empty Catch, leaving that button unchanged.
                        Dim rbtTmp As RadioButton = gbxProductType.Controls("rbtProductType" & intIndex)
                        rbtTmp.Text = strProductTypeDesc
                        rbtTmp.Tag = intProductTypeID
                    End If
                Catch ex As Exception

                End Try

            Next
        End If

    End Sub

    Public Sub New(Optional objFormMode As FormMode = FormMode.Normal)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_frmMode = objFormMode

    End Sub
    Private Sub frmSelectProduct_V2_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            'Initialise grid view
            IniGridView()

            Select Case m_frmMode
                Case FormMode.Normal
                    ' Binding each combo raises its SelectedIndexChanged before the combo shows
                    ' "ALL" on some runtimes, so the list is loaded once more after binding.
                    LoadSpecie()
                    LoadProductType()
                    LoadData()

                Case FormMode.LineEfficiency
                    'Hide users do not need
                    gbxSpecie.Visible = False
                    ' Without the species and type groups, the filter box and grid are moved up
                    ' and the grid enlarged to take their space.
                    gbxProductType.Visible = False

                    'Change position of filter and grid
                    lblFilterLabel.Location = New Point(9, 34)
                    txtFilter.Location = New Point(81, 26)
                    grdData.Location = New Point(9, 60)
                    grdData.Size = New Size(648, 498)


                    'Load
                    LoadData()
            End Select
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub rbtProductType_CheckedChanged(sender As Object, e As EventArgs) Handles rbtProductType1.CheckedChanged, rbtProductType5.CheckedChanged, rbtProductType4.CheckedChanged, rbtProductType3.CheckedChanged, rbtProductType2.CheckedChanged
        'ProductType radio button is checked, load data to grd
        Dim rbt As RadioButton = sender
        If rbt.Checked = True Then
            Try
                If rbt.Text.Trim <> "" Then
                    ' Setting SelectedValue raises the combo's SelectedIndexChanged, which
                    ' highlights this button and reloads the grid. Buttons with blank text are
                    ' skipped.
                    cboProductType.SelectedValue = rbt.Tag
                End If

            Catch ex As Exception

            End Try
        End If
    End Sub
    Private Sub cmbProductType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboProductType.SelectedIndexChanged
        ' While the combo is being bound, SelectedValue may not yet be an ID, so non-numeric
        ' values are ignored and no reload happens.
        If IsNumeric(cboProductType.SelectedValue) = True Then

            ' Clearing the box keeps the shown text consistent with the unfiltered LoadData call
            ' below.
            txtFilter.Text = ""     'Reset Seatch every time changing product type

            m_intCurrentProductTypeID = CInt(cboProductType.SelectedValue)
            For intIndex As Integer = 1 To 5
                Try
                    Dim rbtTmp As RadioButton = gbxProductType.Controls("rbtProductType" & intIndex)
                    ' Tag is an Object, so the comparison with the Integer ID is late-bound; only
                    ' the button whose Tag matches is highlighted Beige.
                    If rbtTmp.Tag IsNot Nothing AndAlso rbtTmp.Tag = m_intCurrentProductTypeID Then
                        rbtTmp.BackColor = Color.Beige
                    Else
                        rbtTmp.BackColor = Control.DefaultBackColor
                    End If

                Catch ex As Exception
                End Try
            Next

            LoadData()

        End If
    End Sub

    Private Sub cboSpecie_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSpecie.SelectedIndexChanged
        ' The combo text is copied here because LoadData builds the species parameter from this
        ' field.
        m_strCurrentSpecie = cboSpecie.Text
        LoadData()
    End Sub

    Private Sub txtFilter_Click(sender As Object, e As EventArgs) Handles txtFilter.Click
        Try
            ' The keypad opens pre-filled with the current filter, and only an OK result changes
            ' the text and reloads.
            Using frmKey As New frmKeypadAlpha("ENTER PRODUCT CODE/DESC:", txtFilter.Text.Trim, False, False)
                If frmKey.ShowDialog = Windows.Forms.DialogResult.OK Then
                    Dim strFilterValue As String = frmKey.Value.ToString
                    txtFilter.Text = strFilterValue
                    LoadData(strFilterValue)
                End If
            End Using
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        If m_dtData.Rows.Count > 0 Then
            ' Focusing the grid first makes sure CurrentCell refers to the row the user last
            ' touched.
            grdData.Select()
            Dim intRow As Integer = grdData.CurrentCell.RowNumber
            ' Column 0 is the Product alias, so the product code is returned. The DefaultView
            ' index matches the grid's row number even when the view is sorted.
            g_strTableDataSelected = m_dtData.DefaultView(intRow).Item(0)
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            ' Shown when the last query returned no rows; the dialog stays open without a result.
            clsMethods.ShowMessage("Please select a record.", "Information", False, Nothing)
        End If
    End Sub


End Class
