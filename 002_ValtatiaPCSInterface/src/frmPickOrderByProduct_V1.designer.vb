Partial Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Appearance1 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance2 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance3 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance4 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance5 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance6 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance7 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance8 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance9 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance10 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance11 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance12 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance13 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance14 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance15 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance16 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance17 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance18 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance19 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance20 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance21 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance22 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance23 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance24 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance25 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance26 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance27 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance28 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance29 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance30 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance31 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance32 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance33 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance34 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance35 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Dim Appearance36 As Infragistics.Win.Appearance = New Infragistics.Win.Appearance()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnSendUpdate = New System.Windows.Forms.Button()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSchedule = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.cmbSubGroup = New System.Windows.Forms.ComboBox()
        Me.lblSubGroup = New System.Windows.Forms.Label()
        Me.lblProductCount = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbLocation = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbRun = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grdPendingProductOrders = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.grdPendingOrderDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnSearchOrder = New System.Windows.Forms.Button()
        Me.btnAdjustWGT = New System.Windows.Forms.Button()
        Me.btnAdjustQty = New System.Windows.Forms.Button()
        Me.btnResetLinePick = New System.Windows.Forms.Button()
        Me.dgvProducts = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnUseCurrent = New System.Windows.Forms.Button()
        Me.btnChangeProductItemsWeight = New System.Windows.Forms.Button()
        Me.btnPrintPartialCarton = New System.Windows.Forms.Button()
        Me.btnClearProductItems = New System.Windows.Forms.Button()
        Me.btnReprintProductCarton = New System.Windows.Forms.Button()
        Me.btnChangeProductItems = New System.Windows.Forms.Button()
        Me.btnBypassFirstPrinter = New System.Windows.Forms.Button()
        Me.lblCutomerDescription = New System.Windows.Forms.Label()
        Me.txtCustomerCode = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtPacksPerCarton = New System.Windows.Forms.TextBox()
        Me.btnFreshFrozen = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPackageOffset = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPackage = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtPackTare = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtItemsPerPack = New System.Windows.Forms.TextBox()
        Me.btnLabelFormat = New System.Windows.Forms.Button()
        Me.gbxProductItems = New System.Windows.Forms.GroupBox()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.lblProductCodeEspera = New System.Windows.Forms.Label()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.btnRetailReady = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblOrderNote = New System.Windows.Forms.Label()
        Me.btnTraySize = New System.Windows.Forms.Button()
        Me.btnTest2 = New System.Windows.Forms.Button()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.tmrLockingOrder = New System.Windows.Forms.Timer(Me.components)
        Me.btnDownloadProducts = New System.Windows.Forms.Button()
        Me.btnLogout = New System.Windows.Forms.Button()
        CType(Me.grdPendingProductOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPendingOrderDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxProductItems.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnConnect
        '
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(420, 5)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(142, 43)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDisconnect.Location = New System.Drawing.Point(420, 5)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(142, 43)
        Me.btnDisconnect.TabIndex = 1
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSend.Location = New System.Drawing.Point(568, 5)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(142, 43)
        Me.btnSend.TabIndex = 4
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(863, 5)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(142, 43)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "Exit Application"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnSendUpdate
        '
        Me.btnSendUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendUpdate.Location = New System.Drawing.Point(716, 5)
        Me.btnSendUpdate.Name = "btnSendUpdate"
        Me.btnSendUpdate.Size = New System.Drawing.Size(142, 43)
        Me.btnSendUpdate.TabIndex = 22
        Me.btnSendUpdate.Text = "Send + Update"
        Me.btnSendUpdate.UseVisualStyleBackColor = True
        Me.btnSendUpdate.Visible = False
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
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(756, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 24)
        Me.Label4.TabIndex = 60
        Me.Label4.Text = "END:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(435, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 24)
        Me.Label3.TabIndex = 59
        Me.Label3.Text = "START:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpEndDate.Location = New System.Drawing.Point(816, 21)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(178, 31)
        Me.dtpEndDate.TabIndex = 58
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpStartDate.Location = New System.Drawing.Point(528, 21)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Size = New System.Drawing.Size(178, 31)
        Me.dtpStartDate.TabIndex = 57
        '
        'btnRefresh
        '
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(221, 19)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(180, 43)
        Me.btnRefresh.TabIndex = 56
        Me.btnRefresh.Text = "REFRESH"
        '
        'cmbSubGroup
        '
        Me.cmbSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSubGroup.Location = New System.Drawing.Point(816, 69)
        Me.cmbSubGroup.Name = "cmbSubGroup"
        Me.cmbSubGroup.Size = New System.Drawing.Size(178, 28)
        Me.cmbSubGroup.TabIndex = 69
        '
        'lblSubGroup
        '
        Me.lblSubGroup.AutoSize = True
        Me.lblSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubGroup.Location = New System.Drawing.Point(727, 75)
        Me.lblSubGroup.Name = "lblSubGroup"
        Me.lblSubGroup.Size = New System.Drawing.Size(79, 16)
        Me.lblSubGroup.TabIndex = 68
        Me.lblSubGroup.Text = "SUB GRP:"
        '
        'lblProductCount
        '
        Me.lblProductCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductCount.Location = New System.Drawing.Point(120, 75)
        Me.lblProductCount.Name = "lblProductCount"
        Me.lblProductCount.Size = New System.Drawing.Size(47, 16)
        Me.lblProductCount.TabIndex = 67
        Me.lblProductCount.Text = "0"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(430, 75)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 16)
        Me.Label9.TabIndex = 66
        Me.Label9.Text = "LOCATION:"
        '
        'cmbLocation
        '
        Me.cmbLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLocation.Location = New System.Drawing.Point(528, 69)
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Size = New System.Drawing.Size(178, 28)
        Me.cmbLocation.TabIndex = 65
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(173, 75)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(45, 16)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "RUN:"
        '
        'cmbRun
        '
        Me.cmbRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRun.Location = New System.Drawing.Point(221, 69)
        Me.cmbRun.Name = "cmbRun"
        Me.cmbRun.Size = New System.Drawing.Size(180, 28)
        Me.cmbRun.TabIndex = 63
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 16)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "PRODUCTS:"
        '
        'grdPendingProductOrders
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdPendingProductOrders.DisplayLayout.Appearance = Appearance1
        Me.grdPendingProductOrders.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.grdPendingProductOrders.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdPendingProductOrders.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPendingProductOrders.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPendingProductOrders.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.grdPendingProductOrders.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPendingProductOrders.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.grdPendingProductOrders.DisplayLayout.MaxColScrollRegions = 1
        Me.grdPendingProductOrders.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdPendingProductOrders.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdPendingProductOrders.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.grdPendingProductOrders.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdPendingProductOrders.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.grdPendingProductOrders.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdPendingProductOrders.DisplayLayout.Override.CellAppearance = Appearance8
        Me.grdPendingProductOrders.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.grdPendingProductOrders.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPendingProductOrders.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.grdPendingProductOrders.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.grdPendingProductOrders.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.grdPendingProductOrders.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.grdPendingProductOrders.DisplayLayout.Override.RowAppearance = Appearance11
        Me.grdPendingProductOrders.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdPendingProductOrders.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdPendingProductOrders.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.grdPendingProductOrders.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdPendingProductOrders.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdPendingProductOrders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPendingProductOrders.Location = New System.Drawing.Point(10, 103)
        Me.grdPendingProductOrders.Name = "grdPendingProductOrders"
        Me.grdPendingProductOrders.Size = New System.Drawing.Size(581, 222)
        Me.grdPendingProductOrders.TabIndex = 70
        Me.grdPendingProductOrders.Text = "UltraGrid1"
        '
        'grdPendingOrderDetails
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.grdPendingOrderDetails.DisplayLayout.Appearance = Appearance13
        Me.grdPendingOrderDetails.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.grdPendingOrderDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.grdPendingOrderDetails.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPendingOrderDetails.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPendingOrderDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.grdPendingOrderDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.grdPendingOrderDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.grdPendingOrderDetails.DisplayLayout.MaxColScrollRegions = 1
        Me.grdPendingOrderDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grdPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.grdPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.grdPendingOrderDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.grdPendingOrderDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.grdPendingOrderDetails.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.grdPendingOrderDetails.DisplayLayout.Override.CellAppearance = Appearance20
        Me.grdPendingOrderDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.grdPendingOrderDetails.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.grdPendingOrderDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.grdPendingOrderDetails.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.grdPendingOrderDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
        Me.grdPendingOrderDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.grdPendingOrderDetails.DisplayLayout.Override.RowAppearance = Appearance23
        Me.grdPendingOrderDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Me.grdPendingOrderDetails.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Single
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grdPendingOrderDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.grdPendingOrderDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.grdPendingOrderDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.grdPendingOrderDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grdPendingOrderDetails.Location = New System.Drawing.Point(597, 103)
        Me.grdPendingOrderDetails.Name = "grdPendingOrderDetails"
        Me.grdPendingOrderDetails.Size = New System.Drawing.Size(397, 222)
        Me.grdPendingOrderDetails.TabIndex = 70
        Me.grdPendingOrderDetails.Text = "UltraGrid1"
        '
        'btnSearchOrder
        '
        Me.btnSearchOrder.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchOrder.Location = New System.Drawing.Point(668, 355)
        Me.btnSearchOrder.Name = "btnSearchOrder"
        Me.btnSearchOrder.Size = New System.Drawing.Size(153, 48)
        Me.btnSearchOrder.TabIndex = 109
        Me.btnSearchOrder.Text = "SEARCH PRODUCT"
        '
        'btnAdjustWGT
        '
        Me.btnAdjustWGT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustWGT.Location = New System.Drawing.Point(827, 407)
        Me.btnAdjustWGT.Name = "btnAdjustWGT"
        Me.btnAdjustWGT.Size = New System.Drawing.Size(76, 48)
        Me.btnAdjustWGT.TabIndex = 82
        Me.btnAdjustWGT.Text = "ADJUST WGT PICKED"
        '
        'btnAdjustQty
        '
        Me.btnAdjustQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustQty.Location = New System.Drawing.Point(907, 407)
        Me.btnAdjustQty.Name = "btnAdjustQty"
        Me.btnAdjustQty.Size = New System.Drawing.Size(87, 48)
        Me.btnAdjustQty.TabIndex = 81
        Me.btnAdjustQty.Text = "ADJUST QTY PICKED"
        '
        'btnResetLinePick
        '
        Me.btnResetLinePick.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetLinePick.Location = New System.Drawing.Point(827, 355)
        Me.btnResetLinePick.Name = "btnResetLinePick"
        Me.btnResetLinePick.Size = New System.Drawing.Size(76, 48)
        Me.btnResetLinePick.TabIndex = 83
        Me.btnResetLinePick.Text = "RESET LINE PICK"
        '
        'dgvProducts
        '
        Appearance25.BackColor = System.Drawing.SystemColors.Window
        Appearance25.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgvProducts.DisplayLayout.Appearance = Appearance25
        Me.dgvProducts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgvProducts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance26.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance26.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance26.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance26.BorderColor = System.Drawing.SystemColors.Window
        Me.dgvProducts.DisplayLayout.GroupByBox.Appearance = Appearance26
        Appearance27.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgvProducts.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance27
        Me.dgvProducts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance28.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance28.BackColor2 = System.Drawing.SystemColors.Control
        Appearance28.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance28.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgvProducts.DisplayLayout.GroupByBox.PromptAppearance = Appearance28
        Me.dgvProducts.DisplayLayout.MaxColScrollRegions = 1
        Me.dgvProducts.DisplayLayout.MaxRowScrollRegions = 1
        Appearance29.BackColor = System.Drawing.SystemColors.Window
        Appearance29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvProducts.DisplayLayout.Override.ActiveCellAppearance = Appearance29
        Appearance30.BackColor = System.Drawing.SystemColors.Highlight
        Appearance30.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgvProducts.DisplayLayout.Override.ActiveRowAppearance = Appearance30
        Me.dgvProducts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgvProducts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance31.BackColor = System.Drawing.SystemColors.Window
        Me.dgvProducts.DisplayLayout.Override.CardAreaAppearance = Appearance31
        Appearance32.BorderColor = System.Drawing.Color.Silver
        Appearance32.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgvProducts.DisplayLayout.Override.CellAppearance = Appearance32
        Me.dgvProducts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
        Me.dgvProducts.DisplayLayout.Override.CellPadding = 0
        Appearance33.BackColor = System.Drawing.SystemColors.Control
        Appearance33.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance33.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance33.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance33.BorderColor = System.Drawing.SystemColors.Window
        Me.dgvProducts.DisplayLayout.Override.GroupByRowAppearance = Appearance33
        Appearance34.TextHAlignAsString = "Left"
        Me.dgvProducts.DisplayLayout.Override.HeaderAppearance = Appearance34
        Me.dgvProducts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgvProducts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance35.BackColor = System.Drawing.SystemColors.Window
        Appearance35.BorderColor = System.Drawing.Color.Silver
        Me.dgvProducts.DisplayLayout.Override.RowAppearance = Appearance35
        Me.dgvProducts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance36.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgvProducts.DisplayLayout.Override.TemplateAddRowAppearance = Appearance36
        Me.dgvProducts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgvProducts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgvProducts.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.Horizontal
        Me.dgvProducts.Location = New System.Drawing.Point(10, 19)
        Me.dgvProducts.Name = "dgvProducts"
        Me.dgvProducts.Size = New System.Drawing.Size(691, 133)
        Me.dgvProducts.TabIndex = 118
        Me.dgvProducts.Text = "dvgProducts"
        '
        'btnUseCurrent
        '
        Me.btnUseCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUseCurrent.Location = New System.Drawing.Point(854, 19)
        Me.btnUseCurrent.Name = "btnUseCurrent"
        Me.btnUseCurrent.Size = New System.Drawing.Size(140, 43)
        Me.btnUseCurrent.TabIndex = 117
        Me.btnUseCurrent.Text = "Use Current"
        Me.btnUseCurrent.UseVisualStyleBackColor = True
        Me.btnUseCurrent.Visible = False
        '
        'btnChangeProductItemsWeight
        '
        Me.btnChangeProductItemsWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeProductItemsWeight.Location = New System.Drawing.Point(707, 105)
        Me.btnChangeProductItemsWeight.Name = "btnChangeProductItemsWeight"
        Me.btnChangeProductItemsWeight.Size = New System.Drawing.Size(140, 43)
        Me.btnChangeProductItemsWeight.TabIndex = 116
        Me.btnChangeProductItemsWeight.Text = "Change Product Packed Weight"
        Me.btnChangeProductItemsWeight.UseVisualStyleBackColor = True
        '
        'btnPrintPartialCarton
        '
        Me.btnPrintPartialCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPartialCarton.Location = New System.Drawing.Point(854, 62)
        Me.btnPrintPartialCarton.Name = "btnPrintPartialCarton"
        Me.btnPrintPartialCarton.Size = New System.Drawing.Size(140, 43)
        Me.btnPrintPartialCarton.TabIndex = 115
        Me.btnPrintPartialCarton.Text = "Print Partial Carton"
        Me.btnPrintPartialCarton.UseVisualStyleBackColor = True
        Me.btnPrintPartialCarton.Visible = False
        '
        'btnClearProductItems
        '
        Me.btnClearProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearProductItems.Location = New System.Drawing.Point(707, 19)
        Me.btnClearProductItems.Name = "btnClearProductItems"
        Me.btnClearProductItems.Size = New System.Drawing.Size(140, 43)
        Me.btnClearProductItems.TabIndex = 112
        Me.btnClearProductItems.Text = "Clear Product Packing"
        Me.btnClearProductItems.UseVisualStyleBackColor = True
        '
        'btnReprintProductCarton
        '
        Me.btnReprintProductCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReprintProductCarton.Location = New System.Drawing.Point(854, 105)
        Me.btnReprintProductCarton.Name = "btnReprintProductCarton"
        Me.btnReprintProductCarton.Size = New System.Drawing.Size(140, 43)
        Me.btnReprintProductCarton.TabIndex = 114
        Me.btnReprintProductCarton.Text = "Reprint Last Carton"
        Me.btnReprintProductCarton.UseVisualStyleBackColor = True
        '
        'btnChangeProductItems
        '
        Me.btnChangeProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeProductItems.Location = New System.Drawing.Point(707, 62)
        Me.btnChangeProductItems.Name = "btnChangeProductItems"
        Me.btnChangeProductItems.Size = New System.Drawing.Size(140, 43)
        Me.btnChangeProductItems.TabIndex = 113
        Me.btnChangeProductItems.Text = "Change Product Packed Qty"
        Me.btnChangeProductItems.UseVisualStyleBackColor = True
        '
        'btnBypassFirstPrinter
        '
        Me.btnBypassFirstPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBypassFirstPrinter.Location = New System.Drawing.Point(329, 359)
        Me.btnBypassFirstPrinter.Name = "btnBypassFirstPrinter"
        Me.btnBypassFirstPrinter.Size = New System.Drawing.Size(122, 61)
        Me.btnBypassFirstPrinter.TabIndex = 124
        Me.btnBypassFirstPrinter.Text = "BYPASS PRINTER OFF"
        Me.btnBypassFirstPrinter.UseVisualStyleBackColor = True
        '
        'lblCutomerDescription
        '
        Me.lblCutomerDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCutomerDescription.Location = New System.Drawing.Point(13, 396)
        Me.lblCutomerDescription.Name = "lblCutomerDescription"
        Me.lblCutomerDescription.Size = New System.Drawing.Size(307, 16)
        Me.lblCutomerDescription.TabIndex = 122
        Me.lblCutomerDescription.Text = "Please select..."
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomerCode.Location = New System.Drawing.Point(123, 360)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Size = New System.Drawing.Size(101, 31)
        Me.txtCustomerCode.TabIndex = 121
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(13, 369)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(97, 16)
        Me.Label13.TabIndex = 120
        Me.Label13.Text = "Config Code:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(13, 448)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 16)
        Me.Label14.TabIndex = 126
        Me.Label14.Text = "Pack/Carton:"
        '
        'txtPacksPerCarton
        '
        Me.txtPacksPerCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPacksPerCarton.Location = New System.Drawing.Point(123, 440)
        Me.txtPacksPerCarton.Name = "txtPacksPerCarton"
        Me.txtPacksPerCarton.Size = New System.Drawing.Size(101, 31)
        Me.txtPacksPerCarton.TabIndex = 125
        '
        'btnFreshFrozen
        '
        Me.btnFreshFrozen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreshFrozen.Location = New System.Drawing.Point(230, 461)
        Me.btnFreshFrozen.Name = "btnFreshFrozen"
        Me.btnFreshFrozen.Size = New System.Drawing.Size(90, 47)
        Me.btnFreshFrozen.TabIndex = 130
        Me.btnFreshFrozen.Text = "FRESH"
        Me.btnFreshFrozen.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(13, 492)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.TabIndex = 129
        Me.Label15.Text = "(days)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(13, 476)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 16)
        Me.Label16.TabIndex = 128
        Me.Label16.Text = "Offset:"
        '
        'txtPackageOffset
        '
        Me.txtPackageOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackageOffset.Location = New System.Drawing.Point(123, 477)
        Me.txtPackageOffset.Name = "txtPackageOffset"
        Me.txtPackageOffset.Size = New System.Drawing.Size(101, 31)
        Me.txtPackageOffset.TabIndex = 127
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(463, 485)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 16)
        Me.Label11.TabIndex = 138
        Me.Label11.Text = "Package:"
        '
        'txtPackage
        '
        Me.txtPackage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackage.Location = New System.Drawing.Point(550, 477)
        Me.txtPackage.Name = "txtPackage"
        Me.txtPackage.Size = New System.Drawing.Size(101, 31)
        Me.txtPackage.TabIndex = 137
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(459, 369)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 136
        Me.Label17.Text = "PackTare:"
        '
        'txtPackTare
        '
        Me.txtPackTare.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackTare.Location = New System.Drawing.Point(550, 360)
        Me.txtPackTare.Name = "txtPackTare"
        Me.txtPackTare.Size = New System.Drawing.Size(101, 31)
        Me.txtPackTare.TabIndex = 133
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(459, 448)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 16)
        Me.Label18.TabIndex = 132
        Me.Label18.Text = "Items/Pack:"
        '
        'txtItemsPerPack
        '
        Me.txtItemsPerPack.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemsPerPack.Location = New System.Drawing.Point(550, 440)
        Me.txtItemsPerPack.Name = "txtItemsPerPack"
        Me.txtItemsPerPack.Size = New System.Drawing.Size(101, 31)
        Me.txtItemsPerPack.TabIndex = 131
        '
        'btnLabelFormat
        '
        Me.btnLabelFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelFormat.Location = New System.Drawing.Point(329, 433)
        Me.btnLabelFormat.Name = "btnLabelFormat"
        Me.btnLabelFormat.Size = New System.Drawing.Size(122, 75)
        Me.btnLabelFormat.TabIndex = 139
        Me.btnLabelFormat.Text = "Generic Label"
        Me.btnLabelFormat.UseVisualStyleBackColor = True
        '
        'gbxProductItems
        '
        Me.gbxProductItems.Controls.Add(Me.lblPrompt)
        Me.gbxProductItems.Controls.Add(Me.dgvProducts)
        Me.gbxProductItems.Controls.Add(Me.btnChangeProductItems)
        Me.gbxProductItems.Controls.Add(Me.btnReprintProductCarton)
        Me.gbxProductItems.Controls.Add(Me.btnClearProductItems)
        Me.gbxProductItems.Controls.Add(Me.btnPrintPartialCarton)
        Me.gbxProductItems.Controls.Add(Me.btnChangeProductItemsWeight)
        Me.gbxProductItems.Controls.Add(Me.btnUseCurrent)
        Me.gbxProductItems.Location = New System.Drawing.Point(9, 575)
        Me.gbxProductItems.Name = "gbxProductItems"
        Me.gbxProductItems.Size = New System.Drawing.Size(1002, 162)
        Me.gbxProductItems.TabIndex = 140
        Me.gbxProductItems.TabStop = False
        Me.gbxProductItems.Text = "Carton Items"
        '
        'lblPrompt
        '
        Me.lblPrompt.AutoSize = True
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(187, -2)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(287, 16)
        Me.lblPrompt.TabIndex = 120
        Me.lblPrompt.Text = "Please Wait Sending Data To Espera ... "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblPrice)
        Me.GroupBox2.Controls.Add(Me.lblProductCodeEspera)
        Me.GroupBox2.Controls.Add(Me.txtProductCode)
        Me.GroupBox2.Controls.Add(Me.btnRetailReady)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.btnRefresh)
        Me.GroupBox2.Controls.Add(Me.dtpStartDate)
        Me.GroupBox2.Controls.Add(Me.btnLabelFormat)
        Me.GroupBox2.Controls.Add(Me.dtpEndDate)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.txtPackage)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cmbRun)
        Me.GroupBox2.Controls.Add(Me.txtPackTare)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.cmbLocation)
        Me.GroupBox2.Controls.Add(Me.txtItemsPerPack)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.btnFreshFrozen)
        Me.GroupBox2.Controls.Add(Me.lblProductCount)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.lblSubGroup)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Controls.Add(Me.cmbSubGroup)
        Me.GroupBox2.Controls.Add(Me.txtPackageOffset)
        Me.GroupBox2.Controls.Add(Me.grdPendingProductOrders)
        Me.GroupBox2.Controls.Add(Me.Label14)
        Me.GroupBox2.Controls.Add(Me.grdPendingOrderDetails)
        Me.GroupBox2.Controls.Add(Me.txtPacksPerCarton)
        Me.GroupBox2.Controls.Add(Me.btnBypassFirstPrinter)
        Me.GroupBox2.Controls.Add(Me.lblOrderNote)
        Me.GroupBox2.Controls.Add(Me.lblCutomerDescription)
        Me.GroupBox2.Controls.Add(Me.btnTraySize)
        Me.GroupBox2.Controls.Add(Me.btnTest2)
        Me.GroupBox2.Controls.Add(Me.btnTest)
        Me.GroupBox2.Controls.Add(Me.btnResetLinePick)
        Me.GroupBox2.Controls.Add(Me.txtCustomerCode)
        Me.GroupBox2.Controls.Add(Me.btnAdjustQty)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.btnAdjustWGT)
        Me.GroupBox2.Controls.Add(Me.btnSearchOrder)
        Me.GroupBox2.Location = New System.Drawing.Point(9, 54)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1002, 515)
        Me.GroupBox2.TabIndex = 141
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Product Selection"
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(674, 478)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(40, 25)
        Me.lblPrice.TabIndex = 144
        Me.lblPrice.Text = " ..."
        '
        'lblProductCodeEspera
        '
        Me.lblProductCodeEspera.AutoSize = True
        Me.lblProductCodeEspera.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductCodeEspera.Location = New System.Drawing.Point(13, 420)
        Me.lblProductCodeEspera.Name = "lblProductCodeEspera"
        Me.lblProductCodeEspera.Size = New System.Drawing.Size(91, 16)
        Me.lblProductCodeEspera.TabIndex = 143
        Me.lblProductCodeEspera.Text = "Espera PID:"
        '
        'txtProductCode
        '
        Me.txtProductCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductCode.Location = New System.Drawing.Point(668, 415)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(74, 31)
        Me.txtProductCode.TabIndex = 142
        Me.txtProductCode.Visible = False
        '
        'btnRetailReady
        '
        Me.btnRetailReady.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetailReady.Location = New System.Drawing.Point(907, 462)
        Me.btnRetailReady.Name = "btnRetailReady"
        Me.btnRetailReady.Size = New System.Drawing.Size(87, 43)
        Me.btnRetailReady.TabIndex = 141
        Me.btnRetailReady.Text = "DISABLED"
        Me.btnRetailReady.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(668, 461)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 140
        Me.Label6.Text = "Price:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(785, 476)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 16)
        Me.Label2.TabIndex = 140
        Me.Label2.Text = "Retail Ready:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(459, 407)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 16)
        Me.Label8.TabIndex = 136
        Me.Label8.Text = "Tray Size:"
        '
        'lblOrderNote
        '
        Me.lblOrderNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrderNote.ForeColor = System.Drawing.Color.Black
        Me.lblOrderNote.Location = New System.Drawing.Point(13, 328)
        Me.lblOrderNote.Name = "lblOrderNote"
        Me.lblOrderNote.Size = New System.Drawing.Size(829, 24)
        Me.lblOrderNote.TabIndex = 72
        Me.lblOrderNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnTraySize
        '
        Me.btnTraySize.BackColor = System.Drawing.SystemColors.Control
        Me.btnTraySize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnTraySize.Location = New System.Drawing.Point(550, 397)
        Me.btnTraySize.Name = "btnTraySize"
        Me.btnTraySize.Size = New System.Drawing.Size(101, 37)
        Me.btnTraySize.TabIndex = 83
        Me.btnTraySize.Text = "Default tray"
        Me.btnTraySize.UseVisualStyleBackColor = False
        '
        'btnTest2
        '
        Me.btnTest2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest2.Location = New System.Drawing.Point(952, 355)
        Me.btnTest2.Name = "btnTest2"
        Me.btnTest2.Size = New System.Drawing.Size(42, 48)
        Me.btnTest2.TabIndex = 83
        Me.btnTest2.Text = "T2"
        Me.btnTest2.Visible = False
        '
        'btnTest
        '
        Me.btnTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTest.Location = New System.Drawing.Point(909, 355)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(42, 48)
        Me.btnTest.TabIndex = 83
        Me.btnTest.Text = "T1"
        Me.btnTest.Visible = False
        '
        'tmrLockingOrder
        '
        Me.tmrLockingOrder.Interval = 5000
        '
        'btnDownloadProducts
        '
        Me.btnDownloadProducts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownloadProducts.Location = New System.Drawing.Point(230, 5)
        Me.btnDownloadProducts.Name = "btnDownloadProducts"
        Me.btnDownloadProducts.Size = New System.Drawing.Size(180, 43)
        Me.btnDownloadProducts.TabIndex = 142
        Me.btnDownloadProducts.Text = "Download Products"
        Me.btnDownloadProducts.UseVisualStyleBackColor = True
        '
        'btnLogout
        '
        Me.btnLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogout.Location = New System.Drawing.Point(25, 5)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(180, 43)
        Me.btnLogout.TabIndex = 143
        Me.btnLogout.Text = "Log Out"
        Me.btnLogout.UseVisualStyleBackColor = True
        Me.btnLogout.Visible = False
        '
        'frmPickOrderByProduct_V1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 749)
        Me.Controls.Add(Me.btnLogout)
        Me.Controls.Add(Me.btnDownloadProducts)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.gbxProductItems)
        Me.Controls.Add(Me.btnSendUpdate)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.btnSend)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPickOrderByProduct"
        Me.Text = "PCS - Espera Interface"
        CType(Me.grdPendingProductOrders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPendingOrderDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProducts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxProductItems.ResumeLayout(False)
        Me.gbxProductItems.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
