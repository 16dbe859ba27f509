<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectProduct_V2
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
        Me.rbtProductType5 = New System.Windows.Forms.RadioButton()
        Me.gbxSpecie = New System.Windows.Forms.GroupBox()
        Me.cboSpecie = New System.Windows.Forms.ComboBox()
        Me.rbtProductType4 = New System.Windows.Forms.RadioButton()
        Me.cboProductType = New System.Windows.Forms.ComboBox()
        Me.rbtProductType3 = New System.Windows.Forms.RadioButton()
        Me.gbxProductType = New System.Windows.Forms.GroupBox()
        Me.rbtProductType2 = New System.Windows.Forms.RadioButton()
        Me.rbtProductType1 = New System.Windows.Forms.RadioButton()
        Me.lblFilterLabel = New System.Windows.Forms.Label()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.grdData = New System.Windows.Forms.DataGrid()
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.lblMesage = New System.Windows.Forms.Label()
        Me.gbxSpecie.SuspendLayout()
        Me.gbxProductType.SuspendLayout()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rbtProductType5
        '
        Me.rbtProductType5.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType5.Location = New System.Drawing.Point(522, 66)
        Me.rbtProductType5.Name = "rbtProductType5"
        Me.rbtProductType5.Size = New System.Drawing.Size(120, 52)
        Me.rbtProductType5.TabIndex = 5
        Me.rbtProductType5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxSpecie
        '
        Me.gbxSpecie.Controls.Add(Me.cboSpecie)
        Me.gbxSpecie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxSpecie.Location = New System.Drawing.Point(10, 34)
        Me.gbxSpecie.Name = "gbxSpecie"
        Me.gbxSpecie.Size = New System.Drawing.Size(648, 64)
        Me.gbxSpecie.TabIndex = 15
        Me.gbxSpecie.TabStop = False
        Me.gbxSpecie.Text = "SPECIE"
        '
        'cboSpecie
        '
        Me.cboSpecie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSpecie.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSpecie.Location = New System.Drawing.Point(10, 23)
        Me.cboSpecie.Name = "cboSpecie"
        Me.cboSpecie.Size = New System.Drawing.Size(632, 32)
        Me.cboSpecie.TabIndex = 3
        '
        'rbtProductType4
        '
        Me.rbtProductType4.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType4.Location = New System.Drawing.Point(394, 66)
        Me.rbtProductType4.Name = "rbtProductType4"
        Me.rbtProductType4.Size = New System.Drawing.Size(120, 52)
        Me.rbtProductType4.TabIndex = 4
        Me.rbtProductType4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboProductType
        '
        Me.cboProductType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProductType.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboProductType.Location = New System.Drawing.Point(10, 21)
        Me.cboProductType.Name = "cboProductType"
        Me.cboProductType.Size = New System.Drawing.Size(632, 32)
        Me.cboProductType.TabIndex = 3
        '
        'rbtProductType3
        '
        Me.rbtProductType3.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType3.Location = New System.Drawing.Point(266, 66)
        Me.rbtProductType3.Name = "rbtProductType3"
        Me.rbtProductType3.Size = New System.Drawing.Size(120, 52)
        Me.rbtProductType3.TabIndex = 2
        Me.rbtProductType3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxProductType
        '
        Me.gbxProductType.Controls.Add(Me.rbtProductType5)
        Me.gbxProductType.Controls.Add(Me.rbtProductType4)
        Me.gbxProductType.Controls.Add(Me.cboProductType)
        Me.gbxProductType.Controls.Add(Me.rbtProductType3)
        Me.gbxProductType.Controls.Add(Me.rbtProductType2)
        Me.gbxProductType.Controls.Add(Me.rbtProductType1)
        Me.gbxProductType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxProductType.Location = New System.Drawing.Point(10, 100)
        Me.gbxProductType.Name = "gbxProductType"
        Me.gbxProductType.Size = New System.Drawing.Size(648, 130)
        Me.gbxProductType.TabIndex = 14
        Me.gbxProductType.TabStop = False
        Me.gbxProductType.Text = "PRODUCT TYPE"
        '
        'rbtProductType2
        '
        Me.rbtProductType2.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType2.Location = New System.Drawing.Point(138, 66)
        Me.rbtProductType2.Name = "rbtProductType2"
        Me.rbtProductType2.Size = New System.Drawing.Size(120, 52)
        Me.rbtProductType2.TabIndex = 1
        Me.rbtProductType2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbtProductType1
        '
        Me.rbtProductType1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType1.Location = New System.Drawing.Point(10, 66)
        Me.rbtProductType1.Name = "rbtProductType1"
        Me.rbtProductType1.Size = New System.Drawing.Size(120, 52)
        Me.rbtProductType1.TabIndex = 0
        Me.rbtProductType1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFilterLabel
        '
        Me.lblFilterLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblFilterLabel.Location = New System.Drawing.Point(9, 245)
        Me.lblFilterLabel.Name = "lblFilterLabel"
        Me.lblFilterLabel.Size = New System.Drawing.Size(70, 16)
        Me.lblFilterLabel.TabIndex = 13
        Me.lblFilterLabel.Text = "FILTER :"
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.grdData
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.PreferredColumnWidth = 200
        Me.DataGridTableStyle1.PreferredRowHeight = 32
        '
        'grdData
        '
        Me.grdData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.DataMember = ""
        Me.grdData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdData.Location = New System.Drawing.Point(9, 271)
        Me.grdData.Name = "grdData"
        Me.grdData.ReadOnly = True
        Me.grdData.Size = New System.Drawing.Size(648, 288)
        Me.grdData.TabIndex = 8
        Me.grdData.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        Me.DataGridTextBoxColumn1.HeaderText = "Code"
        Me.DataGridTextBoxColumn1.ReadOnly = True
        Me.DataGridTextBoxColumn1.Width = 200
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        Me.DataGridTextBoxColumn2.HeaderText = "Description"
        Me.DataGridTextBoxColumn2.Width = 250
        '
        'txtFilter
        '
        Me.txtFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtFilter.Location = New System.Drawing.Point(81, 236)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(569, 29)
        Me.txtFilter.TabIndex = 12
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(338, 567)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(192, 48)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "CANCEL"
        '
        'btnSelect
        '
        Me.btnSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.Location = New System.Drawing.Point(138, 567)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(192, 48)
        Me.btnSelect.TabIndex = 10
        Me.btnSelect.Text = "SELECT"
        '
        'lblMesage
        '
        Me.lblMesage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblMesage.Location = New System.Drawing.Point(9, 5)
        Me.lblMesage.Name = "lblMesage"
        Me.lblMesage.Size = New System.Drawing.Size(648, 16)
        Me.lblMesage.TabIndex = 9
        Me.lblMesage.Text = "Please Select One Product:"
        '
        'frmSelectProduct_V2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 622)
        Me.ControlBox = False
        Me.Controls.Add(Me.gbxSpecie)
        Me.Controls.Add(Me.gbxProductType)
        Me.Controls.Add(Me.lblFilterLabel)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lblMesage)
        Me.Controls.Add(Me.grdData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "frmSelectProduct_V2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Product Selection"
        Me.gbxSpecie.ResumeLayout(False)
        Me.gbxProductType.ResumeLayout(False)
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rbtProductType5 As System.Windows.Forms.RadioButton
    Friend WithEvents gbxSpecie As System.Windows.Forms.GroupBox
    Friend WithEvents cboSpecie As System.Windows.Forms.ComboBox
    Friend WithEvents rbtProductType4 As System.Windows.Forms.RadioButton
    Friend WithEvents cboProductType As System.Windows.Forms.ComboBox
    Friend WithEvents rbtProductType3 As System.Windows.Forms.RadioButton
    Friend WithEvents gbxProductType As System.Windows.Forms.GroupBox
    Friend WithEvents rbtProductType2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtProductType1 As System.Windows.Forms.RadioButton
    Friend WithEvents lblFilterLabel As System.Windows.Forms.Label
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents grdData As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents txtFilter As TextBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnSelect As Button
    Friend WithEvents lblMesage As Label
End Class
