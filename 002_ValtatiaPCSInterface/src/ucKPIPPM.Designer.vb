<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucKPIPPM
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAveAllProduct = New System.Windows.Forms.Label()
        Me.lblActualTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblPPMTarget = New System.Windows.Forms.Label()
        Me.lblPPMActual = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblAveAllProductTitle = New System.Windows.Forms.Label()
        Me.btnProductChanged = New System.Windows.Forms.Button()
        Me.tlpKPI.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpKPI
        '
        Me.tlpKPI.ColumnCount = 2
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.Controls.Add(Me.Label1, 0, 5)
        Me.tlpKPI.Controls.Add(Me.lblAveAllProduct, 0, 4)
        Me.tlpKPI.Controls.Add(Me.lblActualTitle, 1, 1)
        Me.tlpKPI.Controls.Add(Me.Label2, 0, 1)
        Me.tlpKPI.Controls.Add(Me.lblPPMTarget, 0, 2)
        Me.tlpKPI.Controls.Add(Me.lblPPMActual, 1, 2)
        Me.tlpKPI.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpKPI.Controls.Add(Me.lblAveAllProductTitle, 0, 3)
        Me.tlpKPI.Controls.Add(Me.btnProductChanged, 0, 6)
        Me.tlpKPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKPI.Location = New System.Drawing.Point(0, 0)
        Me.tlpKPI.Name = "tlpKPI"
        Me.tlpKPI.RowCount = 7
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Green
        Me.tlpKPI.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 390)
        Me.Label1.Margin = New System.Windows.Forms.Padding(0)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(3)
        Me.Label1.Size = New System.Drawing.Size(381, 60)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Products Changed"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAveAllProduct
        '
        Me.lblAveAllProduct.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblAveAllProduct, 2)
        Me.lblAveAllProduct.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAveAllProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveAllProduct.Location = New System.Drawing.Point(3, 291)
        Me.lblAveAllProduct.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAveAllProduct.Name = "lblAveAllProduct"
        Me.lblAveAllProduct.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblAveAllProduct.Size = New System.Drawing.Size(375, 98)
        Me.lblAveAllProduct.TabIndex = 7
        Me.lblAveAllProduct.Text = "0"
        Me.lblAveAllProduct.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblActualTitle
        '
        Me.lblActualTitle.AutoSize = True
        Me.lblActualTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActualTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActualTitle.Location = New System.Drawing.Point(193, 101)
        Me.lblActualTitle.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActualTitle.Name = "lblActualTitle"
        Me.lblActualTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblActualTitle.Size = New System.Drawing.Size(185, 88)
        Me.lblActualTitle.TabIndex = 5
        Me.lblActualTitle.Text = "Actual"
        Me.lblActualTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.Label2.Size = New System.Drawing.Size(184, 88)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Target"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPPMTarget
        '
        Me.lblPPMTarget.AutoSize = True
        Me.lblPPMTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPPMTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPMTarget.Location = New System.Drawing.Point(3, 191)
        Me.lblPPMTarget.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblPPMTarget.Name = "lblPPMTarget"
        Me.lblPPMTarget.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblPPMTarget.Size = New System.Drawing.Size(184, 58)
        Me.lblPPMTarget.TabIndex = 3
        Me.lblPPMTarget.Text = "0"
        Me.lblPPMTarget.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPPMActual
        '
        Me.lblPPMActual.AutoSize = True
        Me.lblPPMActual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblPPMActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPPMActual.Location = New System.Drawing.Point(193, 191)
        Me.lblPPMActual.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblPPMActual.Name = "lblPPMActual"
        Me.lblPPMActual.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblPPMActual.Size = New System.Drawing.Size(185, 58)
        Me.lblPPMActual.TabIndex = 2
        Me.lblPPMActual.Text = "0"
        Me.lblPPMActual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.lblTitle.Text = "Packs Per Minutes"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAveAllProductTitle
        '
        Me.lblAveAllProductTitle.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblAveAllProductTitle, 2)
        Me.lblAveAllProductTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAveAllProductTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveAllProductTitle.Location = New System.Drawing.Point(3, 251)
        Me.lblAveAllProductTitle.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAveAllProductTitle.Name = "lblAveAllProductTitle"
        Me.lblAveAllProductTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblAveAllProductTitle.Size = New System.Drawing.Size(375, 38)
        Me.lblAveAllProductTitle.TabIndex = 6
        Me.lblAveAllProductTitle.Text = "Avg All Products"
        Me.lblAveAllProductTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnProductChanged
        '
        Me.tlpKPI.SetColumnSpan(Me.btnProductChanged, 2)
        Me.btnProductChanged.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnProductChanged.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold)
        Me.btnProductChanged.Location = New System.Drawing.Point(3, 453)
        Me.btnProductChanged.Name = "btnProductChanged"
        Me.btnProductChanged.Size = New System.Drawing.Size(375, 95)
        Me.btnProductChanged.TabIndex = 9
        Me.btnProductChanged.Text = "0"
        Me.btnProductChanged.UseVisualStyleBackColor = True
        '
        'ucKPIPPM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpKPI)
        Me.Name = "ucKPIPPM"
        Me.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.ResumeLayout(False)
        Me.tlpKPI.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpKPI As TableLayoutPanel
    Friend WithEvents lblPPMActual As Label
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblActualTitle As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblPPMTarget As Label
    Friend WithEvents lblAveAllProduct As Label
    Friend WithEvents lblAveAllProductTitle As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnProductChanged As Button
End Class
