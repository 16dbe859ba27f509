<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectCustomerSMSRetail_V2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.lblMesage = New System.Windows.Forms.Label()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.grdData = New System.Windows.Forms.DataGrid()
        Me.colCompanyID = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.colPriceLevel = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.colCompanyName = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.lblTotalRecords = New System.Windows.Forms.Label()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(5, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "FILTER :"
        '
        'txtFilter
        '
        Me.txtFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!)
        Me.txtFilter.Location = New System.Drawing.Point(81, 38)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(572, 31)
        Me.txtFilter.TabIndex = 10
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(333, 538)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(192, 48)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "CANCEL"
        '
        'btnSelect
        '
        Me.btnSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.Location = New System.Drawing.Point(133, 538)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(192, 48)
        Me.btnSelect.TabIndex = 8
        Me.btnSelect.Text = "SELECT"
        '
        'lblMesage
        '
        Me.lblMesage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblMesage.Location = New System.Drawing.Point(4, 10)
        Me.lblMesage.Name = "lblMesage"
        Me.lblMesage.Size = New System.Drawing.Size(649, 16)
        Me.lblMesage.TabIndex = 7
        Me.lblMesage.Text = "..."
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.grdData
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.colCompanyID, Me.colPriceLevel, Me.colCompanyName})
        Me.DataGridTableStyle1.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.MappingName = "Company"
        Me.DataGridTableStyle1.PreferredColumnWidth = 200
        Me.DataGridTableStyle1.PreferredRowHeight = 32
        '
        'grdData
        '
        Me.grdData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.DataMember = ""
        Me.grdData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.HeaderFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.grdData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdData.Location = New System.Drawing.Point(4, 75)
        Me.grdData.Name = "grdData"
        Me.grdData.ReadOnly = True
        Me.grdData.Size = New System.Drawing.Size(649, 455)
        Me.grdData.TabIndex = 6
        Me.grdData.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'colCompanyID
        '
        Me.colCompanyID.Format = ""
        Me.colCompanyID.FormatInfo = Nothing
        Me.colCompanyID.HeaderText = "CompanyID"
        Me.colCompanyID.MappingName = "CompanyID"
        Me.colCompanyID.ReadOnly = True
        Me.colCompanyID.Width = 0
        '
        'colPriceLevel
        '
        Me.colPriceLevel.Format = ""
        Me.colPriceLevel.FormatInfo = Nothing
        Me.colPriceLevel.HeaderText = "Price Level"
        Me.colPriceLevel.MappingName = "fldProductRetailLevel"
        Me.colPriceLevel.NullText = ""
        Me.colPriceLevel.Width = 120
        '
        'colCompanyName
        '
        Me.colCompanyName.Format = ""
        Me.colCompanyName.FormatInfo = Nothing
        Me.colCompanyName.HeaderText = "Company Name"
        Me.colCompanyName.MappingName = "CompanyName"
        Me.colCompanyName.NullText = ""
        Me.colCompanyName.Width = 450
        '
        'lblTotalRecords
        '
        Me.lblTotalRecords.AutoSize = True
        Me.lblTotalRecords.Location = New System.Drawing.Point(4, 537)
        Me.lblTotalRecords.Name = "lblTotalRecords"
        Me.lblTotalRecords.Size = New System.Drawing.Size(16, 16)
        Me.lblTotalRecords.TabIndex = 12
        Me.lblTotalRecords.Text = "0"
        '
        'frmSelectCustomerSMSRetail_V2
        '
        Me.AcceptButton = Me.btnSelect
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(656, 593)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblTotalRecords)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lblMesage)
        Me.Controls.Add(Me.grdData)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSelectCustomerSMSRetail_V2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Customer Selection"
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents txtFilter As TextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents lblMesage As Label
    Friend WithEvents DataGridTableStyle1 As DataGridTableStyle
    Friend WithEvents grdData As DataGrid
    Friend WithEvents colCompanyID As DataGridTextBoxColumn
    Friend WithEvents colPriceLevel As DataGridTextBoxColumn
    Friend WithEvents colCompanyName As DataGridTextBoxColumn
    Friend WithEvents lblTotalRecords As Label
End Class
