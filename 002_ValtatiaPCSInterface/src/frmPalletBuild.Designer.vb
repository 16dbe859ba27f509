<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPalletBuild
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
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance37 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance38 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance39 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance40 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance41 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance42 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance43 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance44 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPalletBuild))
        Me.gbxProductSelection = New System.Windows.Forms.GroupBox()
        Me.btnEnterSerialNo = New System.Windows.Forms.Button()
        Me.txtCartonSerialNo = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblPalletWeight = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRemoveCarton = New System.Windows.Forms.Button()
        Me.btnReprintLastPallet = New System.Windows.Forms.Button()
        Me.btnPrintPartialPallet = New System.Windows.Forms.Button()
        Me.gbxPalletDetails = New System.Windows.Forms.GroupBox()
        Me.lblCartonCount = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCartonsPerPallet = New System.Windows.Forms.TextBox()
        Me.dgPalletDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tmrSensorPollTime = New System.Windows.Forms.Timer(Me.components)
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.grbControl = New System.Windows.Forms.GroupBox()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.gbxPallets = New System.Windows.Forms.GroupBox()
        Me.btnClearAlarm = New System.Windows.Forms.Button()
        Me.btnRefreshScanner = New System.Windows.Forms.Button()
        Me.btnRefreshList = New System.Windows.Forms.Button()
        Me.lblTotalPallets = New System.Windows.Forms.Label()
        Me.btnRePrintPallet = New System.Windows.Forms.Button()
        Me.dgPallet = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.tmrWarning = New System.Windows.Forms.Timer(Me.components)
        Me.lblMsg2 = New System.Windows.Forms.Label()
        Me.gbxProductSelection.SuspendLayout
        Me.gbxPalletDetails.SuspendLayout
        CType(Me.dgPalletDetails,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grbControl.SuspendLayout
        Me.gbxPallets.SuspendLayout
        CType(Me.dgPallet,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'gbxProductSelection
        '
        Me.gbxProductSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxProductSelection.Controls.Add(Me.lblMsg2)
        Me.gbxProductSelection.Controls.Add(Me.btnEnterSerialNo)
        Me.gbxProductSelection.Controls.Add(Me.txtCartonSerialNo)
        Me.gbxProductSelection.Controls.Add(Me.Label5)
        Me.gbxProductSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxProductSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!)
        Me.gbxProductSelection.Location = New System.Drawing.Point(9, 77)
        Me.gbxProductSelection.Name = "gbxProductSelection"
        Me.gbxProductSelection.Size = New System.Drawing.Size(1002, 78)
        Me.gbxProductSelection.TabIndex = 30
        Me.gbxProductSelection.TabStop = false
        Me.gbxProductSelection.Text = "Carton"
        '
        'btnEnterSerialNo
        '
        Me.btnEnterSerialNo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnEnterSerialNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnEnterSerialNo.Location = New System.Drawing.Point(821, 18)
        Me.btnEnterSerialNo.Name = "btnEnterSerialNo"
        Me.btnEnterSerialNo.Size = New System.Drawing.Size(175, 43)
        Me.btnEnterSerialNo.TabIndex = 147
        Me.btnEnterSerialNo.Text = "Enter"
        Me.btnEnterSerialNo.UseVisualStyleBackColor = true
        '
        'txtCartonSerialNo
        '
        Me.txtCartonSerialNo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.txtCartonSerialNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCartonSerialNo.Location = New System.Drawing.Point(156, 22)
        Me.txtCartonSerialNo.Name = "txtCartonSerialNo"
        Me.txtCartonSerialNo.Size = New System.Drawing.Size(645, 31)
        Me.txtCartonSerialNo.TabIndex = 27
        '
        'Label5
        '
        Me.Label5.AutoSize = true
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label5.Location = New System.Drawing.Point(30, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 16)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Serial No:"
        '
        'lblPalletWeight
        '
        Me.lblPalletWeight.AutoSize = true
        Me.lblPalletWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblPalletWeight.Location = New System.Drawing.Point(137, 93)
        Me.lblPalletWeight.Name = "lblPalletWeight"
        Me.lblPalletWeight.Size = New System.Drawing.Size(33, 25)
        Me.lblPalletWeight.TabIndex = 28
        Me.lblPalletWeight.Text = "..."
        '
        'Label3
        '
        Me.Label3.AutoSize = true
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label3.Location = New System.Drawing.Point(24, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Total Weight:"
        '
        'btnRemoveCarton
        '
        Me.btnRemoveCarton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnRemoveCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnRemoveCarton.Location = New System.Drawing.Point(305, 71)
        Me.btnRemoveCarton.Name = "btnRemoveCarton"
        Me.btnRemoveCarton.Size = New System.Drawing.Size(175, 45)
        Me.btnRemoveCarton.TabIndex = 5
        Me.btnRemoveCarton.Text = "Remove Selected Carton"
        Me.btnRemoveCarton.UseVisualStyleBackColor = true
        '
        'btnReprintLastPallet
        '
        Me.btnReprintLastPallet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnReprintLastPallet.Location = New System.Drawing.Point(329, 71)
        Me.btnReprintLastPallet.Name = "btnReprintLastPallet"
        Me.btnReprintLastPallet.Size = New System.Drawing.Size(175, 45)
        Me.btnReprintLastPallet.TabIndex = 7
        Me.btnReprintLastPallet.Text = "Reprint Last Pallet"
        Me.btnReprintLastPallet.UseVisualStyleBackColor = true
        '
        'btnPrintPartialPallet
        '
        Me.btnPrintPartialPallet.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnPrintPartialPallet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnPrintPartialPallet.Location = New System.Drawing.Point(305, 20)
        Me.btnPrintPartialPallet.Name = "btnPrintPartialPallet"
        Me.btnPrintPartialPallet.Size = New System.Drawing.Size(175, 45)
        Me.btnPrintPartialPallet.TabIndex = 8
        Me.btnPrintPartialPallet.Text = "Complete and Print Partial Pallet"
        Me.btnPrintPartialPallet.UseVisualStyleBackColor = true
        '
        'gbxPalletDetails
        '
        Me.gbxPalletDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxPalletDetails.Controls.Add(Me.btnPrintPartialPallet)
        Me.gbxPalletDetails.Controls.Add(Me.lblPalletWeight)
        Me.gbxPalletDetails.Controls.Add(Me.btnRemoveCarton)
        Me.gbxPalletDetails.Controls.Add(Me.lblCartonCount)
        Me.gbxPalletDetails.Controls.Add(Me.Label1)
        Me.gbxPalletDetails.Controls.Add(Me.Label3)
        Me.gbxPalletDetails.Controls.Add(Me.Label7)
        Me.gbxPalletDetails.Controls.Add(Me.txtCartonsPerPallet)
        Me.gbxPalletDetails.Controls.Add(Me.dgPalletDetails)
        Me.gbxPalletDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!, System.Drawing.FontStyle.Bold)
        Me.gbxPalletDetails.Location = New System.Drawing.Point(525, 161)
        Me.gbxPalletDetails.Name = "gbxPalletDetails"
        Me.gbxPalletDetails.Size = New System.Drawing.Size(486, 584)
        Me.gbxPalletDetails.TabIndex = 33
        Me.gbxPalletDetails.TabStop = false
        Me.gbxPalletDetails.Text = "Pallet Details"
        '
        'lblCartonCount
        '
        Me.lblCartonCount.AutoSize = true
        Me.lblCartonCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblCartonCount.ForeColor = System.Drawing.Color.Red
        Me.lblCartonCount.Location = New System.Drawing.Point(137, 66)
        Me.lblCartonCount.Name = "lblCartonCount"
        Me.lblCartonCount.Size = New System.Drawing.Size(33, 25)
        Me.lblCartonCount.TabIndex = 37
        Me.lblCartonCount.Text = "..."
        '
        'Label1
        '
        Me.Label1.AutoSize = true
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label1.Location = New System.Drawing.Point(24, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 16)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Carton Count:"
        '
        'Label7
        '
        Me.Label7.AutoSize = true
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label7.Location = New System.Drawing.Point(24, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(109, 16)
        Me.Label7.TabIndex = 37
        Me.Label7.Text = "Cartons/Pallet:"
        '
        'txtCartonsPerPallet
        '
        Me.txtCartonsPerPallet.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.txtCartonsPerPallet.Location = New System.Drawing.Point(140, 29)
        Me.txtCartonsPerPallet.Name = "txtCartonsPerPallet"
        Me.txtCartonsPerPallet.Size = New System.Drawing.Size(119, 31)
        Me.txtCartonsPerPallet.TabIndex = 36
        '
        'dgPalletDetails
        '
        Me.dgPalletDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance21.BackColor = System.Drawing.SystemColors.Window
        Appearance21.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgPalletDetails.DisplayLayout.Appearance = Appearance21
        Me.dgPalletDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgPalletDetails.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance22.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance22.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance22.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance22.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPalletDetails.DisplayLayout.GroupByBox.Appearance = Appearance22
        Appearance23.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPalletDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance23
        Me.dgPalletDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance24.BackColor2 = System.Drawing.SystemColors.Control
        Appearance24.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance24.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPalletDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance24
        Me.dgPalletDetails.DisplayLayout.MaxColScrollRegions = 1
        Me.dgPalletDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPalletDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance25
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgPalletDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.dgPalletDetails.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.dgPalletDetails.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPalletDetails.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPalletDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgPalletDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance26.BackColor = System.Drawing.SystemColors.Window
        Me.dgPalletDetails.DisplayLayout.Override.CardAreaAppearance = Appearance26
        Appearance27.BorderColor = System.Drawing.Color.Silver
        Appearance27.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgPalletDetails.DisplayLayout.Override.CellAppearance = Appearance27
        Me.dgPalletDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgPalletDetails.DisplayLayout.Override.CellPadding = 0
        Appearance28.BackColor = System.Drawing.SystemColors.Control
        Appearance28.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance28.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPalletDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance28
        Appearance29.TextHAlignAsString = "Left"
        Me.dgPalletDetails.DisplayLayout.Override.HeaderAppearance = Appearance29
        Me.dgPalletDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgPalletDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Appearance31.BorderColor = System.Drawing.Color.Silver
        Me.dgPalletDetails.DisplayLayout.Override.RowAppearance = Appearance31
        Me.dgPalletDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPalletDetails.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance32.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgPalletDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance32
        Me.dgPalletDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgPalletDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgPalletDetails.Location = New System.Drawing.Point(5, 124)
        Me.dgPalletDetails.Name = "dgPalletDetails"
        Me.dgPalletDetails.Size = New System.Drawing.Size(475, 454)
        Me.dgPalletDetails.TabIndex = 12
        Me.dgPalletDetails.Text = "dgProducts"
        '
        'tmrSensorPollTime
        '
        Me.tmrSensorPollTime.Interval = 1
        '
        'btnLogout
        '
        Me.btnLogout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnLogout.Location = New System.Drawing.Point(10, 13)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(180, 43)
        Me.btnLogout.TabIndex = 149
        Me.btnLogout.Text = "Log Out"
        Me.btnLogout.UseVisualStyleBackColor = true
        '
        'btnExit
        '
        Me.btnExit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnExit.Location = New System.Drawing.Point(821, 13)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(175, 43)
        Me.btnExit.TabIndex = 146
        Me.btnExit.Text = "Exit Application"
        Me.btnExit.UseVisualStyleBackColor = true
        '
        'grbControl
        '
        Me.grbControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grbControl.Controls.Add(Me.lblMsg)
        Me.grbControl.Controls.Add(Me.btnLogout)
        Me.grbControl.Controls.Add(Me.btnExit)
        Me.grbControl.Location = New System.Drawing.Point(9, 7)
        Me.grbControl.Name = "grbControl"
        Me.grbControl.Size = New System.Drawing.Size(1002, 64)
        Me.grbControl.TabIndex = 151
        Me.grbControl.TabStop = false
        '
        'lblMsg
        '
        Me.lblMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblMsg.ForeColor = System.Drawing.Color.Red
        Me.lblMsg.Location = New System.Drawing.Point(231, 13)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(570, 43)
        Me.lblMsg.TabIndex = 150
        Me.lblMsg.Text = "..."
        '
        'gbxPallets
        '
        Me.gbxPallets.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.gbxPallets.Controls.Add(Me.btnClearAlarm)
        Me.gbxPallets.Controls.Add(Me.btnRefreshScanner)
        Me.gbxPallets.Controls.Add(Me.btnRefreshList)
        Me.gbxPallets.Controls.Add(Me.lblTotalPallets)
        Me.gbxPallets.Controls.Add(Me.btnRePrintPallet)
        Me.gbxPallets.Controls.Add(Me.btnReprintLastPallet)
        Me.gbxPallets.Controls.Add(Me.dgPallet)
        Me.gbxPallets.Font = New System.Drawing.Font("Microsoft Sans Serif", 10!, System.Drawing.FontStyle.Bold)
        Me.gbxPallets.Location = New System.Drawing.Point(9, 161)
        Me.gbxPallets.Name = "gbxPallets"
        Me.gbxPallets.Size = New System.Drawing.Size(510, 586)
        Me.gbxPallets.TabIndex = 152
        Me.gbxPallets.TabStop = false
        Me.gbxPallets.Text = "Open Pallets"
        '
        'btnClearAlarm
        '
        Me.btnClearAlarm.BackColor = System.Drawing.Color.Green
        Me.btnClearAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnClearAlarm.ForeColor = System.Drawing.Color.White
        Me.btnClearAlarm.Location = New System.Drawing.Point(15, 20)
        Me.btnClearAlarm.Name = "btnClearAlarm"
        Me.btnClearAlarm.Size = New System.Drawing.Size(127, 45)
        Me.btnClearAlarm.TabIndex = 33
        Me.btnClearAlarm.Text = "Clear Alarm"
        Me.btnClearAlarm.UseVisualStyleBackColor = false
        Me.btnClearAlarm.Visible = false
        '
        'btnRefreshScanner
        '
        Me.btnRefreshScanner.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnRefreshScanner.Location = New System.Drawing.Point(148, 71)
        Me.btnRefreshScanner.Name = "btnRefreshScanner"
        Me.btnRefreshScanner.Size = New System.Drawing.Size(175, 45)
        Me.btnRefreshScanner.TabIndex = 32
        Me.btnRefreshScanner.Text = "Refresh Scanner"
        Me.btnRefreshScanner.UseVisualStyleBackColor = true
        '
        'btnRefreshList
        '
        Me.btnRefreshList.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.btnRefreshList.Location = New System.Drawing.Point(148, 20)
        Me.btnRefreshList.Name = "btnRefreshList"
        Me.btnRefreshList.Size = New System.Drawing.Size(175, 45)
        Me.btnRefreshList.TabIndex = 32
        Me.btnRefreshList.Text = "Refresh List"
        Me.btnRefreshList.UseVisualStyleBackColor = true
        '
        'lblTotalPallets
        '
        Me.lblTotalPallets.AutoSize = true
        Me.lblTotalPallets.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.lblTotalPallets.Location = New System.Drawing.Point(6, 93)
        Me.lblTotalPallets.Name = "lblTotalPallets"
        Me.lblTotalPallets.Size = New System.Drawing.Size(33, 25)
        Me.lblTotalPallets.TabIndex = 30
        Me.lblTotalPallets.Text = "..."
        '
        'btnRePrintPallet
        '
        Me.btnRePrintPallet.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnRePrintPallet.Location = New System.Drawing.Point(329, 20)
        Me.btnRePrintPallet.Name = "btnRePrintPallet"
        Me.btnRePrintPallet.Size = New System.Drawing.Size(175, 45)
        Me.btnRePrintPallet.TabIndex = 13
        Me.btnRePrintPallet.Text = "Reprint Pallet"
        Me.btnRePrintPallet.UseVisualStyleBackColor = true
        '
        'dgPallet
        '
        Me.dgPallet.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom)  _
            Or System.Windows.Forms.AnchorStyles.Left)  _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Appearance33.BackColor = System.Drawing.SystemColors.Window
        Appearance33.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgPallet.DisplayLayout.Appearance = Appearance33
        Me.dgPallet.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgPallet.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance34.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance34.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance34.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance34.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPallet.DisplayLayout.GroupByBox.Appearance = Appearance34
        Appearance35.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPallet.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance35
        Me.dgPallet.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance36.BackColor2 = System.Drawing.SystemColors.Control
        Appearance36.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance36.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPallet.DisplayLayout.GroupByBox.PromptAppearance = Appearance36
        Me.dgPallet.DisplayLayout.MaxColScrollRegions = 1
        Me.dgPallet.DisplayLayout.MaxRowScrollRegions = 1
        Appearance37.BackColor = System.Drawing.SystemColors.Window
        Appearance37.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPallet.DisplayLayout.Override.ActiveCellAppearance = Appearance37
        Appearance38.BackColor = System.Drawing.SystemColors.Highlight
        Appearance38.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgPallet.DisplayLayout.Override.ActiveRowAppearance = Appearance38
        Me.dgPallet.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.dgPallet.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPallet.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPallet.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgPallet.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance39.BackColor = System.Drawing.SystemColors.Window
        Me.dgPallet.DisplayLayout.Override.CardAreaAppearance = Appearance39
        Appearance40.BorderColor = System.Drawing.Color.Silver
        Appearance40.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgPallet.DisplayLayout.Override.CellAppearance = Appearance40
        Me.dgPallet.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgPallet.DisplayLayout.Override.CellPadding = 0
        Appearance41.BackColor = System.Drawing.SystemColors.Control
        Appearance41.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance41.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance41.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance41.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPallet.DisplayLayout.Override.GroupByRowAppearance = Appearance41
        Appearance42.TextHAlignAsString = "Left"
        Me.dgPallet.DisplayLayout.Override.HeaderAppearance = Appearance42
        Me.dgPallet.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgPallet.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance43.BackColor = System.Drawing.SystemColors.Window
        Appearance43.BorderColor = System.Drawing.Color.Silver
        Me.dgPallet.DisplayLayout.Override.RowAppearance = Appearance43
        Me.dgPallet.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPallet.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance44.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgPallet.DisplayLayout.Override.TemplateAddRowAppearance = Appearance44
        Me.dgPallet.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgPallet.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgPallet.Location = New System.Drawing.Point(5, 124)
        Me.dgPallet.Name = "dgPallet"
        Me.dgPallet.Size = New System.Drawing.Size(499, 456)
        Me.dgPallet.TabIndex = 12
        Me.dgPallet.Text = "Pallets"
        '
        'tmrWarning
        '
        Me.tmrWarning.Interval = 1000
        '
        'lblMsg2
        '
        Me.lblMsg2.AutoSize = true
        Me.lblMsg2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblMsg2.ForeColor = System.Drawing.Color.Red
        Me.lblMsg2.Location = New System.Drawing.Point(153, 56)
        Me.lblMsg2.Name = "lblMsg2"
        Me.lblMsg2.Size = New System.Drawing.Size(144, 16)
        Me.lblMsg2.TabIndex = 148
        Me.lblMsg2.Text = "Scanner not connected"
        '
        'frmPalletBuild
        '
        Me.AcceptButton = Me.btnEnterSerialNo
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 749)
        Me.Controls.Add(Me.gbxPallets)
        Me.Controls.Add(Me.grbControl)
        Me.Controls.Add(Me.gbxPalletDetails)
        Me.Controls.Add(Me.gbxProductSelection)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.MinimizeBox = false
        Me.Name = "frmPalletBuild"
        Me.Text = "Auto Pallet Building"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gbxProductSelection.ResumeLayout(false)
        Me.gbxProductSelection.PerformLayout
        Me.gbxPalletDetails.ResumeLayout(false)
        Me.gbxPalletDetails.PerformLayout
        CType(Me.dgPalletDetails,System.ComponentModel.ISupportInitialize).EndInit
        Me.grbControl.ResumeLayout(false)
        Me.gbxPallets.ResumeLayout(false)
        Me.gbxPallets.PerformLayout
        CType(Me.dgPallet,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub

    Friend WithEvents gbxProductSelection As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemoveCarton As System.Windows.Forms.Button
    Friend WithEvents btnReprintLastPallet As System.Windows.Forms.Button
    Friend WithEvents btnPrintPartialPallet As System.Windows.Forms.Button
    Friend WithEvents gbxPalletDetails As System.Windows.Forms.GroupBox
    Friend WithEvents tmrSensorPollTime As System.Windows.Forms.Timer
    Friend WithEvents dgPalletDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnLogout As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents grbControl As System.Windows.Forms.GroupBox
    Friend WithEvents txtCartonSerialNo As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblPalletWeight As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents gbxPallets As System.Windows.Forms.GroupBox
    Friend WithEvents dgPallet As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCartonsPerPallet As System.Windows.Forms.TextBox
    Friend WithEvents lblCartonCount As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRePrintPallet As System.Windows.Forms.Button
    Friend WithEvents lblTotalPallets As System.Windows.Forms.Label
    Friend WithEvents btnRefreshList As System.Windows.Forms.Button
    Friend WithEvents btnEnterSerialNo As System.Windows.Forms.Button
    Friend WithEvents btnRefreshScanner As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnClearAlarm As System.Windows.Forms.Button
    Friend WithEvents tmrWarning As System.Windows.Forms.Timer
    Friend WithEvents lblMsg2 As System.Windows.Forms.Label

End Class
