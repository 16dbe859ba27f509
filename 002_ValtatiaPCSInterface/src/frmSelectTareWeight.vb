Public Class frmSelectTareWeight
    Dim ds As DataSet = Nothing

    Private Sub frmSelectTareWeight_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Build the needed formatting....
        lblMesage.Text = "Please Select One Tare Weight Type."
        Me.Text = "Tare Weight Selection"

        'Collect the values from the database an bind them to the grid for display
        Dim strSQL As String = "SELECT TOP 100 PERCENT fldConfigKey AS Tare, fldConfigValue AS Weight FROM dbo.CONFIG WHERE dbo.CONFIG.fldConfigKey Like 'BoningRoomTareEspera%' AND dbo.CONFIG.fldConfigKey NOT LIKE 'BoningRoomTareFormat' ORDER BY fldConfigKey"
        ds = ReturnSQLDatabaseTableDataset(strSQL)
        'Trim the first 20 characters of the tare to remove the config key name space
        Dim rowData As DataRow
        For Each rowData In ds.Tables(0).Rows
            ' Mid starts at character 21, dropping the 20-character prefix "BoningRoomTareEspera",
            ' so the key "BoningRoomTareEsperaFoil" shows as "Foil". Changing the prefix in the
            ' query means changing this offset too.
            rowData(0) = Mid(rowData(0), 21)
        Next

        'Setup the dataset to be displayed
        ds.Tables(0).TableName = "tblTareWeights"
        grdData.DataSource = ds.Tables(0)
        ' The style only applies when its MappingName matches the table name set above, and the
        ' column mappings must match the query aliases.
        grdData.TableStyles(0).MappingName = "tblTareWeights"
        grdData.TableStyles(0).PreferredColumnWidth = 270
        grdData.TableStyles(0).PreferredRowHeight = 32
        grdData.TableStyles(0).GridColumnStyles(0).MappingName = "Tare"
        grdData.TableStyles(0).GridColumnStyles(0).Width = 230
        grdData.TableStyles(0).GridColumnStyles(1).MappingName = "Weight"
        grdData.TableStyles(0).GridColumnStyles(1).Width = 60

        'Update to reflect the actual Default setting
        lblOriginalTare.Text = "Original Tare : " & Format$(g_sngDefaultTareWeight, "0.000") & "KG"

    End Sub

    Private Sub btnSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelect.Click
        'The user has selected a new Tare Weight to apply at theindivduak RF unit

        grdData.Select()
        ' The row number indexes the table's default view, which holds the rows in the order the
        ' grid shows them.
        Dim intChoice As Integer = grdData.CurrentCell.RowNumber
        If intChoice >= ds.Tables(0).DefaultView.Count OrElse ds.Tables(0).DefaultView(intChoice).IsNew Then Exit Sub
        Dim rowChoice As DataRow = ds.Tables(0).DefaultView(intChoice).Row

        ' The comparison uses the trimmed text, so the manual entry's config key must be the
        ' prefix followed by exactly "! MANUAL TARE !".
        If rowChoice.Item(0) = "! MANUAL TARE !" Then
            Dim myKeyBoard3 As New frmKeyboardNumeric
            myKeyBoard3.lblPrompt.Text = "TARE:"
            myKeyBoard3.ShowDialog()
            g_sngCurrentTareWeight = g_strKeyboard
            g_strCurrentTareDescription = "! MANUAL TARE !"
        Else
            g_sngCurrentTareWeight = rowChoice.Item(1)
            g_strCurrentTareDescription = rowChoice.Item(0)
        End If

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        'User has chosen not to change the setting so simply clear the current tare weight
        g_sngCurrentTareWeight = "0"
        Me.Close()

    End Sub

    Private Sub frmSelectTareWeight_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ds.Dispose()
    End Sub

    Private Sub btnSelectOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectOriginal.Click
        g_sngCurrentTareWeight = g_sngDefaultTareWeight
        Me.Close()
    End Sub
End Class
