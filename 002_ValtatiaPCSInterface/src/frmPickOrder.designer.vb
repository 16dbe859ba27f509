Partial Class frmPickOrder
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnSendUpdate As System.Windows.Forms.Button
    Friend WithEvents tmrMain As System.Windows.Forms.Timer
    Friend WithEvents tmrSchedule As System.Windows.Forms.Timer
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents dtpEndDate As DateTimePicker
    Friend WithEvents dtpStartDate As DateTimePicker
    Friend WithEvents btnRefresh As Button
    Friend WithEvents cmbSubGroup As ComboBox
    Friend WithEvents lblSubGroup As Label
    Friend WithEvents lblOrdersCount As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents cmbLocation As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents cmbRun As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents dgPendingOrders As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents dgPendingOrderDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnSearch As Button
    Friend WithEvents btnAdjustWGT As Button
    Friend WithEvents btnAdjustQty As Button
    Friend WithEvents btnResetLinePick As Button
    Friend WithEvents dgProducts As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnPrintPartialCarton As Button
    Friend WithEvents btnClearProductItems As Button
    Friend WithEvents btnReprintProductCarton As Button
    Friend WithEvents btnBypassFirstPrinter As Button
    Friend WithEvents lblCutomerDescription As Label
    Friend WithEvents txtCustomerOEM As TextBox
    Friend WithEvents Label13 As Label
    Friend WithEvents lblPackPerCartonLabel As Label
    Friend WithEvents txtPacksPerCarton As TextBox
    Friend WithEvents btnFreshFrozen As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents txtPackageOffset As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents txtPackage As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents txtPackTare As TextBox
    Friend WithEvents lblItemPerPackLabel As Label
    Friend WithEvents txtItemsPerPack As TextBox
    Friend WithEvents btnLabelFormat As Button
    Friend WithEvents grbCartonDetails As GroupBox
    Friend WithEvents lblPrompt As Label
    Friend WithEvents gbxMain As GroupBox
    Friend WithEvents btnRetailReady As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtProductCode As TextBox
    Friend WithEvents lblPID As Label
    Friend WithEvents lblOrderNote As Label
    Friend WithEvents lblPrice As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label8 As Label

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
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
        Me.dgProducts = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnPrintPartialCarton = New System.Windows.Forms.Button()
        Me.btnClearProductItems = New System.Windows.Forms.Button()
        Me.btnReprintProductCarton = New System.Windows.Forms.Button()
        Me.btnBypassFirstPrinter = New System.Windows.Forms.Button()
        Me.lblCutomerDescription = New System.Windows.Forms.Label()
        Me.txtCustomerOEM = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblPackPerCartonLabel = New System.Windows.Forms.Label()
        Me.txtPacksPerCarton = New System.Windows.Forms.TextBox()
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
        Me.btnLabelFormat = New System.Windows.Forms.Button()
        Me.grbCartonDetails = New System.Windows.Forms.GroupBox()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.gbxMain = New System.Windows.Forms.GroupBox()
        Me.btnRetailReady = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.lblPID = New System.Windows.Forms.Label()
        Me.lblOrderNote = New System.Windows.Forms.Label()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnTraySize = New System.Windows.Forms.Button()
        Me.btnTestGetWeight = New System.Windows.Forms.Button()
        Me.tmrLockingOrder = New System.Windows.Forms.Timer(Me.components)
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.tmrKeepEsperaConnectionAlive = New System.Windows.Forms.Timer(Me.components)
        Me.btnFrozenLabel = New System.Windows.Forms.Button()
        Me.btnCustomerLabel = New System.Windows.Forms.Button()
        Me.btnPickHistory = New System.Windows.Forms.Button()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnAdjustQtyOrdered = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnOrderHistory = New System.Windows.Forms.Button()
        Me.btnSwitchAppMode = New System.Windows.Forms.Button()
        Me.grbControl = New System.Windows.Forms.GroupBox()
        Me.gbxMain.SuspendLayout()
        Me.grbControl.SuspendLayout()
        Me.grbCartonDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnConnect
        '
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(150, 10)
        Me.btnConnect.Size = New System.Drawing.Size(133, 40)
        Me.btnConnect.Text = "Connect"
        '
        'btnSend
        '
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSend.Location = New System.Drawing.Point(568, 5)
        Me.btnSend.Size = New System.Drawing.Size(142, 43)
        Me.btnSend.Text = "Send"
        '
        'btnSendUpdate
        '
        Me.btnSendUpdate.Name = "btnSendUpdate"
        Me.btnSendUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendUpdate.Location = New System.Drawing.Point(430, 10)
        Me.btnSendUpdate.Size = New System.Drawing.Size(133, 40)
        Me.btnSendUpdate.Text = "Send + Update"
        '
        'tmrMain
        '
        Me.tmrMain.Interval = 3000
        '
        'tmrSchedule
        '
        Me.tmrSchedule.Interval = 1000
        '
        'Label4
        '
        Me.Label4.Name = "Label4"
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(756, 25)
        Me.Label4.Size = New System.Drawing.Size(50, 24)
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Text = "END:"
        '
        'Label3
        '
        Me.Label3.Name = "Label3"
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(435, 25)
        Me.Label3.Size = New System.Drawing.Size(82, 24)
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Text = "START:"
        '
        'dtpEndDate
        '
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpEndDate.Location = New System.Drawing.Point(816, 21)
        Me.dtpEndDate.Size = New System.Drawing.Size(178, 31)
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'dtpStartDate
        '
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpStartDate.Location = New System.Drawing.Point(528, 21)
        Me.dtpStartDate.Size = New System.Drawing.Size(178, 31)
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Short
        '
        'btnRefresh
        '
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Location = New System.Drawing.Point(221, 19)
        Me.btnRefresh.Size = New System.Drawing.Size(180, 43)
        Me.btnRefresh.Text = "REFRESH"
        '
        'cmbSubGroup
        '
        Me.cmbSubGroup.Name = "cmbSubGroup"
        Me.cmbSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSubGroup.Location = New System.Drawing.Point(816, 69)
        Me.cmbSubGroup.Size = New System.Drawing.Size(178, 28)
        '
        'lblSubGroup
        '
        Me.lblSubGroup.Name = "lblSubGroup"
        Me.lblSubGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubGroup.Location = New System.Drawing.Point(727, 75)
        Me.lblSubGroup.Size = New System.Drawing.Size(79, 16)
        Me.lblSubGroup.Text = "SUB GRP:"
        '
        'lblOrdersCount
        '
        Me.lblOrdersCount.Name = "lblOrdersCount"
        Me.lblOrdersCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrdersCount.Location = New System.Drawing.Point(76, 75)
        Me.lblOrdersCount.Size = New System.Drawing.Size(63, 16)
        Me.lblOrdersCount.Text = "0"
        '
        'Label9
        '
        Me.Label9.Name = "Label9"
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(430, 75)
        Me.Label9.Size = New System.Drawing.Size(87, 16)
        Me.Label9.Text = "LOCATION:"
        '
        'cmbLocation
        '
        Me.cmbLocation.Name = "cmbLocation"
        Me.cmbLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLocation.Location = New System.Drawing.Point(528, 69)
        Me.cmbLocation.Size = New System.Drawing.Size(178, 28)
        '
        'Label5
        '
        Me.Label5.Name = "Label5"
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(173, 75)
        Me.Label5.Size = New System.Drawing.Size(45, 16)
        Me.Label5.Text = "RUN:"
        '
        'cmbRun
        '
        Me.cmbRun.Name = "cmbRun"
        Me.cmbRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbRun.Location = New System.Drawing.Point(221, 69)
        Me.cmbRun.Size = New System.Drawing.Size(180, 28)
        '
        'Label1
        '
        Me.Label1.Name = "Label1"
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(13, 75)
        Me.Label1.Size = New System.Drawing.Size(57, 16)
        Me.Label1.Text = "LINES:"
        '
        'dgPendingOrders
        '
        Me.dgPendingOrders.Name = "dgPendingOrders"
        Me.dgPendingOrders.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.dgPendingOrders.Location = New System.Drawing.Point(10, 103)
        Me.dgPendingOrders.Size = New System.Drawing.Size(335, 366)
        '
        'dgPendingOrderDetails
        '
        Me.dgPendingOrderDetails.Name = "dgPendingOrderDetails"
        Me.dgPendingOrderDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.dgPendingOrderDetails.Location = New System.Drawing.Point(351, 103)
        Me.dgPendingOrderDetails.Size = New System.Drawing.Size(643, 366)
        Me.dgPendingOrderDetails.Text = "UltraGrid1"
        '
        'btnSearch
        '
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearch.Location = New System.Drawing.Point(10, 19)
        Me.btnSearch.Size = New System.Drawing.Size(186, 43)
        Me.btnSearch.Text = "SEARCH CUSTOMER"
        '
        'btnAdjustWGT
        '
        Me.btnAdjustWGT.Name = "btnAdjustWGT"
        Me.btnAdjustWGT.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustWGT.Location = New System.Drawing.Point(745, 495)
        Me.btnAdjustWGT.Size = New System.Drawing.Size(76, 48)
        Me.btnAdjustWGT.Text = "ADJUST WGT PICKED"
        '
        'btnAdjustQty
        '
        Me.btnAdjustQty.Name = "btnAdjustQty"
        Me.btnAdjustQty.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustQty.Location = New System.Drawing.Point(827, 495)
        Me.btnAdjustQty.Size = New System.Drawing.Size(76, 48)
        Me.btnAdjustQty.Text = "ADJUST QTY PICKED"
        '
        'btnResetLinePick
        '
        Me.btnResetLinePick.Name = "btnResetLinePick"
        Me.btnResetLinePick.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetLinePick.Location = New System.Drawing.Point(909, 495)
        Me.btnResetLinePick.Size = New System.Drawing.Size(85, 48)
        Me.btnResetLinePick.Text = "RESET LINE PICK"
        '
        'dgProducts
        '
        Me.dgProducts.Name = "dgProducts"
        Me.dgProducts.Location = New System.Drawing.Point(10, 589)
        Me.dgProducts.Size = New System.Drawing.Size(260, 192)
        '
        'btnPrintPartialCarton
        '
        Me.btnPrintPartialCarton.Name = "btnPrintPartialCarton"
        Me.btnPrintPartialCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPartialCarton.Location = New System.Drawing.Point(10, 155)
        Me.btnPrintPartialCarton.Size = New System.Drawing.Size(260, 40)
        Me.btnPrintPartialCarton.Text = "Print Partial Carton"
        '
        'btnClearProductItems
        '
        Me.btnClearProductItems.Name = "btnClearProductItems"
        Me.btnClearProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearProductItems.Location = New System.Drawing.Point(10, 245)
        Me.btnClearProductItems.Size = New System.Drawing.Size(260, 40)
        Me.btnClearProductItems.Text = "Clear Product Packing"
        '
        'btnReprintProductCarton
        '
        Me.btnReprintProductCarton.Name = "btnReprintProductCarton"
        Me.btnReprintProductCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReprintProductCarton.Location = New System.Drawing.Point(10, 200)
        Me.btnReprintProductCarton.Size = New System.Drawing.Size(260, 40)
        Me.btnReprintProductCarton.Text = "Reprint Last Carton"
        '
        'btnBypassFirstPrinter
        '
        Me.btnBypassFirstPrinter.Name = "btnBypassFirstPrinter"
        Me.btnBypassFirstPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBypassFirstPrinter.Location = New System.Drawing.Point(10, 110)
        Me.btnBypassFirstPrinter.Size = New System.Drawing.Size(260, 40)
        Me.btnBypassFirstPrinter.Text = "ESPERA PRINTER 1"
        '
        'lblCutomerDescription
        '
        Me.lblCutomerDescription.Name = "lblCutomerDescription"
        Me.lblCutomerDescription.Location = New System.Drawing.Point(10, 501)
        Me.lblCutomerDescription.Size = New System.Drawing.Size(260, 18)
        Me.lblCutomerDescription.Text = "..."
        '
        'txtCustomerOEM
        '
        Me.txtCustomerOEM.Name = "txtCustomerOEM"
        Me.txtCustomerOEM.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtCustomerOEM.Location = New System.Drawing.Point(115, 425)
        Me.txtCustomerOEM.Size = New System.Drawing.Size(155, 31)
        Me.txtCustomerOEM.ReadOnly = True
        '
        'Label13
        '
        Me.Label13.Name = "Label13"
        Me.Label13.Location = New System.Drawing.Point(10, 433)
        Me.Label13.Size = New System.Drawing.Size(100, 16)
        Me.Label13.Text = "Customer:"
        '
        'lblPackPerCartonLabel
        '
        Me.lblPackPerCartonLabel.Name = "lblPackPerCartonLabel"
        Me.lblPackPerCartonLabel.Location = New System.Drawing.Point(10, 471)
        Me.lblPackPerCartonLabel.Size = New System.Drawing.Size(100, 16)
        Me.lblPackPerCartonLabel.Text = "Pack/Carton:"
        '
        'txtPacksPerCarton
        '
        Me.txtPacksPerCarton.Name = "txtPacksPerCarton"
        Me.txtPacksPerCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!)
        Me.txtPacksPerCarton.Location = New System.Drawing.Point(115, 463)
        Me.txtPacksPerCarton.Size = New System.Drawing.Size(155, 31)
        Me.txtPacksPerCarton.ReadOnly = True
        '
        'btnFreshFrozen
        '
        Me.btnFreshFrozen.Name = "btnFreshFrozen"
        Me.btnFreshFrozen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreshFrozen.Location = New System.Drawing.Point(657, 549)
        Me.btnFreshFrozen.Size = New System.Drawing.Size(82, 48)
        Me.btnFreshFrozen.Text = "FRESH"
        '
        'Label15
        '
        Me.Label15.Name = "Label15"
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label15.Location = New System.Drawing.Point(459, 565)
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.Text = "(days)"
        '
        'Label16
        '
        Me.Label16.Name = "Label16"
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label16.Location = New System.Drawing.Point(459, 549)
        Me.Label16.Size = New System.Drawing.Size(52, 16)
        Me.Label16.Text = "Offset:"
        '
        'txtPackageOffset
        '
        Me.txtPackageOffset.Name = "txtPackageOffset"
        Me.txtPackageOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackageOffset.Location = New System.Drawing.Point(550, 549)
        Me.txtPackageOffset.Size = New System.Drawing.Size(101, 31)
        '
        'Label11
        '
        Me.Label11.Name = "Label11"
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(459, 631)
        Me.Label11.Size = New System.Drawing.Size(74, 16)
        Me.Label11.Text = "Package:"
        '
        'txtPackage
        '
        Me.txtPackage.Name = "txtPackage"
        Me.txtPackage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackage.Location = New System.Drawing.Point(550, 623)
        Me.txtPackage.Size = New System.Drawing.Size(101, 31)
        '
        'Label17
        '
        Me.Label17.Name = "Label17"
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(13, 631)
        Me.Label17.Size = New System.Drawing.Size(80, 16)
        Me.Label17.Text = "PackTare:"
        '
        'txtPackTare
        '
        Me.txtPackTare.Name = "txtPackTare"
        Me.txtPackTare.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackTare.Location = New System.Drawing.Point(123, 621)
        Me.txtPackTare.Size = New System.Drawing.Size(101, 31)
        '
        'lblItemPerPackLabel
        '
        Me.lblItemPerPackLabel.Name = "lblItemPerPackLabel"
        Me.lblItemPerPackLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemPerPackLabel.Location = New System.Drawing.Point(459, 594)
        Me.lblItemPerPackLabel.Size = New System.Drawing.Size(89, 16)
        Me.lblItemPerPackLabel.Text = "Items/Pack:"
        '
        'txtItemsPerPack
        '
        Me.txtItemsPerPack.Name = "txtItemsPerPack"
        Me.txtItemsPerPack.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemsPerPack.Location = New System.Drawing.Point(550, 586)
        Me.txtItemsPerPack.Size = New System.Drawing.Size(101, 31)
        '
        'btnLabelFormat
        '
        Me.btnLabelFormat.Name = "btnLabelFormat"
        Me.btnLabelFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelFormat.Location = New System.Drawing.Point(10, 20)
        Me.btnLabelFormat.Size = New System.Drawing.Size(260, 40)
        Me.btnLabelFormat.Text = "Generic Label"
        '
        'grbCartonDetails
        '
        Me.grbCartonDetails.Name = "grbCartonDetails"
        Me.grbCartonDetails.Location = New System.Drawing.Point(1017, 5)
        Me.grbCartonDetails.Size = New System.Drawing.Size(280, 791)
        Me.grbCartonDetails.Text = "CARTON / LABELS"
        '
        'lblPrompt
        '
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(13, 496)
        Me.lblPrompt.Size = New System.Drawing.Size(287, 16)
        Me.lblPrompt.Text = "Please Wait Sending Data To Espera ... "
        '
        'gbxMain
        '
        Me.gbxMain.Name = "gbxMain"
        Me.gbxMain.Location = New System.Drawing.Point(9, 54)
        Me.gbxMain.Size = New System.Drawing.Size(1002, 683)
        '
        'btnRetailReady
        '
        Me.btnRetailReady.Name = "btnRetailReady"
        Me.btnRetailReady.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRetailReady.Location = New System.Drawing.Point(909, 608)
        Me.btnRetailReady.Size = New System.Drawing.Size(85, 43)
        Me.btnRetailReady.Text = "DISABLED"
        '
        'Label2
        '
        Me.Label2.Name = "Label2"
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(785, 622)
        Me.Label2.Size = New System.Drawing.Size(103, 16)
        Me.Label2.Text = "Retail Ready:"
        '
        'txtProductCode
        '
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductCode.Location = New System.Drawing.Point(230, 564)
        Me.txtProductCode.Size = New System.Drawing.Size(90, 31)
        '
        'lblPID
        '
        Me.lblPID.Name = "lblPID"
        Me.lblPID.Location = New System.Drawing.Point(10, 523)
        Me.lblPID.Size = New System.Drawing.Size(260, 18)
        Me.lblPID.Text = "PID: ..."
        '
        'lblOrderNote
        '
        Me.lblOrderNote.Name = "lblOrderNote"
        Me.lblOrderNote.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOrderNote.ForeColor = System.Drawing.Color.Red
        Me.lblOrderNote.Location = New System.Drawing.Point(13, 472)
        Me.lblOrderNote.Size = New System.Drawing.Size(981, 24)
        Me.lblOrderNote.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblOrderNote.Text = "..."
        '
        'lblPrice
        '
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(674, 624)
        Me.lblPrice.Size = New System.Drawing.Size(40, 25)
        Me.lblPrice.Text = " ..."
        '
        'Label6
        '
        Me.Label6.Name = "Label6"
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(668, 607)
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.Text = "Price:"
        '
        'Label8
        '
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(10, 567)
        Me.Label8.Size = New System.Drawing.Size(260, 18)
        Me.Label8.Text = ""
        '
        'btnTraySize
        '
        Me.btnTraySize.Name = "btnTraySize"
        Me.btnTraySize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTraySize.Location = New System.Drawing.Point(10, 65)
        Me.btnTraySize.Size = New System.Drawing.Size(260, 40)
        Me.btnTraySize.Text = "Default Tray"
        '
        'btnTestGetWeight
        '
        Me.btnTestGetWeight.Name = "btnTestGetWeight"
        Me.btnTestGetWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestGetWeight.Location = New System.Drawing.Point(570, 10)
        Me.btnTestGetWeight.Size = New System.Drawing.Size(133, 40)
        Me.btnTestGetWeight.Text = "Test Get Weight"
        '
        'tmrLockingOrder
        '
        Me.tmrLockingOrder.Interval = 5000
        '
        'btnLogout
        '
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogout.Location = New System.Drawing.Point(25, 5)
        Me.btnLogout.Size = New System.Drawing.Size(180, 43)
        Me.btnLogout.Text = "Log Out"
        '
        'tmrKeepEsperaConnectionAlive
        '
        Me.tmrKeepEsperaConnectionAlive.Interval = 8000
        '
        'btnFrozenLabel
        '
        Me.btnFrozenLabel.Name = "btnFrozenLabel"
        Me.btnFrozenLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFrozenLabel.Location = New System.Drawing.Point(10, 335)
        Me.btnFrozenLabel.Size = New System.Drawing.Size(260, 40)
        Me.btnFrozenLabel.Text = "Frozen Label"
        '
        'btnCustomerLabel
        '
        Me.btnCustomerLabel.Name = "btnCustomerLabel"
        Me.btnCustomerLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomerLabel.Location = New System.Drawing.Point(10, 290)
        Me.btnCustomerLabel.Size = New System.Drawing.Size(260, 40)
        Me.btnCustomerLabel.Text = "Customer Label"
        '
        'btnPickHistory
        '
        Me.btnPickHistory.Name = "btnPickHistory"
        Me.btnPickHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPickHistory.Location = New System.Drawing.Point(850, 10)
        Me.btnPickHistory.Size = New System.Drawing.Size(133, 40)
        Me.btnPickHistory.Text = "Tray History"
        '
        'btnStop
        '
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.Location = New System.Drawing.Point(290, 10)
        Me.btnStop.Size = New System.Drawing.Size(133, 40)
        Me.btnStop.Text = "STOP"
        '
        'btnAdjustQtyOrdered
        '
        Me.btnAdjustQtyOrdered.Name = "btnAdjustQtyOrdered"
        Me.btnAdjustQtyOrdered.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjustQtyOrdered.Location = New System.Drawing.Point(10, 380)
        Me.btnAdjustQtyOrdered.Size = New System.Drawing.Size(260, 40)
        Me.btnAdjustQtyOrdered.Text = "Adjust Qty Ordered"
        '
        'Label7
        '
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(10, 545)
        Me.Label7.Size = New System.Drawing.Size(260, 18)
        Me.Label7.Text = ""
        '
        'btnOrderHistory
        '
        Me.btnOrderHistory.Name = "btnOrderHistory"
        Me.btnOrderHistory.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrderHistory.Location = New System.Drawing.Point(710, 10)
        Me.btnOrderHistory.Size = New System.Drawing.Size(133, 40)
        Me.btnOrderHistory.Text = "Order History"
        '
        'btnSwitchAppMode
        '
        Me.btnSwitchAppMode.Name = "btnSwitchAppMode"
        Me.btnSwitchAppMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSwitchAppMode.Location = New System.Drawing.Point(10, 10)
        Me.btnSwitchAppMode.Size = New System.Drawing.Size(133, 40)
        Me.btnSwitchAppMode.Text = "Over Run" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mode"
        '
        'grbControl
        '
        Me.grbControl.Name = "grbControl"
        Me.grbControl.Location = New System.Drawing.Point(9, 740)
        Me.grbControl.Size = New System.Drawing.Size(1002, 56)
        Me.gbxMain.Controls.Add(Me.Label4)
        Me.gbxMain.Controls.Add(Me.Label3)
        Me.gbxMain.Controls.Add(Me.dtpEndDate)
        Me.gbxMain.Controls.Add(Me.dtpStartDate)
        Me.gbxMain.Controls.Add(Me.btnRefresh)
        Me.gbxMain.Controls.Add(Me.cmbSubGroup)
        Me.gbxMain.Controls.Add(Me.lblSubGroup)
        Me.gbxMain.Controls.Add(Me.lblOrdersCount)
        Me.gbxMain.Controls.Add(Me.Label9)
        Me.gbxMain.Controls.Add(Me.cmbLocation)
        Me.gbxMain.Controls.Add(Me.Label5)
        Me.gbxMain.Controls.Add(Me.cmbRun)
        Me.gbxMain.Controls.Add(Me.Label1)
        Me.gbxMain.Controls.Add(Me.dgPendingOrders)
        Me.gbxMain.Controls.Add(Me.dgPendingOrderDetails)
        Me.gbxMain.Controls.Add(Me.btnSearch)
        Me.gbxMain.Controls.Add(Me.btnAdjustWGT)
        Me.gbxMain.Controls.Add(Me.btnAdjustQty)
        Me.gbxMain.Controls.Add(Me.btnResetLinePick)
        Me.gbxMain.Controls.Add(Me.btnFreshFrozen)
        Me.gbxMain.Controls.Add(Me.Label15)
        Me.gbxMain.Controls.Add(Me.Label16)
        Me.gbxMain.Controls.Add(Me.txtPackageOffset)
        Me.gbxMain.Controls.Add(Me.Label11)
        Me.gbxMain.Controls.Add(Me.txtPackage)
        Me.gbxMain.Controls.Add(Me.Label17)
        Me.gbxMain.Controls.Add(Me.txtPackTare)
        Me.gbxMain.Controls.Add(Me.lblItemPerPackLabel)
        Me.gbxMain.Controls.Add(Me.txtItemsPerPack)
        Me.gbxMain.Controls.Add(Me.lblPrompt)
        Me.gbxMain.Controls.Add(Me.btnRetailReady)
        Me.gbxMain.Controls.Add(Me.Label2)
        Me.gbxMain.Controls.Add(Me.txtProductCode)
        Me.gbxMain.Controls.Add(Me.lblOrderNote)
        Me.gbxMain.Controls.Add(Me.lblPrice)
        Me.gbxMain.Controls.Add(Me.Label6)
        Me.grbControl.Controls.Add(Me.btnConnect)
        Me.grbControl.Controls.Add(Me.btnSendUpdate)
        Me.grbControl.Controls.Add(Me.btnTestGetWeight)
        Me.grbControl.Controls.Add(Me.btnPickHistory)
        Me.grbControl.Controls.Add(Me.btnStop)
        Me.grbControl.Controls.Add(Me.btnOrderHistory)
        Me.grbControl.Controls.Add(Me.btnSwitchAppMode)
        Me.grbCartonDetails.Controls.Add(Me.dgProducts)
        Me.grbCartonDetails.Controls.Add(Me.btnPrintPartialCarton)
        Me.grbCartonDetails.Controls.Add(Me.btnClearProductItems)
        Me.grbCartonDetails.Controls.Add(Me.btnReprintProductCarton)
        Me.grbCartonDetails.Controls.Add(Me.btnBypassFirstPrinter)
        Me.grbCartonDetails.Controls.Add(Me.lblCutomerDescription)
        Me.grbCartonDetails.Controls.Add(Me.txtCustomerOEM)
        Me.grbCartonDetails.Controls.Add(Me.Label13)
        Me.grbCartonDetails.Controls.Add(Me.lblPackPerCartonLabel)
        Me.grbCartonDetails.Controls.Add(Me.txtPacksPerCarton)
        Me.grbCartonDetails.Controls.Add(Me.btnLabelFormat)
        Me.grbCartonDetails.Controls.Add(Me.lblPID)
        Me.grbCartonDetails.Controls.Add(Me.Label8)
        Me.grbCartonDetails.Controls.Add(Me.btnTraySize)
        Me.grbCartonDetails.Controls.Add(Me.btnFrozenLabel)
        Me.grbCartonDetails.Controls.Add(Me.btnCustomerLabel)
        Me.grbCartonDetails.Controls.Add(Me.btnAdjustQtyOrdered)
        Me.grbCartonDetails.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.grbCartonDetails)
        Me.Controls.Add(Me.gbxMain)
        Me.Controls.Add(Me.btnLogout)
        Me.Controls.Add(Me.grbControl)
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1300, 800)
        Me.Name = "frmPickOrder"
        Me.Text = "PCS Interface - Order Picking"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gbxMain.ResumeLayout(False)
        Me.grbControl.ResumeLayout(False)
        Me.grbCartonDetails.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
