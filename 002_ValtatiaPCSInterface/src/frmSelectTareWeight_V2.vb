''' <summary>
''' Chooses the pack tare: one of the configured tares (CONFIG keys BoningRoomTareEspera...), the
''' product's own tare, or a typed one for "! MANUAL TARE !". The choice goes to
''' g_sngCurrentTareWeight and g_strCurrentTareDescription when the dialog closes with OK.
''' </summary>
Public Class frmSelectTareWeight_V2
    Inherits Form

    Private ReadOnly m_decProductTareWeight As Decimal
    Private m_dtTares As DataTable
    ''' <summary>
    ''' The grid is read-only and selects one full row at a time, so CurrentRow identifies the
    ''' single tare being chosen.
    ''' </summary>
    Private ReadOnly dgvTares As New DataGridView With {.Name = "dgvTares", .Location = New Point(12, 42), .Size = New Size(460, 330), .ReadOnly = True,
        .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .MultiSelect = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

    Public Sub New(decProductTareWeight As Decimal)
        m_decProductTareWeight = decProductTareWeight
        Dim fntButton As New Font("Microsoft Sans Serif", 14.25!, FontStyle.Bold)
        Text = "Tare Weight Selection"
        Name = "frmSelectTareWeight_V2"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(484, 450)
        dgvTares.Font = New Font("Microsoft Sans Serif", 14.25!)
        dgvTares.RowTemplate.Height = 40
        ' The original tare is shown to three decimals, so 0.5 displays as "Original Tare :
        ' 0.500KG".
        Controls.Add(New Label With {.Name = "lblOriginalTare", .Text = "Original Tare : " & Format(decProductTareWeight, "0.000") & "KG", .Font = fntButton, .Location = New Point(12, 9), .Size = New Size(460, 30)})
        Controls.Add(dgvTares)
        Dim btnSelect As New Button With {.Name = "btnSelect", .Text = "SELECT", .Font = fntButton, .Location = New Point(12, 382), .Size = New Size(145, 55)}
        Dim btnSelectOriginal As New Button With {.Name = "btnSelectOriginal", .Text = "ORIGINAL", .Font = fntButton, .Location = New Point(169, 382), .Size = New Size(145, 55)}
        ' DialogResult.Cancel lets this button close the dialog without a handler, and
        ' CancelButton makes Escape do the same; the tare globals are left untouched.
        Dim btnCancel As New Button With {.Name = "btnCancel", .Text = "CANCEL", .Font = fntButton, .Location = New Point(327, 382), .Size = New Size(145, 55), .DialogResult = DialogResult.Cancel}
        AddHandler btnSelect.Click, AddressOf btnSelect_Click
        AddHandler btnSelectOriginal.Click, AddressOf btnSelectOriginal_Click
        ' A double-click on the column header arrives with RowIndex -1 and is ignored, so only a
        ' double-click on a data row acts like SELECT.
        AddHandler dgvTares.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then btnSelect.PerformClick()
        Controls.AddRange({btnSelect, btnSelectOriginal, btnCancel})
        CancelButton = btnCancel
    End Sub

    Private Sub frmSelectTareWeight_V2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim strSQL As String = "SELECT fldConfigKey AS Tare, fldConfigValue AS Weight FROM CONFIG WHERE fldConfigKey LIKE 'BoningRoomTareEspera%' ORDER BY fldConfigKey"
            ' If the query throws, m_dtTares stays Nothing and the grid has no rows, so SELECT
            ' then stops at the "select a record" message.
            m_dtTares = ReturnSQLDatabaseTableDataset(strSQL).Tables(0)
            For Each drRow As DataRow In m_dtTares.Rows
                ' The key prefix "BoningRoomTareEspera" is 20 characters, so Mid from position 21
                ' keeps only the suffix: "BoningRoomTareEsperaA" becomes "A".
                drRow("Tare") = Mid(drRow("Tare"), 21)
            Next
            dgvTares.DataSource = m_dtTares
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs)
        If dgvTares.CurrentRow Is Nothing Then
            clsMethods.ShowMessage("Please select a record first!", "Error")
            Return
        End If
        ' The grid row index is used as the row index in m_dtTares because the grid is bound to
        ' that table.
        Dim drRow As DataRow = m_dtTares.Rows(dgvTares.CurrentRow.Index)
        If drRow("Tare") & "" = "! MANUAL TARE !" Then
            Using frmKeypad As New frmKeypadNumeric("TARE:", "", "", True, False)
                ' Cancelling the keypad returns before DialogResult is set, so this dialog stays
                ' open and the globals keep their earlier values.
                If frmKeypad.ShowDialog() <> DialogResult.OK Then Return
                g_sngCurrentTareWeight = clsMethods.ParseDecimal(frmKeypad.Value, 0D, -1)
            End Using
            g_strCurrentTareDescription = "! MANUAL TARE !"
        Else
            g_sngCurrentTareWeight = clsMethods.ParseDecimal(drRow("Weight"), 0D, -1)
            g_strCurrentTareDescription = drRow("Tare") & ""
        End If
        ' Setting DialogResult on the modal form closes it, and the caller sees OK.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub btnSelectOriginal_Click(sender As Object, e As EventArgs)
        g_sngCurrentTareWeight = m_decProductTareWeight
        ' An empty description marks the product's own tare, unlike the configured and manual
        ' choices.
        g_strCurrentTareDescription = ""
        DialogResult = DialogResult.OK
    End Sub

End Class
