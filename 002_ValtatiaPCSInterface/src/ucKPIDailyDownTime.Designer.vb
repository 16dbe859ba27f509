<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucKPIDailyDownTime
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTotalAllProducts = New System.Windows.Forms.Label()
        Me.lblTotalCurrProd = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAveCPHWetLines = New System.Windows.Forms.Label()
        Me.lblActualTitle = New System.Windows.Forms.Label()
        Me.lblDailyDownTimeActual = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tlpKPI.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpKPI
        '
        Me.tlpKPI.ColumnCount = 2
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.Controls.Add(Me.Label4, 0, 3)
        Me.tlpKPI.Controls.Add(Me.lblTotalAllProducts, 0, 8)
        Me.tlpKPI.Controls.Add(Me.lblTotalCurrProd, 0, 6)
        Me.tlpKPI.Controls.Add(Me.Label3, 0, 7)
        Me.tlpKPI.Controls.Add(Me.lblAveCPHWetLines, 0, 4)
        Me.tlpKPI.Controls.Add(Me.lblActualTitle, 0, 5)
        Me.tlpKPI.Controls.Add(Me.lblDailyDownTimeActual, 0, 1)
        Me.tlpKPI.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpKPI.Controls.Add(Me.Label5, 0, 2)
        Me.tlpKPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKPI.Location = New System.Drawing.Point(0, 0)
        Me.tlpKPI.Name = "tlpKPI"
        Me.tlpKPI.RowCount = 9
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 54.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 65.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 37.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKPI.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 220)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label4.Size = New System.Drawing.Size(375, 35)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Avg All Products"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalAllProducts
        '
        Me.lblTotalAllProducts.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblTotalAllProducts, 2)
        Me.lblTotalAllProducts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotalAllProducts.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalAllProducts.Location = New System.Drawing.Point(3, 461)
        Me.lblTotalAllProducts.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTotalAllProducts.Name = "lblTotalAllProducts"
        Me.lblTotalAllProducts.Padding = New System.Windows.Forms.Padding(20, 1, 3, 1)
        Me.lblTotalAllProducts.Size = New System.Drawing.Size(375, 89)
        Me.lblTotalAllProducts.TabIndex = 11
        Me.lblTotalAllProducts.Text = "0"
        Me.lblTotalAllProducts.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTotalCurrProd
        '
        Me.lblTotalCurrProd.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblTotalCurrProd, 2)
        Me.lblTotalCurrProd.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotalCurrProd.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCurrProd.Location = New System.Drawing.Point(3, 359)
        Me.lblTotalCurrProd.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTotalCurrProd.Name = "lblTotalCurrProd"
        Me.lblTotalCurrProd.Padding = New System.Windows.Forms.Padding(20, 1, 3, 1)
        Me.lblTotalCurrProd.Size = New System.Drawing.Size(375, 63)
        Me.lblTotalCurrProd.TabIndex = 10
        Me.lblTotalCurrProd.Text = "0"
        Me.lblTotalCurrProd.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.Label3.Text = "Total Wet Lines"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAveCPHWetLines
        '
        Me.lblAveCPHWetLines.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblAveCPHWetLines, 2)
        Me.lblAveCPHWetLines.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAveCPHWetLines.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAveCPHWetLines.Location = New System.Drawing.Point(3, 257)
        Me.lblAveCPHWetLines.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAveCPHWetLines.Name = "lblAveCPHWetLines"
        Me.lblAveCPHWetLines.Padding = New System.Windows.Forms.Padding(20, 1, 3, 1)
        Me.lblAveCPHWetLines.Size = New System.Drawing.Size(375, 63)
        Me.lblAveCPHWetLines.TabIndex = 7
        Me.lblAveCPHWetLines.Text = "0"
        Me.lblAveCPHWetLines.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'lblDailyDownTimeActual
        '
        Me.lblDailyDownTimeActual.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblDailyDownTimeActual, 2)
        Me.lblDailyDownTimeActual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDailyDownTimeActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDailyDownTimeActual.Location = New System.Drawing.Point(3, 101)
        Me.lblDailyDownTimeActual.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblDailyDownTimeActual.Name = "lblDailyDownTimeActual"
        Me.lblDailyDownTimeActual.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblDailyDownTimeActual.Size = New System.Drawing.Size(375, 63)
        Me.lblDailyDownTimeActual.TabIndex = 3
        Me.lblDailyDownTimeActual.Text = "00:00:00"
        Me.lblDailyDownTimeActual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        Me.lblTitle.Text = "Daily" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Down Time"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Green
        Me.tlpKPI.SetColumnSpan(Me.Label5, 2)
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(0, 165)
        Me.Label5.Margin = New System.Windows.Forms.Padding(0)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(3)
        Me.Label5.Size = New System.Drawing.Size(381, 54)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Wet Lines Combine"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucKPIDailyDownTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpKPI)
        Me.Name = "ucKPIDailyDownTime"
        Me.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.ResumeLayout(False)
        Me.tlpKPI.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpKPI As TableLayoutPanel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblActualTitle As Label
    Friend WithEvents lblDailyDownTimeActual As Label
    Friend WithEvents lblAveCPHWetLines As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents lblTotalAllProducts As Label
    Friend WithEvents lblTotalCurrProd As Label
    Friend WithEvents Label4 As Label
End Class
