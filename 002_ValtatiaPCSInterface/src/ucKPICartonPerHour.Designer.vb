<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucKPICartonPerHour
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tlpKPI = New System.Windows.Forms.TableLayoutPanel()
        Me.lblLineTotal = New System.Windows.Forms.Label()
        Me.lblCurrProdTotal = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAveAllProduct = New System.Windows.Forms.Label()
        Me.lblActualTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.lblActual = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblAveAllProductTitle = New System.Windows.Forms.Label()
        Me.tlpKPI.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpKPI
        '
        Me.tlpKPI.ColumnCount = 2
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.Controls.Add(Me.lblLineTotal, 0, 8)
        Me.tlpKPI.Controls.Add(Me.lblCurrProdTotal, 0, 6)
        Me.tlpKPI.Controls.Add(Me.Label3, 0, 7)
        Me.tlpKPI.Controls.Add(Me.Label1, 1, 1)
        Me.tlpKPI.Controls.Add(Me.lblAveAllProduct, 0, 4)
        Me.tlpKPI.Controls.Add(Me.lblActualTitle, 0, 5)
        Me.tlpKPI.Controls.Add(Me.Label2, 0, 1)
        Me.tlpKPI.Controls.Add(Me.lblTarget, 0, 2)
        Me.tlpKPI.Controls.Add(Me.lblActual, 1, 2)
        Me.tlpKPI.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpKPI.Controls.Add(Me.lblAveAllProductTitle, 0, 3)
        Me.tlpKPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKPI.Location = New System.Drawing.Point(0, 0)
        Me.tlpKPI.Name = "tlpKPI"
        Me.tlpKPI.RowCount = 9
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKPI.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.TabIndex = 0
        '
        'lblLineTotal
        '
        Me.lblLineTotal.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblLineTotal, 2)
        Me.lblLineTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblLineTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineTotal.Location = New System.Drawing.Point(3, 461)
        Me.lblLineTotal.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblLineTotal.Name = "lblLineTotal"
        Me.lblLineTotal.Padding = New System.Windows.Forms.Padding(20, 1, 3, 1)
        Me.lblLineTotal.Size = New System.Drawing.Size(375, 89)
        Me.lblLineTotal.TabIndex = 11
        Me.lblLineTotal.Text = "0"
        Me.lblLineTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCurrProdTotal
        '
        Me.lblCurrProdTotal.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblCurrProdTotal, 2)
        Me.lblCurrProdTotal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblCurrProdTotal.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrProdTotal.Location = New System.Drawing.Point(3, 359)
        Me.lblCurrProdTotal.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblCurrProdTotal.Name = "lblCurrProdTotal"
        Me.lblCurrProdTotal.Padding = New System.Windows.Forms.Padding(20, 1, 3, 1)
        Me.lblCurrProdTotal.Size = New System.Drawing.Size(375, 63)
        Me.lblCurrProdTotal.TabIndex = 10
        Me.lblCurrProdTotal.Text = "0"
        Me.lblCurrProdTotal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 424)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label3.Size = New System.Drawing.Size(375, 35)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Total This Line"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(193, 101)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3)
        Me.Label1.Size = New System.Drawing.Size(185, 52)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Actual"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAveAllProduct
        '
        Me.lblAveAllProduct.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblAveAllProduct, 2)
        Me.lblAveAllProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAveAllProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveAllProduct.Location = New System.Drawing.Point(3, 257)
        Me.lblAveAllProduct.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAveAllProduct.Name = "lblAveAllProduct"
        Me.lblAveAllProduct.Padding = New System.Windows.Forms.Padding(20, 1, 3, 1)
        Me.lblAveAllProduct.Size = New System.Drawing.Size(375, 63)
        Me.lblAveAllProduct.TabIndex = 7
        Me.lblAveAllProduct.Text = "0"
        Me.lblAveAllProduct.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblActualTitle
        '
        Me.lblActualTitle.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblActualTitle, 2)
        Me.lblActualTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActualTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActualTitle.Location = New System.Drawing.Point(3, 322)
        Me.lblActualTitle.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActualTitle.Name = "lblActualTitle"
        Me.lblActualTitle.Padding = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActualTitle.Size = New System.Drawing.Size(375, 35)
        Me.lblActualTitle.TabIndex = 5
        Me.lblActualTitle.Text = "Total Cur Prod"
        Me.lblActualTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 101)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(3)
        Me.Label2.Size = New System.Drawing.Size(184, 52)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Target "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.lblTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTarget.Location = New System.Drawing.Point(3, 155)
        Me.lblTarget.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblTarget.Size = New System.Drawing.Size(184, 63)
        Me.lblTarget.TabIndex = 3
        Me.lblTarget.Text = "0"
        Me.lblTarget.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblActual
        '
        Me.lblActual.AutoSize = True
        Me.lblActual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActual.Location = New System.Drawing.Point(193, 155)
        Me.lblActual.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActual.Name = "lblActual"
        Me.lblActual.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblActual.Size = New System.Drawing.Size(185, 63)
        Me.lblActual.TabIndex = 2
        Me.lblActual.Text = "0"
        Me.lblActual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Green
        Me.tlpKPI.SetColumnSpan(Me.lblTitle, 2)
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblTitle.Size = New System.Drawing.Size(381, 100)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Carton Per Hour"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAveAllProductTitle
        '
        Me.lblAveAllProductTitle.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblAveAllProductTitle, 2)
        Me.lblAveAllProductTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAveAllProductTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveAllProductTitle.Location = New System.Drawing.Point(3, 220)
        Me.lblAveAllProductTitle.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAveAllProductTitle.Name = "lblAveAllProductTitle"
        Me.lblAveAllProductTitle.Padding = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAveAllProductTitle.Size = New System.Drawing.Size(375, 35)
        Me.lblAveAllProductTitle.TabIndex = 6
        Me.lblAveAllProductTitle.Text = "Avg All Products"
        Me.lblAveAllProductTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucKPICartonPerHour
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpKPI)
        Me.Name = "ucKPICartonPerHour"
        Me.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.ResumeLayout(False)
        Me.tlpKPI.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpKPI As TableLayoutPanel
    Friend WithEvents lblActual As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblActualTitle As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblTarget As Label
    Friend WithEvents lblAveAllProduct As Label
    Friend WithEvents lblAveAllProductTitle As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblLineTotal As Label
    Friend WithEvents lblCurrProdTotal As Label
End Class
