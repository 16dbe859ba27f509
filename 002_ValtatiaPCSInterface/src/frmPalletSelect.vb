' Lets the user look up pallets by pallet number and date range, list them in a grid and reprint
' the label of a chosen pallet. The two date boxes start at today and are changed only through a
' date-picker dialog, and the pallet number is entered through a numeric keypad dialog. Search
' parses both dates and passes them with the trimmed pallet number to clsDbPCSPallet.GetPallets,
' and the grid's layout handler then captions and sizes the returned columns. Reprint reads
' fldPalletID from the active row, loads that pallet, writes its label data file and prints from
' that file.
Imports Neodynamic.SDK.ThermalLabel

Public Class frmPalletSelect
    Public Delegate Sub SetTextCallback(ByVal [text] As String)

#Region " Form Methods "
    ''' <summary>
    ''' Both dates come out of ParseExact with a midnight time, so a one-day search passes the same
    ''' instant as from and to; how that bound is applied is left to GetPallets. A FormatException
    ''' from a malformed box reaches the caller's handler.
    ''' </summary>
    Private Sub LoadData()

        ' These boxes are only ever filled as dd/MM/yyyy, so they are parsed with that exact
        ' format whatever the culture's day and month order.
        Dim dteDateFrom As Date = DateTime.ParseExact(txtDateFrom.Text, "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture)
        Dim dteDateTo As Date = DateTime.ParseExact(txtDateTo.Text, "dd/MM/yyyy", Globalization.CultureInfo.CurrentCulture)
        Dim dt As DataTable = clsDbPCSPallet.GetPallets(txtPalletNo.Text.Trim, dteDateFrom, dteDateTo)

        ' dgPallet_InitializeLayout looks columns up by name, so a table without any of those fld
        ' columns throws there, and the error is shown as a message.
        dgPallet.DataSource = dt

    End Sub
#End Region
#Region " Form Events "
    Private Sub frmPalletSelect_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try

            ' Row selection on a cell click keeps ActiveRow set to the row the user touched, which
            ' is what the reprint button reads.
            dgPallet.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
            ' Both boxes are filled in the same dd/MM/yyyy format that LoadData parses, so a
            ' search works before any date is picked.
            txtDateFrom.Text = Date.Now.ToString("dd/MM/yyyy")
            txtDateTo.Text = Date.Now.ToString("dd/MM/yyyy")

        Catch ex As Exception
            Call clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        Try
            Call LoadData()
        Catch ex As Exception
            Call clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub btnRePrintPallet_Click(sender As Object, e As EventArgs) Handles btnRePrintPallet.Click
        Try
            ' With no active row the click does nothing and shows no message.
            If Me.dgPallet.ActiveRow IsNot Nothing Then
                ' CLng throws on a cell that cannot convert, and the Catch below reports it.
                Dim objNewPallet As clsPalletEntity = clsDbPCSPallet.GetCurrentPalletEntity(CLng(dgPallet.ActiveRow.Cells("fldPalletID").Value))

                ' The data file must be written before printing, because the print call reads the
                ' same g_strLabelPalletDataTXT path and would otherwise print whatever that file
                ' held before.
                Call clsLabels.ExportPalletLabelData(g_strLabelPalletDataTXT, objNewPallet)


                'PRINT LABEL
                Call LabelProgramPrintLabel(g_strLabelPallet, g_strLabelTemplateFolderPath, g_strLabelPalletDataTXT, 1, "")
            End If

        Catch ex As Exception
            Call clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub dgPallet_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles dgPallet.InitializeLayout
        Try

            Dim layout As Infragistics.Win.UltraWinGrid.UltraGridLayout = e.Layout
            Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand = layout.Bands(0)

            ' The 48-pixel minimum leaves room for the multi-line product code and description
            ' cells.
            band.Override.MinRowHeight = 48
            band.Columns("fldPalletID").Header.Caption = "Pallet No"
            band.Columns("fldPalletID").MinWidth = 80
            band.Columns("fldPalletID").MaxWidth = 150

            band.Columns("fldPalletDateTime").Header.Caption = "Date"
            band.Columns("fldPalletDateTime").MinWidth = 80
            band.Columns("fldPalletDateTime").MaxWidth = 150
            band.Columns("fldPalletDateTime").Format = "dd/MM/yyyy"

            band.Columns("fldPalletProductCode").Header.Caption = "Product Code"
            band.Columns("fldPalletProductCode").MinWidth = 150
            band.Columns("fldPalletProductCode").MaxWidth = 200
            band.Columns("fldPalletProductCode").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            band.Columns("fldPalletProductDescription").Header.Caption = "Description"
            band.Columns("fldPalletProductDescription").CellMultiLine = Infragistics.Win.DefaultableBoolean.True

            band.Columns("fldPalletQuantity").Header.Caption = "Qty"
            band.Columns("fldPalletQuantity").MinWidth = 80
            band.Columns("fldPalletQuantity").MaxWidth = 150
            band.Columns("fldPalletQuantity").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            ' "0" shows quantity as a whole number, so a stored 12.6 displays as 13. The weight
            ' below uses "0.000", so 1.5 displays as 1.500. Both formats change only the display.
            band.Columns("fldPalletQuantity").Format = "0"

            band.Columns("fldPalletWeight").Header.Caption = "Wgt"
            band.Columns("fldPalletWeight").MinWidth = 80
            band.Columns("fldPalletWeight").MaxWidth = 150
            band.Columns("fldPalletWeight").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            band.Columns("fldPalletWeight").Format = "0.000"

            ' Columns are stretched to fill the grid width while keeping the min and max widths
            ' set above.
            layout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns

        Catch ex As Exception
            Call clsMethods.ShowMessage(ex.Message, "Error", False, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The picked date is written back as dd/MM/yyyy, so the box always holds text LoadData can
    ''' parse. Cancelling leaves the box unchanged.
    ''' </summary>
    Private Sub txtDateFrom_Click(sender As Object, e As EventArgs) Handles txtDateFrom.Click
        Using frmSelectedDate As New frmDateTimePicker
            If frmSelectedDate.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDateFrom.Text = frmSelectedDate.SelectedDate.ToString("dd/MM/yyyy")
            End If
        End Using
    End Sub

    Private Sub txtDateTo_Click(sender As Object, e As EventArgs) Handles txtDateTo.Click
        Using frmSelectedDate As New frmDateTimePicker
            If frmSelectedDate.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtDateTo.Text = frmSelectedDate.SelectedDate.ToString("dd/MM/yyyy")
            End If
        End Using
    End Sub

    ''' <summary>
    ''' The text is replaced only on OK. Whatever the keypad returns is later trimmed and passed to
    ''' GetPallets as the pallet filter.
    ''' </summary>
    Private Sub txtPalletNo_Click(sender As Object, e As EventArgs) Handles txtPalletNo.Click
        Using frmKeypadNumber As New frmKeypadNumeric("ENTER PALLET NO:", "", "", False, False)
            If frmKeypadNumber.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtPalletNo.Text = frmKeypadNumber.Value
            End If
        End Using
    End Sub
#End Region

End Class
