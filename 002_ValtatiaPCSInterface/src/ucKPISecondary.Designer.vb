<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucKPISecondary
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
        Me.lblActual = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpKPI.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpKPI
        '
        Me.tlpKPI.ColumnCount = 1
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKPI.Controls.Add(Me.lblActual, 0, 1)
        Me.tlpKPI.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpKPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKPI.Location = New System.Drawing.Point(0, 0)
        Me.tlpKPI.Name = "tlpKPI"
        Me.tlpKPI.RowCount = 2
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.tlpKPI.Size = New System.Drawing.Size(381, 384)
        Me.tlpKPI.TabIndex = 0
        '
        'lblActual
        '
        Me.lblActual.AutoSize = True
        Me.lblActual.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActual.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblActual.Location = New System.Drawing.Point(3, 77)
        Me.lblActual.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblActual.Name = "lblActual"
        Me.lblActual.Padding = New System.Windows.Forms.Padding(20, 3, 3, 3)
        Me.lblActual.Size = New System.Drawing.Size(375, 306)
        Me.lblActual.TabIndex = 3
        Me.lblActual.Text = "00:00:00"
        Me.lblActual.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Green
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(0, 0)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblTitle.Size = New System.Drawing.Size(381, 76)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "Up Time"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ucKPISecondary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpKPI)
        Me.Name = "ucKPISecondary"
        Me.Size = New System.Drawing.Size(381, 384)
        Me.tlpKPI.ResumeLayout(False)
        Me.tlpKPI.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpKPI As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblActual As System.Windows.Forms.Label

End Class
