<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSelectProduct
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblMesage As System.Windows.Forms.Label
    Friend WithEvents btnSelect As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grdData As System.Windows.Forms.DataGrid
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents txtFilter As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents gbxProductType As System.Windows.Forms.GroupBox
    Friend WithEvents cmbProductType As System.Windows.Forms.ComboBox
    Friend WithEvents rbtProductType3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtProductType2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtProductType1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbtProductType4 As System.Windows.Forms.RadioButton
    Friend WithEvents gbxSpecie As System.Windows.Forms.GroupBox
    Friend WithEvents cmbSpecie As System.Windows.Forms.ComboBox
    Friend WithEvents rbtProductType5 As System.Windows.Forms.RadioButton
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdData = New System.Windows.Forms.DataGrid()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTextBoxColumn1 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.DataGridTextBoxColumn2 = New System.Windows.Forms.DataGridTextBoxColumn()
        Me.lblMesage = New System.Windows.Forms.Label()
        Me.btnSelect = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbxProductType = New System.Windows.Forms.GroupBox()
        Me.rbtProductType5 = New System.Windows.Forms.RadioButton()
        Me.rbtProductType4 = New System.Windows.Forms.RadioButton()
        Me.cmbProductType = New System.Windows.Forms.ComboBox()
        Me.rbtProductType3 = New System.Windows.Forms.RadioButton()
        Me.rbtProductType2 = New System.Windows.Forms.RadioButton()
        Me.rbtProductType1 = New System.Windows.Forms.RadioButton()
        Me.gbxSpecie = New System.Windows.Forms.GroupBox()
        Me.cmbSpecie = New System.Windows.Forms.ComboBox()
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxProductType.SuspendLayout()
        Me.gbxSpecie.SuspendLayout()
        Me.SuspendLayout()
        '
        'grdData
        '
        Me.grdData.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.DataMember = ""
        Me.grdData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdData.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.grdData.Location = New System.Drawing.Point(8, 225)
        Me.grdData.Name = "grdData"
        Me.grdData.ReadOnly = True
        Me.grdData.Size = New System.Drawing.Size(648, 295)
        Me.grdData.TabIndex = 0
        Me.grdData.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.DataGridTableStyle1})
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Me.grdData
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGridTableStyle1.PreferredColumnWidth = 200
        Me.DataGridTableStyle1.PreferredRowHeight = 32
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
        Me.DataGridTextBoxColumn2.Width = 200
        '
        'lblMesage
        '
        Me.lblMesage.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMesage.Location = New System.Drawing.Point(8, 0)
        Me.lblMesage.Name = "lblMesage"
        Me.lblMesage.Size = New System.Drawing.Size(392, 16)
        Me.lblMesage.TabIndex = 1
        Me.lblMesage.Text = "..."
        '
        'btnSelect
        '
        Me.btnSelect.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnSelect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSelect.Location = New System.Drawing.Point(137, 528)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(192, 32)
        Me.btnSelect.TabIndex = 2
        Me.btnSelect.Text = "SELECT"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(337, 528)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(192, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "CANCEL"
        '
        'txtFilter
        '
        Me.txtFilter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.txtFilter.Location = New System.Drawing.Point(73, 197)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(584, 22)
        Me.txtFilter.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.Label1.Location = New System.Drawing.Point(9, 197)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "FILTER :"
        '
        'gbxProductType
        '
        Me.gbxProductType.Controls.Add(Me.rbtProductType5)
        Me.gbxProductType.Controls.Add(Me.rbtProductType4)
        Me.gbxProductType.Controls.Add(Me.cmbProductType)
        Me.gbxProductType.Controls.Add(Me.rbtProductType3)
        Me.gbxProductType.Controls.Add(Me.rbtProductType2)
        Me.gbxProductType.Controls.Add(Me.rbtProductType1)
        Me.gbxProductType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.gbxProductType.Location = New System.Drawing.Point(9, 85)
        Me.gbxProductType.Name = "gbxProductType"
        Me.gbxProductType.Size = New System.Drawing.Size(648, 104)
        Me.gbxProductType.TabIndex = 6
        Me.gbxProductType.TabStop = False
        Me.gbxProductType.Text = "PRODUCT TYPE"
        '
        'rbtProductType5
        '
        Me.rbtProductType5.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType5.Location = New System.Drawing.Point(520, 24)
        Me.rbtProductType5.Name = "rbtProductType5"
        Me.rbtProductType5.Size = New System.Drawing.Size(120, 32)
        Me.rbtProductType5.TabIndex = 5
        Me.rbtProductType5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbtProductType4
        '
        Me.rbtProductType4.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType4.Location = New System.Drawing.Point(392, 24)
        Me.rbtProductType4.Name = "rbtProductType4"
        Me.rbtProductType4.Size = New System.Drawing.Size(120, 32)
        Me.rbtProductType4.TabIndex = 4
        Me.rbtProductType4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbProductType
        '
        Me.cmbProductType.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbProductType.Location = New System.Drawing.Point(8, 64)
        Me.cmbProductType.Name = "cmbProductType"
        Me.cmbProductType.Size = New System.Drawing.Size(632, 32)
        Me.cmbProductType.TabIndex = 3
        '
        'rbtProductType3
        '
        Me.rbtProductType3.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType3.Location = New System.Drawing.Point(264, 24)
        Me.rbtProductType3.Name = "rbtProductType3"
        Me.rbtProductType3.Size = New System.Drawing.Size(120, 32)
        Me.rbtProductType3.TabIndex = 2
        Me.rbtProductType3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbtProductType2
        '
        Me.rbtProductType2.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType2.Location = New System.Drawing.Point(136, 24)
        Me.rbtProductType2.Name = "rbtProductType2"
        Me.rbtProductType2.Size = New System.Drawing.Size(120, 32)
        Me.rbtProductType2.TabIndex = 1
        Me.rbtProductType2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbtProductType1
        '
        Me.rbtProductType1.Appearance = System.Windows.Forms.Appearance.Button
        Me.rbtProductType1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtProductType1.Location = New System.Drawing.Point(8, 24)
        Me.rbtProductType1.Name = "rbtProductType1"
        Me.rbtProductType1.Size = New System.Drawing.Size(120, 32)
        Me.rbtProductType1.TabIndex = 0
        Me.rbtProductType1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxSpecie
        '
        Me.gbxSpecie.Controls.Add(Me.cmbSpecie)
        Me.gbxSpecie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.gbxSpecie.Location = New System.Drawing.Point(9, 19)
        Me.gbxSpecie.Name = "gbxSpecie"
        Me.gbxSpecie.Size = New System.Drawing.Size(648, 64)
        Me.gbxSpecie.TabIndex = 7
        Me.gbxSpecie.TabStop = False
        Me.gbxSpecie.Text = "SPECIE"
        '
        'cmbSpecie
        '
        Me.cmbSpecie.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSpecie.Location = New System.Drawing.Point(10, 21)
        Me.cmbSpecie.Name = "cmbSpecie"
        Me.cmbSpecie.Size = New System.Drawing.Size(632, 32)
        Me.cmbSpecie.TabIndex = 3
        '
        'frmSelectProduct
        '
        Me.AcceptButton = Me.btnSelect
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(666, 567)
        Me.Controls.Add(Me.gbxSpecie)
        Me.Controls.Add(Me.gbxProductType)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSelect)
        Me.Controls.Add(Me.lblMesage)
        Me.Controls.Add(Me.grdData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSelectProduct"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.grdData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxProductType.ResumeLayout(False)
        Me.gbxSpecie.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
