Imports System.Data.SqlClient

''' <summary>
''' Lists the rows of one table to choose from. On SELECT the choice goes to g_strTableDataSelected
''' (the KPI reason's ID, otherwise the name shown) and to the globals the table's callers read.
''' </summary>
Public Class frmSelectData_V2

    ''' <summary>
    ''' KPIReason has no Case of its own in LoadRows and is served by its Case Else.
    ''' </summary>
    Public Enum TableName
        TraySize
        LabelTray
        LabelCarton
        Packing
        KPIReason
    End Enum

    ''' <summary>
    ''' Set once in the constructor, but all reads go through Table, so a subclass such as
    ''' frmSelectData can override which table is listed.
    ''' </summary>
    Private ReadOnly m_objTable As TableName
    ''' <summary>
    ''' Filled on Load; btnSelect_Click takes the chosen row from it by the grid's current row
    ''' index.
    ''' </summary>
    Private m_dtData As DataTable

    Public Sub New(objTable As TableName)
        InitializeComponent()
        m_objTable = objTable
    End Sub

    ''' <summary>The table listed, read when the form loads.</summary>
    Protected Overridable ReadOnly Property Table As TableName
        Get
            Return m_objTable
        End Get
    End Property

    ''' <summary>The rows to offer, and the column whose value is shown and chosen.</summary>
    Private Function LoadRows(ByRef strDisplayColumn As String) As DataTable
        ' The display column is returned through the ByRef argument, so each branch must set it
        ' before returning its rows.
        Select Case Table
            Case TableName.TraySize
                strDisplayColumn = "TraySizeName"
                Return clsDbPCSxITFTraySize.GetTraySizeList(g_intGroupID)
            Case TableName.LabelTray
                strDisplayColumn = "LabelFormatName"
                Return clsDbPCSLabelFormat.GetLabelFormatDataTable(-1, g_intTrayLabelFormatGroupID)
            Case TableName.LabelCarton
                strDisplayColumn = "LabelName"
                Return clsDbPCSxITFLabelCartonFormat.GetLabelCartonList(g_intCartonLabelFormatGroupID)
            Case TableName.Packing
                strDisplayColumn = "fldPackageCode"
                Return Query("SELECT DISTINCT fldPackageCode FROM PRODUCTEXPIRY ORDER BY fldPackageCode")
            Case Else
                strDisplayColumn = "ReasonDescription"
                Return Query("SELECT ReasonID, ReasonDescription FROM KPIReasonList WHERE ReasonActive = 1 ORDER BY ReasonDescription")
        End Select
    End Function

    ''' <summary>
    ''' Each call uses its own connection; Fill opens and closes it, and Using disposes the adapter
    ''' and connection even when Fill throws.
    ''' </summary>
    Private Shared Function Query(strSQL As String) As DataTable
        Dim dtData As New DataTable()
        Using cnConnection As New SqlConnection(g_strConnectionString)
            Using daAdapter As New SqlDataAdapter(strSQL, cnConnection)
                daAdapter.Fill(dtData)
            End Using
        End Using
        Return dtData
    End Function

    Private Sub frmSelectData_V2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim strDisplayColumn As String = ""
            m_dtData = LoadRows(strDisplayColumn)
            ' The title uses the enum name, e.g. "Please select LabelTray:".
            lblTitle.Text = "Please select " & Table.ToString() & ":"
            dgvData.DataSource = m_dtData
            ' Only the display column stays visible. Hidden columns such as ReasonID stay in
            ' m_dtData for btnSelect_Click, and if no column matches, every column is hidden.
            For Each dcColumn As DataGridViewColumn In dgvData.Columns
                dcColumn.Visible = dcColumn.Name = strDisplayColumn
            Next
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub dgvData_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvData.CellDoubleClick
        ' Header double-clicks have RowIndex -1 and are ignored, so only a data row triggers
        ' SELECT.
        If e.RowIndex >= 0 Then btnSelect.PerformClick()
    End Sub

    Private Sub btnSelect_Click(sender As Object, e As EventArgs) Handles btnSelect.Click
        Try
            If dgvData.CurrentRow Is Nothing Then
                clsMethods.ShowMessage("Please select a record first!", "Error")
                Return
            End If
            Dim intRow As Integer = dgvData.CurrentRow.Index
            Dim drRow As DataRow = m_dtData.Rows(intRow)
            Select Case Table
                Case TableName.TraySize
                    ' Appending "" turns a DBNull cell into an empty string, so a missing
                    ' TopTraySizeID gives "" rather than an error.
                    g_strTableDataSelected = drRow("TraySizeName") & ""
                    g_strTraySizeID = drRow("TraySizeID") & ""
                    g_strTraySizeName = drRow("TraySizeName") & ""
                    g_strTraySizeTopID = drRow("TopTraySizeID") & ""
                    g_strTraySizeBottomID = drRow("BottomTraySizeID") & ""
                    g_decTraySizeTareWeight = clsMethods.ParseDecimal(drRow("TrayTare") & "", 0, -1)
                    g_strTraySizeLength = drRow("TrayLength") & ""
                    g_strTraySizeToleranceTrayLength = drRow("ToleranceTrayLength") & ""
                    g_strTraySizeSpeedWeighing = drRow("TraySpeedWeighing") & ""
                Case TableName.LabelTray
                    ' The selected name is read from g_strLabelFormatName after this call, so the
                    ' extraction must come first.
                    clsDbPCSLabelFormat.ExtractLabelFormatData(m_dtData, intRow)
                    g_strTableDataSelected = g_strLabelFormatName
                Case TableName.LabelCarton
                    clsDbPCSLabelFormat.GetEsperaLabelCartonFormatValue(CInt(drRow("ID")))
                    g_strTableDataSelected = g_strLabelFormatNameCarton
                Case TableName.Packing
                    g_strTableDataSelected = drRow("fldPackageCode") & ""
                Case TableName.KPIReason
                    ' For KPI reasons the ID is the selection value, and the description goes to
                    ' its own global.
                    g_strTableDataSelected = drRow("ReasonID") & ""
                    g_strKPIReasonDescription = drRow("ReasonDescription") & ""
            End Select
            ' OK closes a modal dialog; if anything above throws, the form stays open after the
            ' message.
            DialogResult = DialogResult.OK
        Catch ex As Exception
            clsMethods.ShowMessage(ex.Message, "Error")
        End Try
    End Sub

End Class
