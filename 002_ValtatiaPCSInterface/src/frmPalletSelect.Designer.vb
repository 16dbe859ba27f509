<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPalletSelect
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPalletSelect))
        Me.gbxProductSelection = New System.Windows.Forms.GroupBox()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRePrintPallet = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSchedule = New System.Windows.Forms.Timer(Me.components)
        Me.tmrKeepEsperaConnectionAlive = New System.Windows.Forms.Timer(Me.components)
        Me.gbxPallets = New System.Windows.Forms.GroupBox()
        Me.dgPallet = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.txtDateTo = New System.Windows.Forms.TextBox()
        Me.txtDateFrom = New System.Windows.Forms.TextBox()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.txtPalletNo = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.gbxProductSelection.SuspendLayout()
        Me.gbxPallets.SuspendLayout()
        CType(Me.dgPallet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gbxProductSelection
        '
        Me.gbxProductSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxProductSelection.Controls.Add(Me.txtPalletNo)
        Me.gbxProductSelection.Controls.Add(Me.Label1)
        Me.gbxProductSelection.Controls.Add(Me.btnClose)
        Me.gbxProductSelection.Controls.Add(Me.btnSearch)
        Me.gbxProductSelection.Controls.Add(Me.btnRePrintPallet)
        Me.gbxProductSelection.Controls.Add(Me.txtDateTo)
        Me.gbxProductSelection.Controls.Add(Me.txtDateFrom)
        Me.gbxProductSelection.Controls.Add(Me.Label5)
        Me.gbxProductSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxProductSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxProductSelection.Location = New System.Drawing.Point(9, 7)
        Me.gbxProductSelection.Name = "gbxProductSelection"
        Me.gbxProductSelection.Size = New System.Drawing.Size(1002, 118)
        Me.gbxProductSelection.TabIndex = 30
        Me.gbxProductSelection.TabStop = False
        Me.gbxProductSelection.Text = "Filter"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnClose.Location = New System.Drawing.Point(819, 14)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(175, 45)
        Me.btnClose.TabIndex = 28
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRePrintPallet
        '
        Me.btnRePrintPallet.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRePrintPallet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnRePrintPallet.Location = New System.Drawing.Point(819, 65)
        Me.btnRePrintPallet.Name = "btnRePrintPallet"
        Me.btnRePrintPallet.Size = New System.Drawing.Size(175, 45)
        Me.btnRePrintPallet.TabIndex = 28
        Me.btnRePrintPallet.Text = "Reprint Pallet"
        Me.btnRePrintPallet.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(30, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Date Range:"
        '
        'tmrMain
        '
        Me.tmrMain.Interval = 3000
        '
        'tmrSchedule
        '
        Me.tmrSchedule.Enabled = True
        Me.tmrSchedule.Interval = 1000
        '
        'tmrKeepEsperaConnectionAlive
        '
        Me.tmrKeepEsperaConnectionAlive.Interval = 8000
        '
        'gbxPallets
        '
        Me.gbxPallets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxPallets.Controls.Add(Me.dgPallet)
        Me.gbxPallets.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gbxPallets.Location = New System.Drawing.Point(9, 131)
        Me.gbxPallets.Name = "gbxPallets"
        Me.gbxPallets.Size = New System.Drawing.Size(1002, 616)
        Me.gbxPallets.TabIndex = 152
        Me.gbxPallets.TabStop = False
        Me.gbxPallets.Text = "Pallets"
        '
        'dgPallet
        '
        Me.dgPallet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgPallet.DisplayLayout.Appearance = Appearance1
        Me.dgPallet.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgPallet.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPallet.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPallet.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.dgPallet.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPallet.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.dgPallet.DisplayLayout.MaxColScrollRegions = 1
        Me.dgPallet.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPallet.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgPallet.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.dgPallet.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.dgPallet.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPallet.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPallet.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgPallet.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance8.BackColor = System.Drawing.SystemColors.Window
        Me.dgPallet.DisplayLayout.Override.CardAreaAppearance = Appearance8
        Appearance7.BorderColor = System.Drawing.Color.Silver
        Appearance7.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgPallet.DisplayLayout.Override.CellAppearance = Appearance7
        Me.dgPallet.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgPallet.DisplayLayout.Override.CellPadding = 0
        Appearance11.BackColor = System.Drawing.SystemColors.Control
        Appearance11.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance11.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance11.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance11.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPallet.DisplayLayout.Override.GroupByRowAppearance = Appearance11
        Appearance12.TextHAlignAsString = "Left"
        Me.dgPallet.DisplayLayout.Override.HeaderAppearance = Appearance12
        Me.dgPallet.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgPallet.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance9.BackColor = System.Drawing.SystemColors.Window
        Appearance9.BorderColor = System.Drawing.Color.Silver
        Me.dgPallet.DisplayLayout.Override.RowAppearance = Appearance9
        Me.dgPallet.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPallet.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Appearance10.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgPallet.DisplayLayout.Override.TemplateAddRowAppearance = Appearance10
        Me.dgPallet.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgPallet.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgPallet.Location = New System.Drawing.Point(5, 22)
        Me.dgPallet.Name = "dgPallet"
        Me.dgPallet.Size = New System.Drawing.Size(991, 588)
        Me.dgPallet.TabIndex = 12
        Me.dgPallet.Text = "Pallets"
        '
        'txtDateTo
        '
        Me.txtDateTo.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateTo.Location = New System.Drawing.Point(299, 21)
        Me.txtDateTo.Name = "txtDateTo"
        Me.txtDateTo.ReadOnly = True
        Me.txtDateTo.Size = New System.Drawing.Size(162, 31)
        Me.txtDateTo.TabIndex = 27
        '
        'txtDateFrom
        '
        Me.txtDateFrom.BackColor = System.Drawing.SystemColors.Window
        Me.txtDateFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDateFrom.Location = New System.Drawing.Point(131, 21)
        Me.txtDateFrom.Name = "txtDateFrom"
        Me.txtDateFrom.ReadOnly = True
        Me.txtDateFrom.Size = New System.Drawing.Size(162, 31)
        Me.txtDateFrom.TabIndex = 27
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSearch.Location = New System.Drawing.Point(467, 14)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(175, 75)
        Me.btnSearch.TabIndex = 28
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = True
        '
        'txtPalletNo
        '
        Me.txtPalletNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPalletNo.Location = New System.Drawing.Point(131, 58)
        Me.txtPalletNo.Name = "txtPalletNo"
        Me.txtPalletNo.Size = New System.Drawing.Size(330, 31)
        Me.txtPalletNo.TabIndex = 30
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Pallet No:"
        '
        'frmPalletSelect
        '
        Me.AcceptButton = Me.btnSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 749)
        Me.Controls.Add(Me.gbxPallets)
        Me.Controls.Add(Me.gbxProductSelection)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmPalletSelect"
        Me.Text = "Pallets"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gbxProductSelection.ResumeLayout(False)
        Me.gbxProductSelection.PerformLayout()
        Me.gbxPallets.ResumeLayout(False)
        CType(Me.dgPallet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxProductSelection As System.Windows.Forms.GroupBox
    Friend WithEvents tmrMain As System.Windows.Forms.Timer
    Friend WithEvents tmrSchedule As System.Windows.Forms.Timer
    Friend WithEvents tmrKeepEsperaConnectionAlive As System.Windows.Forms.Timer
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents gbxPallets As System.Windows.Forms.GroupBox
    Friend WithEvents dgPallet As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRePrintPallet As System.Windows.Forms.Button
    Friend WithEvents txtDateTo As System.Windows.Forms.TextBox
    Friend WithEvents txtDateFrom As System.Windows.Forms.TextBox
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents txtPalletNo As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As Label
End Class
