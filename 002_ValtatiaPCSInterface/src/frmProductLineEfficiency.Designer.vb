<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProductLineEfficiency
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
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tlpHeader = New System.Windows.Forms.TableLayoutPanel()
        Me.panTestButtons = New System.Windows.Forms.Panel()
        Me.btnTestReject = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.lblEstimatedFinishTime = New System.Windows.Forms.Label()
        Me.lblTotalCartons = New System.Windows.Forms.Label()
        Me.btnStartStopLine = New System.Windows.Forms.Button()
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.lblOperator = New System.Windows.Forms.Label()
        Me.lblTimeSpent = New System.Windows.Forms.Label()
        Me.lblStartShift = New System.Windows.Forms.Label()
        Me.lblProductTitle = New System.Windows.Forms.Label()
        Me.lblAppVersion = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.tlpKPI = New System.Windows.Forms.TableLayoutPanel()
        Me.tmrSensorPollTime = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCheckRejects = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCheckProductiveTime = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCheckNonProductiveTime = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSaveData = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCheckPackPerMinute = New System.Windows.Forms.Timer(Me.components)
        Me.tmrWarning = New System.Windows.Forms.Timer(Me.components)
        Me.tmrCaculateKPIFigures = New System.Windows.Forms.Timer(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tlpHeader.SuspendLayout()
        Me.panTestButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tlpHeader)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.tlpKPI)
        Me.SplitContainer1.Size = New System.Drawing.Size(1382, 774)
        Me.SplitContainer1.SplitterDistance = 272
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 0
        '
        'tlpHeader
        '
        Me.tlpHeader.ColumnCount = 4
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.5!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 27.5!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpHeader.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.tlpHeader.Controls.Add(Me.panTestButtons, 3, 0)
        Me.tlpHeader.Controls.Add(Me.lblEstimatedFinishTime, 0, 3)
        Me.tlpHeader.Controls.Add(Me.lblTotalCartons, 2, 2)
        Me.tlpHeader.Controls.Add(Me.btnStartStopLine, 3, 2)
        Me.tlpHeader.Controls.Add(Me.btnLogout, 3, 1)
        Me.tlpHeader.Controls.Add(Me.lblOperator, 2, 1)
        Me.tlpHeader.Controls.Add(Me.lblTimeSpent, 1, 1)
        Me.tlpHeader.Controls.Add(Me.lblStartShift, 0, 1)
        Me.tlpHeader.Controls.Add(Me.lblProductTitle, 0, 2)
        Me.tlpHeader.Controls.Add(Me.lblAppVersion, 2, 0)
        Me.tlpHeader.Controls.Add(Me.lblTitle, 0, 0)
        Me.tlpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpHeader.Location = New System.Drawing.Point(0, 0)
        Me.tlpHeader.Name = "tlpHeader"
        Me.tlpHeader.RowCount = 4
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpHeader.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpHeader.Size = New System.Drawing.Size(1382, 272)
        Me.tlpHeader.TabIndex = 0
        '
        'panTestButtons
        '
        Me.panTestButtons.Controls.Add(Me.btnTestReject)
        Me.panTestButtons.Controls.Add(Me.btnTest)
        Me.panTestButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panTestButtons.Location = New System.Drawing.Point(1108, 3)
        Me.panTestButtons.Name = "panTestButtons"
        Me.panTestButtons.Size = New System.Drawing.Size(271, 62)
        Me.panTestButtons.TabIndex = 0
        '
        'btnTestReject
        '
        Me.btnTestReject.BackColor = System.Drawing.Color.Black
        Me.btnTestReject.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTestReject.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestReject.ForeColor = System.Drawing.Color.White
        Me.btnTestReject.Location = New System.Drawing.Point(164, 3)
        Me.btnTestReject.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.btnTestReject.Name = "btnTestReject"
        Me.btnTestReject.Size = New System.Drawing.Size(135, 56)
        Me.btnTestReject.TabIndex = 0
        Me.btnTestReject.Text = "Test" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Reject"
        Me.btnTestReject.UseVisualStyleBackColor = False
        '
        'btnTest
        '
        Me.btnTest.BackColor = System.Drawing.Color.Black
        Me.btnTest.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.ForeColor = System.Drawing.Color.White
        Me.btnTest.Location = New System.Drawing.Point(11, 3)
        Me.btnTest.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(145, 59)
        Me.btnTest.TabIndex = 0
        Me.btnTest.Text = "Test" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Count"
        Me.btnTest.UseVisualStyleBackColor = False
        '
        'lblEstimatedFinishTime
        '
        Me.lblEstimatedFinishTime.AutoSize = True
        Me.lblEstimatedFinishTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblEstimatedFinishTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEstimatedFinishTime.Location = New System.Drawing.Point(763, 205)
        Me.lblEstimatedFinishTime.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblEstimatedFinishTime.Name = "lblEstimatedFinishTime"
        Me.lblEstimatedFinishTime.Padding = New System.Windows.Forms.Padding(3)
        Me.lblEstimatedFinishTime.Size = New System.Drawing.Size(339, 66)
        Me.lblEstimatedFinishTime.TabIndex = 13
        Me.lblEstimatedFinishTime.Text = "Estimated Finish Time"
        Me.lblEstimatedFinishTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTotalCartons
        '
        Me.lblTotalCartons.AutoSize = True
        Me.lblTotalCartons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTotalCartons.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTotalCartons.Location = New System.Drawing.Point(763, 137)
        Me.lblTotalCartons.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTotalCartons.Name = "lblTotalCartons"
        Me.lblTotalCartons.Padding = New System.Windows.Forms.Padding(3)
        Me.lblTotalCartons.Size = New System.Drawing.Size(339, 66)
        Me.lblTotalCartons.TabIndex = 12
        Me.lblTotalCartons.Text = "Total Cartons:"
        Me.lblTotalCartons.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnStartStopLine
        '
        Me.btnStartStopLine.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.btnStartStopLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnStartStopLine.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnStartStopLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartStopLine.ForeColor = System.Drawing.Color.White
        Me.btnStartStopLine.Location = New System.Drawing.Point(1135, 139)
        Me.btnStartStopLine.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.btnStartStopLine.Name = "btnStartStopLine"
        Me.tlpHeader.SetRowSpan(Me.btnStartStopLine, 2)
        Me.btnStartStopLine.Size = New System.Drawing.Size(217, 130)
        Me.btnStartStopLine.TabIndex = 10
        Me.btnStartStopLine.Text = "Start Line"
        Me.btnStartStopLine.UseVisualStyleBackColor = False
        '
        'btnLogout
        '
        Me.btnLogout.BackColor = System.Drawing.Color.Black
        Me.btnLogout.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnLogout.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogout.ForeColor = System.Drawing.Color.White
        Me.btnLogout.Location = New System.Drawing.Point(1135, 71)
        Me.btnLogout.Margin = New System.Windows.Forms.Padding(30, 3, 30, 3)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(217, 62)
        Me.btnLogout.TabIndex = 9
        Me.btnLogout.Text = "Logout"
        Me.btnLogout.UseVisualStyleBackColor = False
        '
        'lblOperator
        '
        Me.lblOperator.AutoSize = True
        Me.lblOperator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblOperator.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOperator.Location = New System.Drawing.Point(763, 69)
        Me.lblOperator.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblOperator.Name = "lblOperator"
        Me.lblOperator.Padding = New System.Windows.Forms.Padding(3)
        Me.lblOperator.Size = New System.Drawing.Size(339, 66)
        Me.lblOperator.TabIndex = 7
        Me.lblOperator.Text = "Operator: John Smith"
        Me.lblOperator.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTimeSpent
        '
        Me.lblTimeSpent.AutoSize = True
        Me.lblTimeSpent.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTimeSpent.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeSpent.Location = New System.Drawing.Point(383, 69)
        Me.lblTimeSpent.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTimeSpent.Name = "lblTimeSpent"
        Me.lblTimeSpent.Padding = New System.Windows.Forms.Padding(3)
        Me.lblTimeSpent.Size = New System.Drawing.Size(374, 66)
        Me.lblTimeSpent.TabIndex = 6
        Me.lblTimeSpent.Text = "Time Spent: 00:00:00"
        Me.lblTimeSpent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStartShift
        '
        Me.lblStartShift.AutoSize = True
        Me.lblStartShift.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStartShift.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartShift.Location = New System.Drawing.Point(3, 69)
        Me.lblStartShift.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblStartShift.Name = "lblStartShift"
        Me.lblStartShift.Padding = New System.Windows.Forms.Padding(3)
        Me.lblStartShift.Size = New System.Drawing.Size(374, 66)
        Me.lblStartShift.TabIndex = 5
        Me.lblStartShift.Text = "Start Shift: 00:00:00"
        Me.lblStartShift.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblProductTitle
        '
        Me.lblProductTitle.AutoSize = True
        Me.lblProductTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(112, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.tlpHeader.SetColumnSpan(Me.lblProductTitle, 2)
        Me.lblProductTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProductTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 42.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductTitle.ForeColor = System.Drawing.Color.Red
        Me.lblProductTitle.Location = New System.Drawing.Point(1, 137)
        Me.lblProductTitle.Margin = New System.Windows.Forms.Padding(1)
        Me.lblProductTitle.Name = "lblProductTitle"
        Me.lblProductTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.tlpHeader.SetRowSpan(Me.lblProductTitle, 2)
        Me.lblProductTitle.Size = New System.Drawing.Size(758, 134)
        Me.lblProductTitle.TabIndex = 4
        Me.lblProductTitle.Text = "0000 - No Product Selected!" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Click here to select it."
        Me.lblProductTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAppVersion
        '
        Me.lblAppVersion.AutoSize = True
        Me.lblAppVersion.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblAppVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppVersion.Location = New System.Drawing.Point(763, 1)
        Me.lblAppVersion.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblAppVersion.Name = "lblAppVersion"
        Me.lblAppVersion.Padding = New System.Windows.Forms.Padding(3)
        Me.lblAppVersion.Size = New System.Drawing.Size(339, 66)
        Me.lblAppVersion.TabIndex = 1
        Me.lblAppVersion.Text = "Version: 2022.08.3101"
        Me.lblAppVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTitle
        '
        Me.tlpHeader.SetColumnSpan(Me.lblTitle, 2)
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.Location = New System.Drawing.Point(3, 1)
        Me.lblTitle.Margin = New System.Windows.Forms.Padding(3, 1, 3, 1)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Padding = New System.Windows.Forms.Padding(3)
        Me.lblTitle.Size = New System.Drawing.Size(754, 66)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "Valtatia Plant Control System Machine Efficiency"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.tlpKPI.RowCount = 1
        Me.tlpKPI.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKPI.Size = New System.Drawing.Size(1382, 501)
        Me.tlpKPI.TabIndex = 0
        '
        'tmrSensorPollTime
        '
        Me.tmrSensorPollTime.Interval = 1
        '
        'tmrCheckRejects
        '
        Me.tmrCheckRejects.Interval = 2000
        '
        'tmrCheckProductiveTime
        '
        Me.tmrCheckProductiveTime.Interval = 1000
        '
        'tmrCheckNonProductiveTime
        '
        Me.tmrCheckNonProductiveTime.Interval = 1000
        '
        'tmrSaveData
        '
        Me.tmrSaveData.Interval = 60000
        '
        'tmrCheckPackPerMinute
        '
        Me.tmrCheckPackPerMinute.Interval = 500
        '
        'tmrWarning
        '
        Me.tmrWarning.Enabled = True
        Me.tmrWarning.Interval = 1000
        '
        'tmrCaculateKPIFigures
        '
        Me.tmrCaculateKPIFigures.Interval = 30000
        '
        'frmProductLineEfficiency
        '
        Me.AcceptButton = Me.btnTest
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(112, Byte), Integer), CType(CType(172, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1382, 774)
        Me.Controls.Add(Me.SplitContainer1)
        Me.MinimizeBox = False
        Me.Name = "frmProductLineEfficiency"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Line Efficiency"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tlpHeader.ResumeLayout(False)
        Me.tlpHeader.PerformLayout()
        Me.panTestButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tlpKPI As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpHeader As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblAppVersion As System.Windows.Forms.Label
    Friend WithEvents lblProductTitle As System.Windows.Forms.Label
    Friend WithEvents btnStartStopLine As System.Windows.Forms.Button
    Friend WithEvents btnLogout As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents lblOperator As System.Windows.Forms.Label
    Friend WithEvents lblTimeSpent As System.Windows.Forms.Label
    Friend WithEvents lblStartShift As System.Windows.Forms.Label
    Friend WithEvents tmrSensorPollTime As System.Windows.Forms.Timer
    Friend WithEvents tmrCheckRejects As System.Windows.Forms.Timer
    Friend WithEvents tmrCheckProductiveTime As System.Windows.Forms.Timer
    Friend WithEvents tmrCheckNonProductiveTime As System.Windows.Forms.Timer
    Friend WithEvents tmrSaveData As System.Windows.Forms.Timer
    Friend WithEvents tmrCheckPackPerMinute As System.Windows.Forms.Timer
    Friend WithEvents lblTotalCartons As System.Windows.Forms.Label
    Friend WithEvents lblEstimatedFinishTime As System.Windows.Forms.Label
    Friend WithEvents tmrWarning As System.Windows.Forms.Timer
    Friend WithEvents panTestButtons As System.Windows.Forms.Panel
    Friend WithEvents btnTestReject As System.Windows.Forms.Button
    Friend WithEvents tmrCaculateKPIFigures As System.Windows.Forms.Timer

End Class
