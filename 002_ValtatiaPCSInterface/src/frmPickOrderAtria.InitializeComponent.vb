Option Strict On
Option Explicit On
Imports System.ComponentModel

Imports Valtatia.Barcoding
Imports Valtatia.Logging
Imports Valtatia.PCSInterface.BalanceHelper
Imports Valtatia.PCSInterface.DataHelper
Imports System.Threading
Imports Valtatia.PCSInterface.NCR
Imports Valtatia.XmlFunctions
Imports Microsoft.ApplicationBlocks.Data
Imports Neodynamic.SDK.ThermalLabel
Imports UnifiedAutomation.UaBase
Imports UnifiedAutomation.UaClient

Partial Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPickOrderAtria))
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.dtpEndDate = New System.Windows.Forms.DateTimePicker()
        Me.dtpStartDate = New System.Windows.Forms.DateTimePicker()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.cmbSubGroup = New System.Windows.Forms.ComboBox()
        Me.lblSubGroup = New System.Windows.Forms.Label()
        Me.lblOrdersCount = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbLocation = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbRun = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dgPendingOrders = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.dgPendingOrderDetails = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnSearch = New System.Windows.Forms.Button()
        Me.btnAdjustWGT = New System.Windows.Forms.Button()
        Me.btnAdjustQty = New System.Windows.Forms.Button()
        Me.btnResetLinePick = New System.Windows.Forms.Button()
        Me.btnFreshFrozen = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPackageOffset = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtPackage = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtPackTare = New System.Windows.Forms.TextBox()
        Me.lblItemPerPackLabel = New System.Windows.Forms.Label()
        Me.txtItemsPerPack = New System.Windows.Forms.TextBox()
        Me.gbxMain = New System.Windows.Forms.GroupBox()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.btnRetailReady = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblOrderNote = New System.Windows.Forms.Label()
        Me.btnGetWeight = New System.Windows.Forms.Button()
        Me.tmrLockingOrder = New System.Windows.Forms.Timer(Me.components)
        Me.btnLogout = New System.Windows.Forms.Button()
        CType(Me.dgPendingOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgPendingOrderDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxMain.SuspendLayout()
        Me.SuspendLayout()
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
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        Me.dtpEndDate.Location = New System.Drawing.Point(816, 21)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Size = New System.Drawing.Size(178, 31)
        Me.dtpEndDate.TabIndex = 58
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CalendarFont = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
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
        'lblOrdersCount
        '
        Me.lblOrdersCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdersCount.Location = New System.Drawing.Point(76, 75)
        Me.lblOrdersCount.Name = "lblOrdersCount"
        Me.lblOrdersCount.Size = New System.Drawing.Size(63, 16)
        Me.lblOrdersCount.TabIndex = 67
        Me.lblOrdersCount.Text = "0"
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
        Me.Label1.Size = New System.Drawing.Size(57, 16)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "LINES:"
        '
        'dgPendingOrders
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgPendingOrders.DisplayLayout.Appearance = Appearance1
        Me.dgPendingOrders.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.dgPendingOrders.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgPendingOrders.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPendingOrders.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPendingOrders.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.dgPendingOrders.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPendingOrders.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.dgPendingOrders.DisplayLayout.MaxColScrollRegions = 1
        Me.dgPendingOrders.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPendingOrders.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgPendingOrders.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.dgPendingOrders.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPendingOrders.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPendingOrders.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgPendingOrders.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.dgPendingOrders.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgPendingOrders.DisplayLayout.Override.CellAppearance = Appearance8
        Me.dgPendingOrders.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgPendingOrders.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPendingOrders.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.dgPendingOrders.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.dgPendingOrders.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.[Select]
        Me.dgPendingOrders.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.dgPendingOrders.DisplayLayout.Override.RowAppearance = Appearance11
        Me.dgPendingOrders.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Me.dgPendingOrders.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.dgPendingOrders.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.dgPendingOrders.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgPendingOrders.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.dgPendingOrders.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgPendingOrders.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgPendingOrders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.dgPendingOrders.Location = New System.Drawing.Point(10, 103)
        Me.dgPendingOrders.Name = "dgPendingOrders"
        Me.dgPendingOrders.Size = New System.Drawing.Size(335, 366)
        Me.dgPendingOrders.TabIndex = 70
        '
        'dgPendingOrderDetails
        '
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgPendingOrderDetails.DisplayLayout.Appearance = Appearance13
        Me.dgPendingOrderDetails.DisplayLayout.AutoFitStyle = Infragistics.Win.UltraWinGrid.AutoFitStyle.ResizeAllColumns
        Me.dgPendingOrderDetails.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgPendingOrderDetails.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPendingOrderDetails.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPendingOrderDetails.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.dgPendingOrderDetails.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgPendingOrderDetails.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.dgPendingOrderDetails.DisplayLayout.MaxColScrollRegions = 1
        Me.dgPendingOrderDetails.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgPendingOrderDetails.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgPendingOrderDetails.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.dgPendingOrderDetails.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.dgPendingOrderDetails.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPendingOrderDetails.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgPendingOrderDetails.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgPendingOrderDetails.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.dgPendingOrderDetails.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgPendingOrderDetails.DisplayLayout.Override.CellAppearance = Appearance20
        Me.dgPendingOrderDetails.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgPendingOrderDetails.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.dgPendingOrderDetails.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.dgPendingOrderDetails.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.dgPendingOrderDetails.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.[Select]
        Me.dgPendingOrderDetails.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.dgPendingOrderDetails.DisplayLayout.Override.RowAppearance = Appearance23
        Me.dgPendingOrderDetails.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        Me.dgPendingOrderDetails.DisplayLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.dgPendingOrderDetails.DisplayLayout.Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
        Me.dgPendingOrderDetails.DisplayLayout.Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.[Single]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgPendingOrderDetails.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.dgPendingOrderDetails.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgPendingOrderDetails.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgPendingOrderDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.dgPendingOrderDetails.Location = New System.Drawing.Point(351, 103)
        Me.dgPendingOrderDetails.Name = "dgPendingOrderDetails"
        Me.dgPendingOrderDetails.Size = New System.Drawing.Size(643, 366)
        Me.dgPendingOrderDetails.TabIndex = 70
        Me.dgPendingOrderDetails.Text = "UltraGrid1"
        '
        'btnSearch
        '
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(10, 19)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(186, 43)
        Me.btnSearch.TabIndex = 109
        Me.btnSearch.Text = "SEARCH CUSTOMER"
        Me.btnSearch.Visible = False
        '
        'btnAdjustWGT
        '
        Me.btnAdjustWGT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustWGT.Location = New System.Drawing.Point(745, 495)
        Me.btnAdjustWGT.Name = "btnAdjustWGT"
        Me.btnAdjustWGT.Size = New System.Drawing.Size(76, 48)
        Me.btnAdjustWGT.TabIndex = 82
        Me.btnAdjustWGT.Text = "ADJUST WGT PICKED"
        Me.btnAdjustWGT.Visible = False
        '
        'btnAdjustQty
        '
        Me.btnAdjustQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustQty.Location = New System.Drawing.Point(827, 495)
        Me.btnAdjustQty.Name = "btnAdjustQty"
        Me.btnAdjustQty.Size = New System.Drawing.Size(76, 48)
        Me.btnAdjustQty.TabIndex = 81
        Me.btnAdjustQty.Text = "ADJUST QTY PICKED"
        Me.btnAdjustQty.Visible = False
        '
        'btnResetLinePick
        '
        Me.btnResetLinePick.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetLinePick.Location = New System.Drawing.Point(909, 495)
        Me.btnResetLinePick.Name = "btnResetLinePick"
        Me.btnResetLinePick.Size = New System.Drawing.Size(85, 48)
        Me.btnResetLinePick.TabIndex = 83
        Me.btnResetLinePick.Text = "RESET LINE PICK"
        Me.btnResetLinePick.Visible = False
        '
        'btnFreshFrozen
        '
        Me.btnFreshFrozen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreshFrozen.Location = New System.Drawing.Point(657, 549)
        Me.btnFreshFrozen.Name = "btnFreshFrozen"
        Me.btnFreshFrozen.Size = New System.Drawing.Size(82, 48)
        Me.btnFreshFrozen.TabIndex = 130
        Me.btnFreshFrozen.Text = "FRESH"
        Me.btnFreshFrozen.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(459, 565)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.TabIndex = 129
        Me.Label15.Text = "(days)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(459, 549)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(52, 16)
        Me.Label16.TabIndex = 128
        Me.Label16.Text = "Offset:"
        '
        'txtPackageOffset
        '
        Me.txtPackageOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackageOffset.Location = New System.Drawing.Point(550, 549)
        Me.txtPackageOffset.Name = "txtPackageOffset"
        Me.txtPackageOffset.Size = New System.Drawing.Size(101, 31)
        Me.txtPackageOffset.TabIndex = 127
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(459, 631)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 16)
        Me.Label11.TabIndex = 138
        Me.Label11.Text = "Package:"
        '
        'txtPackage
        '
        Me.txtPackage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackage.Location = New System.Drawing.Point(550, 623)
        Me.txtPackage.Name = "txtPackage"
        Me.txtPackage.Size = New System.Drawing.Size(101, 31)
        Me.txtPackage.TabIndex = 137
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(13, 631)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.TabIndex = 136
        Me.Label17.Text = "PackTare:"
        '
        'txtPackTare
        '
        Me.txtPackTare.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackTare.Location = New System.Drawing.Point(123, 621)
        Me.txtPackTare.Name = "txtPackTare"
        Me.txtPackTare.Size = New System.Drawing.Size(101, 31)
        Me.txtPackTare.TabIndex = 133
        '
        'lblItemPerPackLabel
        '
        Me.lblItemPerPackLabel.AutoSize = True
        Me.lblItemPerPackLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemPerPackLabel.Location = New System.Drawing.Point(459, 594)
        Me.lblItemPerPackLabel.Name = "lblItemPerPackLabel"
        Me.lblItemPerPackLabel.Size = New System.Drawing.Size(89, 16)
        Me.lblItemPerPackLabel.TabIndex = 132
        Me.lblItemPerPackLabel.Text = "Items/Pack:"
        '
        'txtItemsPerPack
        '
        Me.txtItemsPerPack.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemsPerPack.Location = New System.Drawing.Point(550, 586)
        Me.txtItemsPerPack.Name = "txtItemsPerPack"
        Me.txtItemsPerPack.Size = New System.Drawing.Size(101, 31)
        Me.txtItemsPerPack.TabIndex = 131
        '
        'gbxMain
        '
        Me.gbxMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxMain.Controls.Add(Me.lblPrompt)
        Me.gbxMain.Controls.Add(Me.lblPrice)
        Me.gbxMain.Controls.Add(Me.txtProductCode)
        Me.gbxMain.Controls.Add(Me.btnRetailReady)
        Me.gbxMain.Controls.Add(Me.Label6)
        Me.gbxMain.Controls.Add(Me.Label2)
        Me.gbxMain.Controls.Add(Me.btnRefresh)
        Me.gbxMain.Controls.Add(Me.dtpStartDate)
        Me.gbxMain.Controls.Add(Me.dtpEndDate)
        Me.gbxMain.Controls.Add(Me.Label11)
        Me.gbxMain.Controls.Add(Me.Label3)
        Me.gbxMain.Controls.Add(Me.txtPackage)
        Me.gbxMain.Controls.Add(Me.Label4)
        Me.gbxMain.Controls.Add(Me.Label17)
        Me.gbxMain.Controls.Add(Me.Label1)
        Me.gbxMain.Controls.Add(Me.cmbRun)
        Me.gbxMain.Controls.Add(Me.txtPackTare)
        Me.gbxMain.Controls.Add(Me.Label5)
        Me.gbxMain.Controls.Add(Me.lblItemPerPackLabel)
        Me.gbxMain.Controls.Add(Me.cmbLocation)
        Me.gbxMain.Controls.Add(Me.txtItemsPerPack)
        Me.gbxMain.Controls.Add(Me.Label9)
        Me.gbxMain.Controls.Add(Me.btnFreshFrozen)
        Me.gbxMain.Controls.Add(Me.lblOrdersCount)
        Me.gbxMain.Controls.Add(Me.Label15)
        Me.gbxMain.Controls.Add(Me.lblSubGroup)
        Me.gbxMain.Controls.Add(Me.Label16)
        Me.gbxMain.Controls.Add(Me.cmbSubGroup)
        Me.gbxMain.Controls.Add(Me.txtPackageOffset)
        Me.gbxMain.Controls.Add(Me.dgPendingOrders)
        Me.gbxMain.Controls.Add(Me.dgPendingOrderDetails)
        Me.gbxMain.Controls.Add(Me.lblOrderNote)
        Me.gbxMain.Controls.Add(Me.btnResetLinePick)
        Me.gbxMain.Controls.Add(Me.btnAdjustQty)
        Me.gbxMain.Controls.Add(Me.btnGetWeight)
        Me.gbxMain.Controls.Add(Me.btnAdjustWGT)
        Me.gbxMain.Controls.Add(Me.btnSearch)
        Me.gbxMain.Location = New System.Drawing.Point(9, 54)
        Me.gbxMain.Name = "gbxMain"
        Me.gbxMain.Size = New System.Drawing.Size(1002, 683)
        Me.gbxMain.TabIndex = 141
        Me.gbxMain.TabStop = False
        '
        'lblPrompt
        '
        Me.lblPrompt.AutoSize = True
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(13, 496)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(287, 16)
        Me.lblPrompt.TabIndex = 145
        Me.lblPrompt.Text = "Please Wait Sending Data To Espera ... "
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(674, 624)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(40, 25)
        Me.lblPrice.TabIndex = 144
        Me.lblPrice.Text = " ..."
        '
        'txtProductCode
        '
        Me.txtProductCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductCode.Location = New System.Drawing.Point(230, 564)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(90, 31)
        Me.txtProductCode.TabIndex = 142
        Me.txtProductCode.Visible = False
        '
        'btnRetailReady
        '
        Me.btnRetailReady.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetailReady.Location = New System.Drawing.Point(909, 608)
        Me.btnRetailReady.Name = "btnRetailReady"
        Me.btnRetailReady.Size = New System.Drawing.Size(85, 43)
        Me.btnRetailReady.TabIndex = 141
        Me.btnRetailReady.Text = "DISABLED"
        Me.btnRetailReady.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(668, 607)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 140
        Me.Label6.Text = "Price:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(785, 622)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 16)
        Me.Label2.TabIndex = 140
        Me.Label2.Text = "Retail Ready:"
        '
        'lblOrderNote
        '
        Me.lblOrderNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrderNote.ForeColor = System.Drawing.Color.Red
        Me.lblOrderNote.Location = New System.Drawing.Point(13, 472)
        Me.lblOrderNote.Name = "lblOrderNote"
        Me.lblOrderNote.Size = New System.Drawing.Size(981, 24)
        Me.lblOrderNote.TabIndex = 72
        Me.lblOrderNote.Text = "..."
        Me.lblOrderNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnGetWeight
        '
        Me.btnGetWeight.BackColor = System.Drawing.Color.Green
        Me.btnGetWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGetWeight.Location = New System.Drawing.Point(550, 495)
        Me.btnGetWeight.Name = "btnGetWeight"
        Me.btnGetWeight.Size = New System.Drawing.Size(189, 48)
        Me.btnGetWeight.TabIndex = 82
        Me.btnGetWeight.Text = "GET WEIGHT"
        Me.btnGetWeight.UseVisualStyleBackColor = False
        '
        'tmrLockingOrder
        '
        Me.tmrLockingOrder.Interval = 5000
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
        '
        'frmPickOrderAtria
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 749)
        Me.Controls.Add(Me.btnLogout)
        Me.Controls.Add(Me.gbxMain)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnSend)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPickOrderAtria"
        Me.Text = "PCS Interface"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.dgPendingOrders, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgPendingOrderDetails, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxMain.ResumeLayout(False)
        Me.gbxMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
