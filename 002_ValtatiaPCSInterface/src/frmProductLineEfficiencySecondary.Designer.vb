<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmProductLineEfficiencySecondary
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.tlpKPI = New System.Windows.Forms.TableLayoutPanel()
        Me.SuspendLayout()
        '
        'tlpKPI
        '
        Me.tlpKPI.ColumnCount = 1
        Me.tlpKPI.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpKPI.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKPI.GrowStyle = System.Windows.Forms.TableLayoutPanelGrowStyle.AddColumns
        Me.tlpKPI.Location = New System.Drawing.Point(0, 0)
        Me.tlpKPI.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.tlpKPI.Name = "tlpKPI"
        Me.tlpKPI.RowCount = 2
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpKPI.Size = New System.Drawing.Size(1264, 774)
        Me.tlpKPI.TabIndex = 1
        '
        'frmProductLineEfficiencySecondary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(112, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1264, 774)
        Me.Controls.Add(Me.tlpKPI)
        Me.Name = "frmProductLineEfficiencySecondary"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Line Efficiency Secondary"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpKPI As TableLayoutPanel
End Class
