Partial Class frmMain
    Inherits System.Windows.Forms.Form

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
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblProductDescription = New System.Windows.Forms.Label()
        Me.btnDownloadProducts = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnSendUpdate = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCustomerCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblcutomerDescription = New System.Windows.Forms.Label()
        Me.gbxProductSelection = New System.Windows.Forms.GroupBox()
        Me.txtPackOnDateOffSet = New System.Windows.Forms.TextBox()
        Me.btnBypassFirstPrinter = New System.Windows.Forms.Button()
        Me.btnLabelFormat = New System.Windows.Forms.Button()
        Me.btnFreshFrozen = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtPackage = New System.Windows.Forms.TextBox()
        Me.lblPackOnDateOffSetDayLabel = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblPackOnDateOffSetLabel = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnSelectProduct = New System.Windows.Forms.Button()
        Me.gbxRetailReady = New System.Windows.Forms.GroupBox()
        Me.lblRetailReadyProductDescription = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.lblPriceLevel = New System.Windows.Forms.Label()
        Me.btnSelectCustomer = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.btnRetailReady = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblUnitPrice = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblTareDescription = New System.Windows.Forms.Label()
        Me.txtPackTare = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPackageOffset = New System.Windows.Forms.TextBox()
        Me.txtPacksPerCarton = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtItemsPerPack = New System.Windows.Forms.TextBox()
        Me.lblProductCodeEspera = New System.Windows.Forms.Label()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.lblProductDescTitle = New System.Windows.Forms.Label()
        Me.lblProductWeight = New System.Windows.Forms.Label()
        Me.lblProductLevel = New System.Windows.Forms.Label()
        Me.lblProductDesc = New System.Windows.Forms.Label()
        Me.lblProductCode = New System.Windows.Forms.Label()
        Me.lblClientIPAddress = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.lblContent = New System.Windows.Forms.Label()
        Me.lblClientPort = New System.Windows.Forms.Label()
        Me.lblMasterIPAddress = New System.Windows.Forms.Label()
        Me.lblMasterPort = New System.Windows.Forms.Label()
        Me.lblMsg = New System.Windows.Forms.Label()
        Me.gbxEsperaLog = New System.Windows.Forms.GroupBox()
        Me.btnClearProductItems = New System.Windows.Forms.Button()
        Me.btnChangeProductItems = New System.Windows.Forms.Button()
        Me.btnReprintProductCarton = New System.Windows.Forms.Button()
        Me.btnPrintPartialCarton = New System.Windows.Forms.Button()
        Me.gbxProductItems = New System.Windows.Forms.GroupBox()
        Me.dgvProducts = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnUseCurrent = New System.Windows.Forms.Button()
        Me.btnChangeProductItemsWeight = New System.Windows.Forms.Button()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.dgvProductionTarget = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnSetProductionCount = New System.Windows.Forms.Button()
        Me.gbcProduction = New System.Windows.Forms.GroupBox()
        Me.btnClearProductionCount = New System.Windows.Forms.Button()
        Me.tmrSchedule = New System.Windows.Forms.Timer(Me.components)
        Me.gbxProductSelection.SuspendLayout()
        Me.gbxRetailReady.SuspendLayout()
        Me.gbxEsperaLog.SuspendLayout()
        Me.gbxProductItems.SuspendLayout()
        CType(Me.dgvProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvProductionTarget, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbcProduction.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnConnect
        '
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(202, 5)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(180, 43)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDisconnect.Location = New System.Drawing.Point(202, 5)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(180, 43)
        Me.btnDisconnect.TabIndex = 1
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'btnSend
        '
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSend.Location = New System.Drawing.Point(452, 5)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(180, 43)
        Me.btnSend.TabIndex = 4
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'txtProductCode
        '
        Me.txtProductCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductCode.Location = New System.Drawing.Point(117, 83)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(164, 31)
        Me.txtProductCode.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Product Code:"
        '
        'lblProductDescription
        '
        Me.lblProductDescription.AutoSize = True
        Me.lblProductDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductDescription.Location = New System.Drawing.Point(72, 119)
        Me.lblProductDescription.Name = "lblProductDescription"
        Me.lblProductDescription.Size = New System.Drawing.Size(24, 16)
        Me.lblProductDescription.TabIndex = 18
        Me.lblProductDescription.Text = " ..."
        '
        'btnDownloadProducts
        '
        Me.btnDownloadProducts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDownloadProducts.Location = New System.Drawing.Point(9, 5)
        Me.btnDownloadProducts.Name = "btnDownloadProducts"
        Me.btnDownloadProducts.Size = New System.Drawing.Size(180, 43)
        Me.btnDownloadProducts.TabIndex = 19
        Me.btnDownloadProducts.Text = "Download Products"
        Me.btnDownloadProducts.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 16)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Product:"
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(825, 5)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(180, 43)
        Me.btnExit.TabIndex = 21
        Me.btnExit.Text = "Exit Application"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'btnSendUpdate
        '
        Me.btnSendUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendUpdate.Location = New System.Drawing.Point(638, 5)
        Me.btnSendUpdate.Name = "btnSendUpdate"
        Me.btnSendUpdate.Size = New System.Drawing.Size(180, 43)
        Me.btnSendUpdate.TabIndex = 22
        Me.btnSendUpdate.Text = "Send + Update"
        Me.btnSendUpdate.UseVisualStyleBackColor = True
        Me.btnSendUpdate.Visible = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 16)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Config Code:"
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomerCode.Location = New System.Drawing.Point(117, 17)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Size = New System.Drawing.Size(101, 31)
        Me.txtCustomerCode.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(712, 173)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 16)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Retail Ready:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 54)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "Config:"
        '
        'lblcutomerDescription
        '
        Me.lblcutomerDescription.AutoSize = True
        Me.lblcutomerDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblcutomerDescription.Location = New System.Drawing.Point(72, 54)
        Me.lblcutomerDescription.Name = "lblcutomerDescription"
        Me.lblcutomerDescription.Size = New System.Drawing.Size(12, 16)
        Me.lblcutomerDescription.TabIndex = 28
        Me.lblcutomerDescription.Text = " "
        '
        'gbxProductSelection
        '
        Me.gbxProductSelection.Controls.Add(Me.txtPackOnDateOffSet)
        Me.gbxProductSelection.Controls.Add(Me.btnBypassFirstPrinter)
        Me.gbxProductSelection.Controls.Add(Me.btnLabelFormat)
        Me.gbxProductSelection.Controls.Add(Me.btnFreshFrozen)
        Me.gbxProductSelection.Controls.Add(Me.Label8)
        Me.gbxProductSelection.Controls.Add(Me.txtPackage)
        Me.gbxProductSelection.Controls.Add(Me.lblPackOnDateOffSetDayLabel)
        Me.gbxProductSelection.Controls.Add(Me.Label10)
        Me.gbxProductSelection.Controls.Add(Me.lblPackOnDateOffSetLabel)
        Me.gbxProductSelection.Controls.Add(Me.Label9)
        Me.gbxProductSelection.Controls.Add(Me.btnSelectProduct)
        Me.gbxProductSelection.Controls.Add(Me.gbxRetailReady)
        Me.gbxProductSelection.Controls.Add(Me.btnRetailReady)
        Me.gbxProductSelection.Controls.Add(Me.Label14)
        Me.gbxProductSelection.Controls.Add(Me.lblUnitPrice)
        Me.gbxProductSelection.Controls.Add(Me.Label11)
        Me.gbxProductSelection.Controls.Add(Me.Label16)
        Me.gbxProductSelection.Controls.Add(Me.lblTareDescription)
        Me.gbxProductSelection.Controls.Add(Me.txtPackTare)
        Me.gbxProductSelection.Controls.Add(Me.Label7)
        Me.gbxProductSelection.Controls.Add(Me.txtPackageOffset)
        Me.gbxProductSelection.Controls.Add(Me.txtPacksPerCarton)
        Me.gbxProductSelection.Controls.Add(Me.Label6)
        Me.gbxProductSelection.Controls.Add(Me.txtItemsPerPack)
        Me.gbxProductSelection.Controls.Add(Me.lblProductCodeEspera)
        Me.gbxProductSelection.Controls.Add(Me.Label3)
        Me.gbxProductSelection.Controls.Add(Me.lblcutomerDescription)
        Me.gbxProductSelection.Controls.Add(Me.Label1)
        Me.gbxProductSelection.Controls.Add(Me.txtCustomerCode)
        Me.gbxProductSelection.Controls.Add(Me.Label5)
        Me.gbxProductSelection.Controls.Add(Me.Label4)
        Me.gbxProductSelection.Controls.Add(Me.lblProductDescription)
        Me.gbxProductSelection.Controls.Add(Me.Label2)
        Me.gbxProductSelection.Controls.Add(Me.txtProductCode)
        Me.gbxProductSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxProductSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.gbxProductSelection.Location = New System.Drawing.Point(3, 54)
        Me.gbxProductSelection.Name = "gbxProductSelection"
        Me.gbxProductSelection.Size = New System.Drawing.Size(1009, 243)
        Me.gbxProductSelection.TabIndex = 30
        Me.gbxProductSelection.TabStop = False
        Me.gbxProductSelection.Text = "Product Selection"
        '
        'txtPackOnDateOffSet
        '
        Me.txtPackOnDateOffSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackOnDateOffSet.Location = New System.Drawing.Point(310, 201)
        Me.txtPackOnDateOffSet.Name = "txtPackOnDateOffSet"
        Me.txtPackOnDateOffSet.Size = New System.Drawing.Size(69, 31)
        Me.txtPackOnDateOffSet.TabIndex = 60
        Me.txtPackOnDateOffSet.Text = "0"
        '
        'btnBypassFirstPrinter
        '
        Me.btnBypassFirstPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBypassFirstPrinter.Location = New System.Drawing.Point(250, 14)
        Me.btnBypassFirstPrinter.Name = "btnBypassFirstPrinter"
        Me.btnBypassFirstPrinter.Size = New System.Drawing.Size(129, 43)
        Me.btnBypassFirstPrinter.TabIndex = 59
        Me.btnBypassFirstPrinter.Text = "BYPASS PRINTER OFF"
        Me.btnBypassFirstPrinter.UseVisualStyleBackColor = True
        '
        'btnLabelFormat
        '
        Me.btnLabelFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelFormat.Location = New System.Drawing.Point(480, 157)
        Me.btnLabelFormat.Name = "btnLabelFormat"
        Me.btnLabelFormat.Size = New System.Drawing.Size(133, 75)
        Me.btnLabelFormat.TabIndex = 59
        Me.btnLabelFormat.Text = "Generic Label"
        Me.btnLabelFormat.UseVisualStyleBackColor = True
        '
        'btnFreshFrozen
        '
        Me.btnFreshFrozen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreshFrozen.Location = New System.Drawing.Point(389, 157)
        Me.btnFreshFrozen.Name = "btnFreshFrozen"
        Me.btnFreshFrozen.Size = New System.Drawing.Size(69, 43)
        Me.btnFreshFrozen.TabIndex = 58
        Me.btnFreshFrozen.Text = "FRESH"
        Me.btnFreshFrozen.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(389, 127)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 16)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Package:"
        '
        'txtPackage
        '
        Me.txtPackage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackage.Location = New System.Drawing.Point(480, 117)
        Me.txtPackage.Name = "txtPackage"
        Me.txtPackage.Size = New System.Drawing.Size(101, 31)
        Me.txtPackage.TabIndex = 56
        '
        'lblPackOnDateOffSetDayLabel
        '
        Me.lblPackOnDateOffSetDayLabel.AutoSize = True
        Me.lblPackOnDateOffSetDayLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblPackOnDateOffSetDayLabel.Location = New System.Drawing.Point(385, 211)
        Me.lblPackOnDateOffSetDayLabel.Name = "lblPackOnDateOffSetDayLabel"
        Me.lblPackOnDateOffSetDayLabel.Size = New System.Drawing.Size(52, 16)
        Me.lblPackOnDateOffSetDayLabel.TabIndex = 55
        Me.lblPackOnDateOffSetDayLabel.Text = "(days)"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label10.Location = New System.Drawing.Point(249, 179)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 16)
        Me.Label10.TabIndex = 55
        Me.Label10.Text = "(days)"
        '
        'lblPackOnDateOffSetLabel
        '
        Me.lblPackOnDateOffSetLabel.AutoSize = True
        Me.lblPackOnDateOffSetLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblPackOnDateOffSetLabel.Location = New System.Drawing.Point(128, 211)
        Me.lblPackOnDateOffSetLabel.Name = "lblPackOnDateOffSetLabel"
        Me.lblPackOnDateOffSetLabel.Size = New System.Drawing.Size(178, 16)
        Me.lblPackOnDateOffSetLabel.TabIndex = 55
        Me.lblPackOnDateOffSetLabel.Text = "Package On Date Offset:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(249, 163)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(52, 16)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Offset:"
        '
        'btnSelectProduct
        '
        Me.btnSelectProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSelectProduct.Location = New System.Drawing.Point(310, 70)
        Me.btnSelectProduct.Name = "btnSelectProduct"
        Me.btnSelectProduct.Size = New System.Drawing.Size(69, 43)
        Me.btnSelectProduct.TabIndex = 54
        Me.btnSelectProduct.Text = "Select"
        Me.btnSelectProduct.UseVisualStyleBackColor = True
        '
        'gbxRetailReady
        '
        Me.gbxRetailReady.Controls.Add(Me.lblRetailReadyProductDescription)
        Me.gbxRetailReady.Controls.Add(Me.Label18)
        Me.gbxRetailReady.Controls.Add(Me.lblPrice)
        Me.gbxRetailReady.Controls.Add(Me.lblPriceLevel)
        Me.gbxRetailReady.Controls.Add(Me.btnSelectCustomer)
        Me.gbxRetailReady.Controls.Add(Me.Label17)
        Me.gbxRetailReady.Controls.Add(Me.lblCustomer)
        Me.gbxRetailReady.Location = New System.Drawing.Point(613, 0)
        Me.gbxRetailReady.Name = "gbxRetailReady"
        Me.gbxRetailReady.Size = New System.Drawing.Size(396, 149)
        Me.gbxRetailReady.TabIndex = 53
        Me.gbxRetailReady.TabStop = False
        Me.gbxRetailReady.Text = "Retail Ready"
        '
        'lblRetailReadyProductDescription
        '
        Me.lblRetailReadyProductDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lblRetailReadyProductDescription.Location = New System.Drawing.Point(7, 63)
        Me.lblRetailReadyProductDescription.Name = "lblRetailReadyProductDescription"
        Me.lblRetailReadyProductDescription.Size = New System.Drawing.Size(380, 50)
        Me.lblRetailReadyProductDescription.TabIndex = 53
        Me.lblRetailReadyProductDescription.Text = "..................."
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label18.Location = New System.Drawing.Point(7, 43)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(135, 16)
        Me.Label18.TabIndex = 52
        Me.Label18.Text = "Retail Price Level:"
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(140, 116)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(40, 25)
        Me.lblPrice.TabIndex = 46
        Me.lblPrice.Text = " ..."
        '
        'lblPriceLevel
        '
        Me.lblPriceLevel.AutoSize = True
        Me.lblPriceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblPriceLevel.Location = New System.Drawing.Point(7, 43)
        Me.lblPriceLevel.Name = "lblPriceLevel"
        Me.lblPriceLevel.Size = New System.Drawing.Size(24, 16)
        Me.lblPriceLevel.TabIndex = 46
        Me.lblPriceLevel.Text = " ..."
        '
        'btnSelectCustomer
        '
        Me.btnSelectCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSelectCustomer.Location = New System.Drawing.Point(319, 20)
        Me.btnSelectCustomer.Name = "btnSelectCustomer"
        Me.btnSelectCustomer.Size = New System.Drawing.Size(69, 43)
        Me.btnSelectCustomer.TabIndex = 47
        Me.btnSelectCustomer.Text = "Select"
        Me.btnSelectCustomer.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(7, 116)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(141, 25)
        Me.Label17.TabIndex = 48
        Me.Label17.Text = "Retail Price:"
        '
        'lblCustomer
        '
        Me.lblCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomer.Location = New System.Drawing.Point(7, 20)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(260, 19)
        Me.lblCustomer.TabIndex = 49
        Me.lblCustomer.Text = "................................"
        '
        'btnRetailReady
        '
        Me.btnRetailReady.Location = New System.Drawing.Point(821, 157)
        Me.btnRetailReady.Name = "btnRetailReady"
        Me.btnRetailReady.Size = New System.Drawing.Size(179, 43)
        Me.btnRetailReady.TabIndex = 44
        Me.btnRetailReady.Text = "DISABLED"
        Me.btnRetailReady.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(389, 54)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(85, 16)
        Me.Label14.TabIndex = 43
        Me.Label14.Text = "Tare Type:"
        '
        'lblUnitPrice
        '
        Me.lblUnitPrice.AutoSize = True
        Me.lblUnitPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.lblUnitPrice.Location = New System.Drawing.Point(775, 23)
        Me.lblUnitPrice.Name = "lblUnitPrice"
        Me.lblUnitPrice.Size = New System.Drawing.Size(58, 25)
        Me.lblUnitPrice.TabIndex = 43
        Me.lblUnitPrice.Text = "0.00"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold)
        Me.Label11.Location = New System.Drawing.Point(632, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(122, 25)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "Unit Price:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(389, 23)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(80, 16)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "PackTare:"
        '
        'lblTareDescription
        '
        Me.lblTareDescription.AutoSize = True
        Me.lblTareDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTareDescription.Location = New System.Drawing.Point(480, 54)
        Me.lblTareDescription.Name = "lblTareDescription"
        Me.lblTareDescription.Size = New System.Drawing.Size(24, 16)
        Me.lblTareDescription.TabIndex = 40
        Me.lblTareDescription.Text = " ..."
        '
        'txtPackTare
        '
        Me.txtPackTare.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackTare.Location = New System.Drawing.Point(480, 17)
        Me.txtPackTare.Name = "txtPackTare"
        Me.txtPackTare.Size = New System.Drawing.Size(101, 31)
        Me.txtPackTare.TabIndex = 39
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 16)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Pack/Carton:"
        '
        'txtPackageOffset
        '
        Me.txtPackageOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackageOffset.Location = New System.Drawing.Point(310, 163)
        Me.txtPackageOffset.Name = "txtPackageOffset"
        Me.txtPackageOffset.Size = New System.Drawing.Size(69, 31)
        Me.txtPackageOffset.TabIndex = 34
        '
        'txtPacksPerCarton
        '
        Me.txtPacksPerCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPacksPerCarton.Location = New System.Drawing.Point(117, 163)
        Me.txtPacksPerCarton.Name = "txtPacksPerCarton"
        Me.txtPacksPerCarton.Size = New System.Drawing.Size(101, 31)
        Me.txtPacksPerCarton.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(389, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(89, 16)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Items/Pack:"
        '
        'txtItemsPerPack
        '
        Me.txtItemsPerPack.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemsPerPack.Location = New System.Drawing.Point(480, 78)
        Me.txtItemsPerPack.Name = "txtItemsPerPack"
        Me.txtItemsPerPack.Size = New System.Drawing.Size(101, 31)
        Me.txtItemsPerPack.TabIndex = 32
        '
        'lblProductCodeEspera
        '
        Me.lblProductCodeEspera.AutoSize = True
        Me.lblProductCodeEspera.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.lblProductCodeEspera.Location = New System.Drawing.Point(7, 141)
        Me.lblProductCodeEspera.Name = "lblProductCodeEspera"
        Me.lblProductCodeEspera.Size = New System.Drawing.Size(12, 17)
        Me.lblProductCodeEspera.TabIndex = 31
        Me.lblProductCodeEspera.Text = " "
        '
        'lblPrompt
        '
        Me.lblPrompt.AutoSize = True
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(196, 0)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(287, 16)
        Me.lblPrompt.TabIndex = 44
        Me.lblPrompt.Text = "Please Wait Sending Data To Espera ... "
        '
        'lblProductDescTitle
        '
        Me.lblProductDescTitle.AutoSize = True
        Me.lblProductDescTitle.Location = New System.Drawing.Point(516, 43)
        Me.lblProductDescTitle.Name = "lblProductDescTitle"
        Me.lblProductDescTitle.Size = New System.Drawing.Size(12, 17)
        Me.lblProductDescTitle.TabIndex = 26
        Me.lblProductDescTitle.Text = "."
        '
        'lblProductWeight
        '
        Me.lblProductWeight.AutoSize = True
        Me.lblProductWeight.Location = New System.Drawing.Point(838, 43)
        Me.lblProductWeight.Name = "lblProductWeight"
        Me.lblProductWeight.Size = New System.Drawing.Size(12, 17)
        Me.lblProductWeight.TabIndex = 25
        Me.lblProductWeight.Text = "."
        '
        'lblProductLevel
        '
        Me.lblProductLevel.AutoSize = True
        Me.lblProductLevel.Location = New System.Drawing.Point(838, 22)
        Me.lblProductLevel.Name = "lblProductLevel"
        Me.lblProductLevel.Size = New System.Drawing.Size(12, 17)
        Me.lblProductLevel.TabIndex = 24
        Me.lblProductLevel.Text = "."
        '
        'lblProductDesc
        '
        Me.lblProductDesc.AutoSize = True
        Me.lblProductDesc.Location = New System.Drawing.Point(516, 64)
        Me.lblProductDesc.Name = "lblProductDesc"
        Me.lblProductDesc.Size = New System.Drawing.Size(12, 17)
        Me.lblProductDesc.TabIndex = 23
        Me.lblProductDesc.Text = "."
        '
        'lblProductCode
        '
        Me.lblProductCode.AutoSize = True
        Me.lblProductCode.Location = New System.Drawing.Point(516, 22)
        Me.lblProductCode.Name = "lblProductCode"
        Me.lblProductCode.Size = New System.Drawing.Size(12, 17)
        Me.lblProductCode.TabIndex = 22
        Me.lblProductCode.Text = "."
        '
        'lblClientIPAddress
        '
        Me.lblClientIPAddress.AutoSize = True
        Me.lblClientIPAddress.Location = New System.Drawing.Point(7, 22)
        Me.lblClientIPAddress.Name = "lblClientIPAddress"
        Me.lblClientIPAddress.Size = New System.Drawing.Size(12, 17)
        Me.lblClientIPAddress.TabIndex = 17
        Me.lblClientIPAddress.Text = "."
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(7, 107)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(12, 17)
        Me.lblMessage.TabIndex = 15
        Me.lblMessage.Text = "."
        '
        'lblContent
        '
        Me.lblContent.AutoSize = True
        Me.lblContent.Location = New System.Drawing.Point(7, 128)
        Me.lblContent.Name = "lblContent"
        Me.lblContent.Size = New System.Drawing.Size(12, 17)
        Me.lblContent.TabIndex = 16
        Me.lblContent.Text = "."
        '
        'lblClientPort
        '
        Me.lblClientPort.AutoSize = True
        Me.lblClientPort.Location = New System.Drawing.Point(7, 43)
        Me.lblClientPort.Name = "lblClientPort"
        Me.lblClientPort.Size = New System.Drawing.Size(12, 17)
        Me.lblClientPort.TabIndex = 18
        Me.lblClientPort.Text = "."
        '
        'lblMasterIPAddress
        '
        Me.lblMasterIPAddress.AutoSize = True
        Me.lblMasterIPAddress.Location = New System.Drawing.Point(247, 22)
        Me.lblMasterIPAddress.Name = "lblMasterIPAddress"
        Me.lblMasterIPAddress.Size = New System.Drawing.Size(12, 17)
        Me.lblMasterIPAddress.TabIndex = 19
        Me.lblMasterIPAddress.Text = "."
        '
        'lblMasterPort
        '
        Me.lblMasterPort.AutoSize = True
        Me.lblMasterPort.Location = New System.Drawing.Point(247, 43)
        Me.lblMasterPort.Name = "lblMasterPort"
        Me.lblMasterPort.Size = New System.Drawing.Size(12, 17)
        Me.lblMasterPort.TabIndex = 20
        Me.lblMasterPort.Text = "."
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Location = New System.Drawing.Point(7, 86)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(12, 17)
        Me.lblMsg.TabIndex = 21
        Me.lblMsg.Text = "."
        '
        'gbxEsperaLog
        '
        Me.gbxEsperaLog.Controls.Add(Me.lblClientIPAddress)
        Me.gbxEsperaLog.Controls.Add(Me.lblProductDescTitle)
        Me.gbxEsperaLog.Controls.Add(Me.lblProductCode)
        Me.gbxEsperaLog.Controls.Add(Me.lblMsg)
        Me.gbxEsperaLog.Controls.Add(Me.lblMasterIPAddress)
        Me.gbxEsperaLog.Controls.Add(Me.lblClientPort)
        Me.gbxEsperaLog.Controls.Add(Me.lblProductWeight)
        Me.gbxEsperaLog.Controls.Add(Me.lblMasterPort)
        Me.gbxEsperaLog.Controls.Add(Me.lblContent)
        Me.gbxEsperaLog.Controls.Add(Me.lblProductDesc)
        Me.gbxEsperaLog.Controls.Add(Me.lblMessage)
        Me.gbxEsperaLog.Controls.Add(Me.lblProductLevel)
        Me.gbxEsperaLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.gbxEsperaLog.Location = New System.Drawing.Point(3, 595)
        Me.gbxEsperaLog.Name = "gbxEsperaLog"
        Me.gbxEsperaLog.Size = New System.Drawing.Size(1009, 147)
        Me.gbxEsperaLog.TabIndex = 32
        Me.gbxEsperaLog.TabStop = False
        Me.gbxEsperaLog.Text = "Espaera Debug Log"
        '
        'btnClearProductItems
        '
        Me.btnClearProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearProductItems.Location = New System.Drawing.Point(821, 22)
        Me.btnClearProductItems.Name = "btnClearProductItems"
        Me.btnClearProductItems.Size = New System.Drawing.Size(180, 43)
        Me.btnClearProductItems.TabIndex = 5
        Me.btnClearProductItems.Text = "Clear Product Packing"
        Me.btnClearProductItems.UseVisualStyleBackColor = True
        '
        'btnChangeProductItems
        '
        Me.btnChangeProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeProductItems.Location = New System.Drawing.Point(821, 65)
        Me.btnChangeProductItems.Name = "btnChangeProductItems"
        Me.btnChangeProductItems.Size = New System.Drawing.Size(180, 43)
        Me.btnChangeProductItems.TabIndex = 6
        Me.btnChangeProductItems.Text = "Change Product Packed Qty"
        Me.btnChangeProductItems.UseVisualStyleBackColor = True
        '
        'btnReprintProductCarton
        '
        Me.btnReprintProductCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReprintProductCarton.Location = New System.Drawing.Point(821, 237)
        Me.btnReprintProductCarton.Name = "btnReprintProductCarton"
        Me.btnReprintProductCarton.Size = New System.Drawing.Size(180, 43)
        Me.btnReprintProductCarton.TabIndex = 7
        Me.btnReprintProductCarton.Text = "Reprint Last Carton"
        Me.btnReprintProductCarton.UseVisualStyleBackColor = True
        '
        'btnPrintPartialCarton
        '
        Me.btnPrintPartialCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPartialCarton.Location = New System.Drawing.Point(821, 194)
        Me.btnPrintPartialCarton.Name = "btnPrintPartialCarton"
        Me.btnPrintPartialCarton.Size = New System.Drawing.Size(180, 43)
        Me.btnPrintPartialCarton.TabIndex = 8
        Me.btnPrintPartialCarton.Text = "Print Partial Carton"
        Me.btnPrintPartialCarton.UseVisualStyleBackColor = True
        '
        'gbxProductItems
        '
        Me.gbxProductItems.Controls.Add(Me.dgvProducts)
        Me.gbxProductItems.Controls.Add(Me.lblPrompt)
        Me.gbxProductItems.Controls.Add(Me.btnUseCurrent)
        Me.gbxProductItems.Controls.Add(Me.btnChangeProductItemsWeight)
        Me.gbxProductItems.Controls.Add(Me.btnPrintPartialCarton)
        Me.gbxProductItems.Controls.Add(Me.btnClearProductItems)
        Me.gbxProductItems.Controls.Add(Me.btnReprintProductCarton)
        Me.gbxProductItems.Controls.Add(Me.btnChangeProductItems)
        Me.gbxProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.gbxProductItems.Location = New System.Drawing.Point(3, 303)
        Me.gbxProductItems.Name = "gbxProductItems"
        Me.gbxProductItems.Size = New System.Drawing.Size(1009, 286)
        Me.gbxProductItems.TabIndex = 33
        Me.gbxProductItems.TabStop = False
        Me.gbxProductItems.Text = "Carton Items"
        '
        'dgvProducts
        '
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgvProducts.DisplayLayout.Appearance = Appearance1
        Me.dgvProducts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgvProducts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.dgvProducts.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgvProducts.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.dgvProducts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgvProducts.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.dgvProducts.DisplayLayout.MaxColScrollRegions = 1
        Me.dgvProducts.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvProducts.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgvProducts.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.dgvProducts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgvProducts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.dgvProducts.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgvProducts.DisplayLayout.Override.CellAppearance = Appearance8
        Me.dgvProducts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgvProducts.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.dgvProducts.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.dgvProducts.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.dgvProducts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgvProducts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.dgvProducts.DisplayLayout.Override.RowAppearance = Appearance11
        Me.dgvProducts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgvProducts.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.dgvProducts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgvProducts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgvProducts.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgvProducts.Location = New System.Drawing.Point(5, 19)
        Me.dgvProducts.Name = "dgvProducts"
        Me.dgvProducts.Size = New System.Drawing.Size(810, 261)
        Me.dgvProducts.TabIndex = 12
        Me.dgvProducts.Text = "dvgProducts"
        '
        'btnUseCurrent
        '
        Me.btnUseCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUseCurrent.Location = New System.Drawing.Point(821, 151)
        Me.btnUseCurrent.Name = "btnUseCurrent"
        Me.btnUseCurrent.Size = New System.Drawing.Size(180, 43)
        Me.btnUseCurrent.TabIndex = 10
        Me.btnUseCurrent.Text = "Use Current"
        Me.btnUseCurrent.UseVisualStyleBackColor = True
        '
        'btnChangeProductItemsWeight
        '
        Me.btnChangeProductItemsWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeProductItemsWeight.Location = New System.Drawing.Point(821, 108)
        Me.btnChangeProductItemsWeight.Name = "btnChangeProductItemsWeight"
        Me.btnChangeProductItemsWeight.Size = New System.Drawing.Size(180, 43)
        Me.btnChangeProductItemsWeight.TabIndex = 9
        Me.btnChangeProductItemsWeight.Text = "Change Product Packed Weight"
        Me.btnChangeProductItemsWeight.UseVisualStyleBackColor = True
        '
        'tmrMain
        '
        Me.tmrMain.Interval = 3000
        '
        'dgvProductionTarget
        '
        Me.dgvProductionTarget.Anchor = System.Windows.Forms.AnchorStyles.Left
        Appearance13.BackColor = System.Drawing.SystemColors.Window
        Appearance13.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgvProductionTarget.DisplayLayout.Appearance = Appearance13
        Me.dgvProductionTarget.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgvProductionTarget.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance14.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance14.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance14.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance14.BorderColor = System.Drawing.SystemColors.Window
        Me.dgvProductionTarget.DisplayLayout.GroupByBox.Appearance = Appearance14
        Appearance15.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgvProductionTarget.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance15
        Me.dgvProductionTarget.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance16.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance16.BackColor2 = System.Drawing.SystemColors.Control
        Appearance16.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance16.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgvProductionTarget.DisplayLayout.GroupByBox.PromptAppearance = Appearance16
        Me.dgvProductionTarget.DisplayLayout.MaxColScrollRegions = 1
        Me.dgvProductionTarget.DisplayLayout.MaxRowScrollRegions = 1
        Appearance17.BackColor = System.Drawing.SystemColors.Window
        Appearance17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgvProductionTarget.DisplayLayout.Override.ActiveCellAppearance = Appearance17
        Appearance18.BackColor = System.Drawing.SystemColors.Highlight
        Appearance18.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgvProductionTarget.DisplayLayout.Override.ActiveRowAppearance = Appearance18
        Me.dgvProductionTarget.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgvProductionTarget.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance19.BackColor = System.Drawing.SystemColors.Window
        Me.dgvProductionTarget.DisplayLayout.Override.CardAreaAppearance = Appearance19
        Appearance20.BorderColor = System.Drawing.Color.Silver
        Appearance20.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgvProductionTarget.DisplayLayout.Override.CellAppearance = Appearance20
        Me.dgvProductionTarget.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgvProductionTarget.DisplayLayout.Override.CellPadding = 0
        Appearance21.BackColor = System.Drawing.SystemColors.Control
        Appearance21.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance21.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance21.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance21.BorderColor = System.Drawing.SystemColors.Window
        Me.dgvProductionTarget.DisplayLayout.Override.GroupByRowAppearance = Appearance21
        Appearance22.TextHAlignAsString = "Left"
        Me.dgvProductionTarget.DisplayLayout.Override.HeaderAppearance = Appearance22
        Me.dgvProductionTarget.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgvProductionTarget.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance23.BackColor = System.Drawing.SystemColors.Window
        Appearance23.BorderColor = System.Drawing.Color.Silver
        Me.dgvProductionTarget.DisplayLayout.Override.RowAppearance = Appearance23
        Me.dgvProductionTarget.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance24.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgvProductionTarget.DisplayLayout.Override.TemplateAddRowAppearance = Appearance24
        Me.dgvProductionTarget.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgvProductionTarget.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgvProductionTarget.DisplayLayout.ViewStyleBand = Infragistics.Win.UltraWinGrid.ViewStyleBand.OutlookGroupBy
        Me.dgvProductionTarget.Location = New System.Drawing.Point(6, 17)
        Me.dgvProductionTarget.Name = "dgvProductionTarget"
        Me.dgvProductionTarget.Size = New System.Drawing.Size(810, 122)
        Me.dgvProductionTarget.TabIndex = 46
        Me.dgvProductionTarget.Text = "dvgProducts"
        '
        'btnSetProductionCount
        '
        Me.btnSetProductionCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetProductionCount.Location = New System.Drawing.Point(821, 19)
        Me.btnSetProductionCount.Name = "btnSetProductionCount"
        Me.btnSetProductionCount.Size = New System.Drawing.Size(180, 43)
        Me.btnSetProductionCount.TabIndex = 47
        Me.btnSetProductionCount.Text = "Set Production Count"
        Me.btnSetProductionCount.UseVisualStyleBackColor = True
        '
        'gbcProduction
        '
        Me.gbcProduction.Controls.Add(Me.btnClearProductionCount)
        Me.gbcProduction.Controls.Add(Me.dgvProductionTarget)
        Me.gbcProduction.Controls.Add(Me.btnSetProductionCount)
        Me.gbcProduction.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.gbcProduction.Location = New System.Drawing.Point(3, 595)
        Me.gbcProduction.Name = "gbcProduction"
        Me.gbcProduction.Size = New System.Drawing.Size(1009, 142)
        Me.gbcProduction.TabIndex = 48
        Me.gbcProduction.TabStop = False
        Me.gbcProduction.Text = "Production"
        '
        'btnClearProductionCount
        '
        Me.btnClearProductionCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearProductionCount.Location = New System.Drawing.Point(821, 66)
        Me.btnClearProductionCount.Name = "btnClearProductionCount"
        Me.btnClearProductionCount.Size = New System.Drawing.Size(180, 43)
        Me.btnClearProductionCount.TabIndex = 48
        Me.btnClearProductionCount.Text = "Clear Production Count"
        Me.btnClearProductionCount.UseVisualStyleBackColor = True
        '
        'tmrSchedule
        '
        Me.tmrSchedule.Enabled = True
        Me.tmrSchedule.Interval = 1000
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 749)
        Me.Controls.Add(Me.gbcProduction)
        Me.Controls.Add(Me.gbxProductItems)
        Me.Controls.Add(Me.gbxProductSelection)
        Me.Controls.Add(Me.btnSendUpdate)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnDownloadProducts)
        Me.Controls.Add(Me.btnDisconnect)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.gbxEsperaLog)
        Me.Controls.Add(Me.btnSend)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.Text = "PCS - Espera Interface"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gbxProductSelection.ResumeLayout(False)
        Me.gbxProductSelection.PerformLayout()
        Me.gbxRetailReady.ResumeLayout(False)
        Me.gbxRetailReady.PerformLayout()
        Me.gbxEsperaLog.ResumeLayout(False)
        Me.gbxEsperaLog.PerformLayout()
        Me.gbxProductItems.ResumeLayout(False)
        Me.gbxProductItems.PerformLayout()
        CType(Me.dgvProducts, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvProductionTarget, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbcProduction.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
