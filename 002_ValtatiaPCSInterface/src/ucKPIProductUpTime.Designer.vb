<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucKPIProductUpTime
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
        Me.lblDailyRejectTarget = New System.Windows.Forms.Label()
        Me.lblDailyRejectActual = New System.Windows.Forms.Label()
        Me.lblActualTitle = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.lblActual = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblDailyRejectTitle = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.tlpKPI.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpKPI
        '
        Me.tlpKPI.ColumnCount = 2
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.Controls.Add(Me.lblDailyRejectTarget, 0, 7)
        Me.tlpKPI.Controls.Add(Me.lblDailyRejectActual, 0, 7)
        Me.tlpKPI.Controls.Add(Me.lblActualTitle, 0, 3)
        Me.tlpKPI.Controls.Add(Me.Label2, 0, 1)
        Me.tlpKPI.Controls.Add(Me.lblTarget, 0, 2)
        Me.tlpKPI.Controls.Add(Me.lblActual, 0, 4)
        Me.tlpKPI.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpKPI.Controls.Add(Me.lblDailyRejectTitle, 0, 5)
        Me.tlpKPI.Controls.Add(Me.Label1, 0, 6)
        Me.tlpKPI.Controls.Add(Me.Label3, 1, 6)
        Me.tlpKPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKPI.Location = New System.Drawing.Point(0, 0)
        Me.tlpKPI.Name = "tlpKPI"
        Me.tlpKPI.RowCount = 8
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.44482!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.44482!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.11037!))
        Me.tlpKPI.Size = New System.Drawing.Size(381, 551)
        Me.tlpKPI.TabIndex = 0
        '
        'lblDailyRejectTarget
        '
        Me.lblDailyRejectTarget.AutoSize = True
        Me.lblDailyRejectTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDailyRejectTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDailyRejectTarget.Location = New System.Drawing.Point(3, 481)
        Me.lblDailyRejectTarget.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblDailyRejectTarget.Name = "lblDailyRejectTarget"
        Me.lblDailyRejectTarget.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblDailyRejectTarget.Size = New System.Drawing.Size(184, 69)
        Me.lblDailyRejectTarget.TabIndex = 8
        Me.lblDailyRejectTarget.Text = "0"
        Me.lblDailyRejectTarget.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDailyRejectActual
        '
        Me.lblDailyRejectActual.AutoSize = True
        Me.lblDailyRejectActual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDailyRejectActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDailyRejectActual.Location = New System.Drawing.Point(193, 481)
        Me.lblDailyRejectActual.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblDailyRejectActual.Name = "lblDailyRejectActual"
        Me.lblDailyRejectActual.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblDailyRejectActual.Size = New System.Drawing.Size(185, 69)
        Me.lblDailyRejectActual.TabIndex = 7
        Me.lblDailyRejectActual.Text = "0"
        Me.lblDailyRejectActual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblActualTitle
        '
        Me.lblActualTitle.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblActualTitle, 2)
        Me.lblActualTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActualTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActualTitle.Location = New System.Drawing.Point(3, 231)
        Me.lblActualTitle.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActualTitle.Name = "lblActualTitle"
        Me.lblActualTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblActualTitle.Size = New System.Drawing.Size(375, 58)
        Me.lblActualTitle.TabIndex = 5
        Me.lblActualTitle.Text = "Actual"
        Me.lblActualTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 101)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(3)
        Me.Label2.Size = New System.Drawing.Size(375, 58)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Target"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblTarget, 2)
        Me.lblTarget.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTarget.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTarget.Location = New System.Drawing.Point(3, 161)
        Me.lblTarget.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblTarget.Size = New System.Drawing.Size(375, 68)
        Me.lblTarget.TabIndex = 3
        Me.lblTarget.Text = "00:00:00"
        Me.lblTarget.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblActual
        '
        Me.lblActual.AutoSize = True
        Me.tlpKPI.SetColumnSpan(Me.lblActual, 2)
        Me.lblActual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActual.Location = New System.Drawing.Point(3, 291)
        Me.lblActual.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActual.Name = "lblActual"
        Me.lblActual.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblActual.Size = New System.Drawing.Size(375, 68)
        Me.lblActual.TabIndex = 2
        Me.lblActual.Text = "00:00:00"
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
        Me.lblTitle.Text = "Product" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Up Time"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblDailyRejectTitle
        '
        Me.lblDailyRejectTitle.AutoSize = True
        Me.lblDailyRejectTitle.BackColor = System.Drawing.Color.Green
        Me.tlpKPI.SetColumnSpan(Me.lblDailyRejectTitle, 2)
        Me.lblDailyRejectTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblDailyRejectTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDailyRejectTitle.Location = New System.Drawing.Point(0, 360)
        Me.lblDailyRejectTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblDailyRejectTitle.Name = "lblDailyRejectTitle"
        Me.lblDailyRejectTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblDailyRejectTitle.Size = New System.Drawing.Size(381, 60)
        Me.lblDailyRejectTitle.TabIndex = 6
        Me.lblDailyRejectTitle.Text = "Daily Reject"
        Me.lblDailyRejectTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 420)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(184, 60)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Target"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(193, 420)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(185, 60)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Actual"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ucKPIProductUpTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpKPI)
        Me.Name = "ucKPIProductUpTime"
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
    Friend WithEvents lblDailyRejectActual As Label
    Friend WithEvents lblDailyRejectTitle As Label
    Friend WithEvents lblDailyRejectTarget As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
End Class
