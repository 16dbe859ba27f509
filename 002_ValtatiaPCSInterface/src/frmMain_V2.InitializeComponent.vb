Partial Public Class frmMain_V2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain_V2))
        Me.txtProductCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblProductDescription = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtCustomerCode = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblCodeConfigDescription = New System.Windows.Forms.Label()
        Me.gbxProductSelection = New System.Windows.Forms.GroupBox()
        Me.lblLabelFormatCartonHeader = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRetailReady = New System.Windows.Forms.Button()
        Me.btnTraySize = New System.Windows.Forms.Button()
        Me.lblLabelFormatHeader = New System.Windows.Forms.Label()
        Me.btnLabelFormat = New System.Windows.Forms.Button()
        Me.lblPrice = New System.Windows.Forms.Label()
        Me.btnLabelFormatCarton = New System.Windows.Forms.Button()
        Me.lblPriceLabel = New System.Windows.Forms.Label()
        Me.btnBypassFirstPrinter = New System.Windows.Forms.Button()
        Me.btnFreshFrozen = New System.Windows.Forms.Button()
        Me.lblMetalDetectorLabel = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtMetalDetectorNo = New System.Windows.Forms.TextBox()
        Me.txtPackage = New System.Windows.Forms.TextBox()
        Me.lblBatchLabel = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.btnSelectProduct = New System.Windows.Forms.Button()
        Me.gbxRetailReady = New System.Windows.Forms.GroupBox()
        Me.lblProductDescriptionRetailReady = New System.Windows.Forms.Label()
        Me.lblPriceLevelLabel = New System.Windows.Forms.Label()
        Me.lblPriceLevel = New System.Windows.Forms.Label()
        Me.btnSelectCustomer = New System.Windows.Forms.Button()
        Me.lblCustomer = New System.Windows.Forms.Label()
        Me.lblPackTareHeader = New System.Windows.Forms.Label()
        Me.txtPackTare = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtBatchNo = New System.Windows.Forms.TextBox()
        Me.txtPackageOffset = New System.Windows.Forms.TextBox()
        Me.txtMaxWeight = New System.Windows.Forms.TextBox()
        Me.txtMinWeight = New System.Windows.Forms.TextBox()
        Me.txtPacksPerCarton = New System.Windows.Forms.TextBox()
        Me.lblItemPerPackHeader = New System.Windows.Forms.Label()
        Me.txtItemsPerPack = New System.Windows.Forms.TextBox()
        Me.lblProductCodeEspera = New System.Windows.Forms.Label()
        Me.txtTestData = New System.Windows.Forms.RichTextBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.btnClearProductItems = New System.Windows.Forms.Button()
        Me.btnChangeProductItems = New System.Windows.Forms.Button()
        Me.btnReprintProductCarton = New System.Windows.Forms.Button()
        Me.btnPrintPartialCarton = New System.Windows.Forms.Button()
        Me.gbxProductItems = New System.Windows.Forms.GroupBox()
        Me.panTesting = New System.Windows.Forms.Panel()
        Me.txtTestValue = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnTestZPLCommand = New System.Windows.Forms.Button()
        Me.dgProducts = New Infragistics.Win.UltraWinGrid.UltraGrid()
        Me.btnUseCurrent = New System.Windows.Forms.Button()
        Me.btnChangeProductItemsWeight = New System.Windows.Forms.Button()
        Me.tmrMain = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSchedule = New System.Windows.Forms.Timer(Me.components)
        Me.btnLogout = New System.Windows.Forms.Button()
        Me.btnSendUpdate = New System.Windows.Forms.Button()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.tmrKeepEsperaConnectionAlive = New System.Windows.Forms.Timer(Me.components)
        Me.btnSwitchPackingMode = New System.Windows.Forms.Button()
        Me.grbControl = New System.Windows.Forms.GroupBox()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnSwitchAppMode = New System.Windows.Forms.Button()
        Me.btnSortingMode = New System.Windows.Forms.Button()
        Me.gbxCartonMenu = New System.Windows.Forms.GroupBox()
        Me.gbxProductSelection.SuspendLayout()
        Me.gbxRetailReady.SuspendLayout()
        Me.gbxProductItems.SuspendLayout()
        Me.panTesting.SuspendLayout()
        CType(Me.dgProducts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grbControl.SuspendLayout()
        Me.gbxCartonMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtProductCode
        '
        Me.txtProductCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProductCode.Location = New System.Drawing.Point(105, 83)
        Me.txtProductCode.Name = "txtProductCode"
        Me.txtProductCode.Size = New System.Drawing.Size(214, 31)
        Me.txtProductCode.TabIndex = 10
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(7, 89)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 16)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "PLU Code:"
        '
        'lblProductDescription
        '
        Me.lblProductDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductDescription.Location = New System.Drawing.Point(55, 119)
        Me.lblProductDescription.Name = "lblProductDescription"
        Me.lblProductDescription.Size = New System.Drawing.Size(339, 16)
        Me.lblProductDescription.TabIndex = 18
        Me.lblProductDescription.Text = " ..."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(7, 119)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 16)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Desc:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(7, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(96, 16)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = "Config Code:"
        '
        'txtCustomerCode
        '
        Me.txtCustomerCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCustomerCode.Location = New System.Drawing.Point(105, 17)
        Me.txtCustomerCode.Name = "txtCustomerCode"
        Me.txtCustomerCode.Size = New System.Drawing.Size(118, 31)
        Me.txtCustomerCode.TabIndex = 25
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(821, 186)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 16)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Retail Ready:"
        '
        'lblCodeConfigDescription
        '
        Me.lblCodeConfigDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblCodeConfigDescription.Location = New System.Drawing.Point(7, 60)
        Me.lblCodeConfigDescription.Name = "lblCodeConfigDescription"
        Me.lblCodeConfigDescription.Size = New System.Drawing.Size(312, 16)
        Me.lblCodeConfigDescription.TabIndex = 28
        Me.lblCodeConfigDescription.Text = "Please select..."
        '
        'gbxProductSelection
        '
        Me.gbxProductSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxProductSelection.Controls.Add(Me.Label1)
        Me.gbxProductSelection.Controls.Add(Me.lblLabelFormatCartonHeader)
        Me.gbxProductSelection.Controls.Add(Me.Label3)
        Me.gbxProductSelection.Controls.Add(Me.btnRetailReady)
        Me.gbxProductSelection.Controls.Add(Me.btnTraySize)
        Me.gbxProductSelection.Controls.Add(Me.lblLabelFormatHeader)
        Me.gbxProductSelection.Controls.Add(Me.btnLabelFormat)
        Me.gbxProductSelection.Controls.Add(Me.lblPrice)
        Me.gbxProductSelection.Controls.Add(Me.btnLabelFormatCarton)
        Me.gbxProductSelection.Controls.Add(Me.lblPriceLabel)
        Me.gbxProductSelection.Controls.Add(Me.btnBypassFirstPrinter)
        Me.gbxProductSelection.Controls.Add(Me.btnFreshFrozen)
        Me.gbxProductSelection.Controls.Add(Me.lblMetalDetectorLabel)
        Me.gbxProductSelection.Controls.Add(Me.Label8)
        Me.gbxProductSelection.Controls.Add(Me.txtMetalDetectorNo)
        Me.gbxProductSelection.Controls.Add(Me.txtPackage)
        Me.gbxProductSelection.Controls.Add(Me.lblBatchLabel)
        Me.gbxProductSelection.Controls.Add(Me.Label9)
        Me.gbxProductSelection.Controls.Add(Me.btnSelectProduct)
        Me.gbxProductSelection.Controls.Add(Me.gbxRetailReady)
        Me.gbxProductSelection.Controls.Add(Me.lblPackTareHeader)
        Me.gbxProductSelection.Controls.Add(Me.txtPackTare)
        Me.gbxProductSelection.Controls.Add(Me.Label15)
        Me.gbxProductSelection.Controls.Add(Me.Label14)
        Me.gbxProductSelection.Controls.Add(Me.Label7)
        Me.gbxProductSelection.Controls.Add(Me.txtBatchNo)
        Me.gbxProductSelection.Controls.Add(Me.txtPackageOffset)
        Me.gbxProductSelection.Controls.Add(Me.txtMaxWeight)
        Me.gbxProductSelection.Controls.Add(Me.txtMinWeight)
        Me.gbxProductSelection.Controls.Add(Me.txtPacksPerCarton)
        Me.gbxProductSelection.Controls.Add(Me.lblItemPerPackHeader)
        Me.gbxProductSelection.Controls.Add(Me.txtItemsPerPack)
        Me.gbxProductSelection.Controls.Add(Me.lblProductCodeEspera)
        Me.gbxProductSelection.Controls.Add(Me.lblCodeConfigDescription)
        Me.gbxProductSelection.Controls.Add(Me.txtCustomerCode)
        Me.gbxProductSelection.Controls.Add(Me.Label5)
        Me.gbxProductSelection.Controls.Add(Me.Label4)
        Me.gbxProductSelection.Controls.Add(Me.lblProductDescription)
        Me.gbxProductSelection.Controls.Add(Me.Label2)
        Me.gbxProductSelection.Controls.Add(Me.txtProductCode)
        Me.gbxProductSelection.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxProductSelection.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.gbxProductSelection.Location = New System.Drawing.Point(9, 77)
        Me.gbxProductSelection.Name = "gbxProductSelection"
        Me.gbxProductSelection.Size = New System.Drawing.Size(1002, 282)
        Me.gbxProductSelection.TabIndex = 30
        Me.gbxProductSelection.TabStop = False
        Me.gbxProductSelection.Text = "Product Selection"
        '
        'lblLabelFormatCartonHeader
        '
        Me.lblLabelFormatCartonHeader.AutoSize = True
        Me.lblLabelFormatCartonHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelFormatCartonHeader.Location = New System.Drawing.Point(651, 186)
        Me.lblLabelFormatCartonHeader.Name = "lblLabelFormatCartonHeader"
        Me.lblLabelFormatCartonHeader.Size = New System.Drawing.Size(99, 16)
        Me.lblLabelFormatCartonHeader.TabIndex = 141
        Me.lblLabelFormatCartonHeader.Text = "Carton Label:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(7, 246)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 16)
        Me.Label3.TabIndex = 138
        Me.Label3.Text = "Tray Size:"
        '
        'btnRetailReady
        '
        Me.btnRetailReady.Location = New System.Drawing.Point(821, 206)
        Me.btnRetailReady.Name = "btnRetailReady"
        Me.btnRetailReady.Size = New System.Drawing.Size(175, 62)
        Me.btnRetailReady.TabIndex = 44
        Me.btnRetailReady.Text = "DISABLED"
        Me.btnRetailReady.UseVisualStyleBackColor = True
        '
        'btnTraySize
        '
        Me.btnTraySize.BackColor = System.Drawing.SystemColors.Control
        Me.btnTraySize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.btnTraySize.Location = New System.Drawing.Point(105, 234)
        Me.btnTraySize.Name = "btnTraySize"
        Me.btnTraySize.Size = New System.Drawing.Size(101, 38)
        Me.btnTraySize.TabIndex = 137
        Me.btnTraySize.Text = "Default tray"
        Me.btnTraySize.UseVisualStyleBackColor = False
        '
        'lblLabelFormatHeader
        '
        Me.lblLabelFormatHeader.AutoSize = True
        Me.lblLabelFormatHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLabelFormatHeader.Location = New System.Drawing.Point(483, 186)
        Me.lblLabelFormatHeader.Name = "lblLabelFormatHeader"
        Me.lblLabelFormatHeader.Size = New System.Drawing.Size(86, 16)
        Me.lblLabelFormatHeader.TabIndex = 140
        Me.lblLabelFormatHeader.Text = "Tray Label:"
        '
        'btnLabelFormat
        '
        Me.btnLabelFormat.BackColor = System.Drawing.Color.Beige
        Me.btnLabelFormat.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelFormat.Location = New System.Drawing.Point(486, 206)
        Me.btnLabelFormat.Name = "btnLabelFormat"
        Me.btnLabelFormat.Size = New System.Drawing.Size(162, 62)
        Me.btnLabelFormat.TabIndex = 59
        Me.btnLabelFormat.Text = "Generic Label"
        Me.btnLabelFormat.UseVisualStyleBackColor = False
        '
        'lblPrice
        '
        Me.lblPrice.AutoSize = True
        Me.lblPrice.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrice.Location = New System.Drawing.Point(690, 123)
        Me.lblPrice.Name = "lblPrice"
        Me.lblPrice.Size = New System.Drawing.Size(40, 25)
        Me.lblPrice.TabIndex = 61
        Me.lblPrice.Text = " ..."
        '
        'btnLabelFormatCarton
        '
        Me.btnLabelFormatCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelFormatCarton.Location = New System.Drawing.Point(654, 206)
        Me.btnLabelFormatCarton.Name = "btnLabelFormatCarton"
        Me.btnLabelFormatCarton.Size = New System.Drawing.Size(161, 62)
        Me.btnLabelFormatCarton.TabIndex = 139
        Me.btnLabelFormatCarton.Text = "Generic Carton"
        Me.btnLabelFormatCarton.UseVisualStyleBackColor = True
        '
        'lblPriceLabel
        '
        Me.lblPriceLabel.AutoSize = True
        Me.lblPriceLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPriceLabel.Location = New System.Drawing.Point(620, 123)
        Me.lblPriceLabel.Name = "lblPriceLabel"
        Me.lblPriceLabel.Size = New System.Drawing.Size(73, 25)
        Me.lblPriceLabel.TabIndex = 62
        Me.lblPriceLabel.Text = "Price:"
        '
        'btnBypassFirstPrinter
        '
        Me.btnBypassFirstPrinter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBypassFirstPrinter.Location = New System.Drawing.Point(250, 14)
        Me.btnBypassFirstPrinter.Name = "btnBypassFirstPrinter"
        Me.btnBypassFirstPrinter.Size = New System.Drawing.Size(129, 43)
        Me.btnBypassFirstPrinter.TabIndex = 59
        Me.btnBypassFirstPrinter.Text = "ESPERA PRINTER 1"
        Me.btnBypassFirstPrinter.UseVisualStyleBackColor = True
        '
        'btnFreshFrozen
        '
        Me.btnFreshFrozen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFreshFrozen.Location = New System.Drawing.Point(400, 194)
        Me.btnFreshFrozen.Name = "btnFreshFrozen"
        Me.btnFreshFrozen.Size = New System.Drawing.Size(77, 37)
        Me.btnFreshFrozen.TabIndex = 58
        Me.btnFreshFrozen.Text = "FRESH"
        Me.btnFreshFrozen.UseVisualStyleBackColor = True
        '
        'lblMetalDetectorLabel
        '
        Me.lblMetalDetectorLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMetalDetectorLabel.Location = New System.Drawing.Point(397, 123)
        Me.lblMetalDetectorLabel.Name = "lblMetalDetectorLabel"
        Me.lblMetalDetectorLabel.Size = New System.Drawing.Size(86, 35)
        Me.lblMetalDetectorLabel.TabIndex = 57
        Me.lblMetalDetectorLabel.Text = "Metal" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Detector #:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(397, 98)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 16)
        Me.Label8.TabIndex = 57
        Me.Label8.Text = "Package:"
        '
        'txtMetalDetectorNo
        '
        Me.txtMetalDetectorNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMetalDetectorNo.Location = New System.Drawing.Point(486, 127)
        Me.txtMetalDetectorNo.Name = "txtMetalDetectorNo"
        Me.txtMetalDetectorNo.Size = New System.Drawing.Size(101, 31)
        Me.txtMetalDetectorNo.TabIndex = 56
        '
        'txtPackage
        '
        Me.txtPackage.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackage.Location = New System.Drawing.Point(486, 90)
        Me.txtPackage.Name = "txtPackage"
        Me.txtPackage.Size = New System.Drawing.Size(101, 31)
        Me.txtPackage.TabIndex = 56
        '
        'lblBatchLabel
        '
        Me.lblBatchLabel.AutoSize = True
        Me.lblBatchLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblBatchLabel.Location = New System.Drawing.Point(218, 246)
        Me.lblBatchLabel.Name = "lblBatchLabel"
        Me.lblBatchLabel.Size = New System.Drawing.Size(62, 16)
        Me.lblBatchLabel.TabIndex = 55
        Me.lblBatchLabel.Text = "Batch #:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(218, 198)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 32)
        Me.Label9.TabIndex = 55
        Me.Label9.Text = "Offset:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(days)"
        '
        'btnSelectProduct
        '
        Me.btnSelectProduct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSelectProduct.Location = New System.Drawing.Point(325, 73)
        Me.btnSelectProduct.Name = "btnSelectProduct"
        Me.btnSelectProduct.Size = New System.Drawing.Size(69, 43)
        Me.btnSelectProduct.TabIndex = 54
        Me.btnSelectProduct.Text = "Select"
        Me.btnSelectProduct.UseVisualStyleBackColor = True
        '
        'gbxRetailReady
        '
        Me.gbxRetailReady.Controls.Add(Me.lblProductDescriptionRetailReady)
        Me.gbxRetailReady.Controls.Add(Me.lblPriceLevelLabel)
        Me.gbxRetailReady.Controls.Add(Me.lblPriceLevel)
        Me.gbxRetailReady.Controls.Add(Me.btnSelectCustomer)
        Me.gbxRetailReady.Controls.Add(Me.lblCustomer)
        Me.gbxRetailReady.Location = New System.Drawing.Point(613, 0)
        Me.gbxRetailReady.Name = "gbxRetailReady"
        Me.gbxRetailReady.Size = New System.Drawing.Size(389, 120)
        Me.gbxRetailReady.TabIndex = 53
        Me.gbxRetailReady.TabStop = False
        Me.gbxRetailReady.Text = "Retail Ready"
        Me.gbxRetailReady.Visible = False
        '
        'lblProductDescriptionRetailReady
        '
        Me.lblProductDescriptionRetailReady.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblProductDescriptionRetailReady.Location = New System.Drawing.Point(7, 78)
        Me.lblProductDescriptionRetailReady.Name = "lblProductDescriptionRetailReady"
        Me.lblProductDescriptionRetailReady.Size = New System.Drawing.Size(376, 35)
        Me.lblProductDescriptionRetailReady.TabIndex = 53
        Me.lblProductDescriptionRetailReady.Text = "..."
        '
        'lblPriceLevelLabel
        '
        Me.lblPriceLevelLabel.AutoSize = True
        Me.lblPriceLevelLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblPriceLevelLabel.Location = New System.Drawing.Point(7, 60)
        Me.lblPriceLevelLabel.Name = "lblPriceLevelLabel"
        Me.lblPriceLevelLabel.Size = New System.Drawing.Size(134, 16)
        Me.lblPriceLevelLabel.TabIndex = 52
        Me.lblPriceLevelLabel.Text = "Retail Price Level:"
        '
        'lblPriceLevel
        '
        Me.lblPriceLevel.AutoSize = True
        Me.lblPriceLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblPriceLevel.Location = New System.Drawing.Point(144, 60)
        Me.lblPriceLevel.Name = "lblPriceLevel"
        Me.lblPriceLevel.Size = New System.Drawing.Size(23, 16)
        Me.lblPriceLevel.TabIndex = 46
        Me.lblPriceLevel.Text = " ..."
        '
        'btnSelectCustomer
        '
        Me.btnSelectCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.btnSelectCustomer.Location = New System.Drawing.Point(314, 17)
        Me.btnSelectCustomer.Name = "btnSelectCustomer"
        Me.btnSelectCustomer.Size = New System.Drawing.Size(69, 43)
        Me.btnSelectCustomer.TabIndex = 47
        Me.btnSelectCustomer.Text = "Select"
        Me.btnSelectCustomer.UseVisualStyleBackColor = True
        '
        'lblCustomer
        '
        Me.lblCustomer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustomer.Location = New System.Drawing.Point(7, 20)
        Me.lblCustomer.Name = "lblCustomer"
        Me.lblCustomer.Size = New System.Drawing.Size(301, 37)
        Me.lblCustomer.TabIndex = 49
        Me.lblCustomer.Text = "..."
        '
        'lblPackTareHeader
        '
        Me.lblPackTareHeader.AutoSize = True
        Me.lblPackTareHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPackTareHeader.Location = New System.Drawing.Point(397, 20)
        Me.lblPackTareHeader.Name = "lblPackTareHeader"
        Me.lblPackTareHeader.Size = New System.Drawing.Size(83, 16)
        Me.lblPackTareHeader.TabIndex = 43
        Me.lblPackTareHeader.Text = "Pack Tare:"
        '
        'txtPackTare
        '
        Me.txtPackTare.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackTare.Location = New System.Drawing.Point(486, 16)
        Me.txtPackTare.Name = "txtPackTare"
        Me.txtPackTare.Size = New System.Drawing.Size(101, 31)
        Me.txtPackTare.TabIndex = 39
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(218, 170)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(70, 16)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Max Wgt:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(7, 170)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(66, 16)
        Me.Label14.TabIndex = 35
        Me.Label14.Text = "Min Wgt:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(7, 207)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "Pack/Carton:"
        '
        'txtBatchNo
        '
        Me.txtBatchNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBatchNo.Location = New System.Drawing.Point(292, 237)
        Me.txtBatchNo.Name = "txtBatchNo"
        Me.txtBatchNo.Size = New System.Drawing.Size(185, 31)
        Me.txtBatchNo.TabIndex = 34
        '
        'txtPackageOffset
        '
        Me.txtPackageOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPackageOffset.Location = New System.Drawing.Point(293, 199)
        Me.txtPackageOffset.Name = "txtPackageOffset"
        Me.txtPackageOffset.Size = New System.Drawing.Size(101, 31)
        Me.txtPackageOffset.TabIndex = 34
        '
        'txtMaxWeight
        '
        Me.txtMaxWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxWeight.Location = New System.Drawing.Point(293, 160)
        Me.txtMaxWeight.Name = "txtMaxWeight"
        Me.txtMaxWeight.Size = New System.Drawing.Size(101, 31)
        Me.txtMaxWeight.TabIndex = 34
        '
        'txtMinWeight
        '
        Me.txtMinWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinWeight.Location = New System.Drawing.Point(105, 160)
        Me.txtMinWeight.Name = "txtMinWeight"
        Me.txtMinWeight.Size = New System.Drawing.Size(101, 31)
        Me.txtMinWeight.TabIndex = 34
        '
        'txtPacksPerCarton
        '
        Me.txtPacksPerCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPacksPerCarton.Location = New System.Drawing.Point(105, 197)
        Me.txtPacksPerCarton.Name = "txtPacksPerCarton"
        Me.txtPacksPerCarton.Size = New System.Drawing.Size(101, 31)
        Me.txtPacksPerCarton.TabIndex = 34
        '
        'lblItemPerPackHeader
        '
        Me.lblItemPerPackHeader.AutoSize = True
        Me.lblItemPerPackHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItemPerPackHeader.Location = New System.Drawing.Point(397, 61)
        Me.lblItemPerPackHeader.Name = "lblItemPerPackHeader"
        Me.lblItemPerPackHeader.Size = New System.Drawing.Size(88, 16)
        Me.lblItemPerPackHeader.TabIndex = 33
        Me.lblItemPerPackHeader.Text = "Items/Pack:"
        '
        'txtItemsPerPack
        '
        Me.txtItemsPerPack.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtItemsPerPack.Location = New System.Drawing.Point(486, 53)
        Me.txtItemsPerPack.Name = "txtItemsPerPack"
        Me.txtItemsPerPack.Size = New System.Drawing.Size(101, 31)
        Me.txtItemsPerPack.TabIndex = 32
        '
        'lblProductCodeEspera
        '
        Me.lblProductCodeEspera.AutoSize = True
        Me.lblProductCodeEspera.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!)
        Me.lblProductCodeEspera.Location = New System.Drawing.Point(7, 142)
        Me.lblProductCodeEspera.Name = "lblProductCodeEspera"
        Me.lblProductCodeEspera.Size = New System.Drawing.Size(32, 16)
        Me.lblProductCodeEspera.TabIndex = 31
        Me.lblProductCodeEspera.Text = "PID:"
        '
        'txtTestData
        '
        Me.txtTestData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestData.Location = New System.Drawing.Point(23, 36)
        Me.txtTestData.Name = "txtTestData"
        Me.txtTestData.Size = New System.Drawing.Size(655, 79)
        Me.txtTestData.TabIndex = 143
        Me.txtTestData.Text = ""
        '
        'btnTest
        '
        Me.btnTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTest.Location = New System.Drawing.Point(682, 35)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(85, 23)
        Me.btnTest.TabIndex = 142
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(438, 13)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(142, 43)
        Me.btnConnect.TabIndex = 61
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'lblPrompt
        '
        Me.lblPrompt.AutoSize = True
        Me.lblPrompt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrompt.ForeColor = System.Drawing.Color.Red
        Me.lblPrompt.Location = New System.Drawing.Point(196, 0)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(286, 16)
        Me.lblPrompt.TabIndex = 44
        Me.lblPrompt.Text = "Please Wait Sending Data To Espera ... "
        '
        'btnClearProductItems
        '
        Me.btnClearProductItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClearProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearProductItems.Location = New System.Drawing.Point(8, 18)
        Me.btnClearProductItems.Name = "btnClearProductItems"
        Me.btnClearProductItems.Size = New System.Drawing.Size(175, 45)
        Me.btnClearProductItems.TabIndex = 5
        Me.btnClearProductItems.Text = "Clear Product Packing"
        Me.btnClearProductItems.UseVisualStyleBackColor = True
        '
        'btnChangeProductItems
        '
        Me.btnChangeProductItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeProductItems.Location = New System.Drawing.Point(8, 69)
        Me.btnChangeProductItems.Name = "btnChangeProductItems"
        Me.btnChangeProductItems.Size = New System.Drawing.Size(175, 45)
        Me.btnChangeProductItems.TabIndex = 6
        Me.btnChangeProductItems.Text = "Change Product Packed Qty"
        Me.btnChangeProductItems.UseVisualStyleBackColor = True
        '
        'btnReprintProductCarton
        '
        Me.btnReprintProductCarton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReprintProductCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReprintProductCarton.Location = New System.Drawing.Point(8, 272)
        Me.btnReprintProductCarton.Name = "btnReprintProductCarton"
        Me.btnReprintProductCarton.Size = New System.Drawing.Size(175, 45)
        Me.btnReprintProductCarton.TabIndex = 7
        Me.btnReprintProductCarton.Text = "Reprint Last Carton"
        Me.btnReprintProductCarton.UseVisualStyleBackColor = True
        '
        'btnPrintPartialCarton
        '
        Me.btnPrintPartialCarton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPrintPartialCarton.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrintPartialCarton.Location = New System.Drawing.Point(8, 221)
        Me.btnPrintPartialCarton.Name = "btnPrintPartialCarton"
        Me.btnPrintPartialCarton.Size = New System.Drawing.Size(175, 45)
        Me.btnPrintPartialCarton.TabIndex = 8
        Me.btnPrintPartialCarton.Text = "Print Partial Carton"
        Me.btnPrintPartialCarton.UseVisualStyleBackColor = True
        '
        'gbxProductItems
        '
        Me.gbxProductItems.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxProductItems.Controls.Add(Me.panTesting)
        Me.gbxProductItems.Controls.Add(Me.dgProducts)
        Me.gbxProductItems.Controls.Add(Me.lblPrompt)
        Me.gbxProductItems.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!)
        Me.gbxProductItems.Location = New System.Drawing.Point(9, 362)
        Me.gbxProductItems.Name = "gbxProductItems"
        Me.gbxProductItems.Size = New System.Drawing.Size(807, 383)
        Me.gbxProductItems.TabIndex = 33
        Me.gbxProductItems.TabStop = False
        Me.gbxProductItems.Text = "Carton Items"
        '
        'panTesting
        '
        Me.panTesting.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panTesting.Controls.Add(Me.txtTestValue)
        Me.panTesting.Controls.Add(Me.Label13)
        Me.panTesting.Controls.Add(Me.Label12)
        Me.panTesting.Controls.Add(Me.txtTestData)
        Me.panTesting.Controls.Add(Me.Label10)
        Me.panTesting.Controls.Add(Me.btnTestZPLCommand)
        Me.panTesting.Controls.Add(Me.btnTest)
        Me.panTesting.Location = New System.Drawing.Point(10, 156)
        Me.panTesting.Name = "panTesting"
        Me.panTesting.Size = New System.Drawing.Size(781, 181)
        Me.panTesting.TabIndex = 45
        '
        'txtTestValue
        '
        Me.txtTestValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestValue.Location = New System.Drawing.Point(23, 139)
        Me.txtTestValue.Name = "txtTestValue"
        Me.txtTestValue.Size = New System.Drawing.Size(655, 23)
        Me.txtTestValue.TabIndex = 145
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(23, 118)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 17)
        Me.Label13.TabIndex = 144
        Me.Label13.Text = "Value"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(20, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(38, 17)
        Me.Label12.TabIndex = 144
        Me.Label12.Text = "Data"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(332, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 16)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "TESTING"
        Me.Label10.Visible = False
        '
        'btnTestZPLCommand
        '
        Me.btnTestZPLCommand.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestZPLCommand.Location = New System.Drawing.Point(682, 70)
        Me.btnTestZPLCommand.Name = "btnTestZPLCommand"
        Me.btnTestZPLCommand.Size = New System.Drawing.Size(85, 45)
        Me.btnTestZPLCommand.TabIndex = 142
        Me.btnTestZPLCommand.Text = "Test ZPL Command"
        Me.btnTestZPLCommand.UseVisualStyleBackColor = True
        '
        'dgProducts
        '
        Me.dgProducts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Appearance1.BackColor = System.Drawing.SystemColors.Window
        Appearance1.BorderColor = System.Drawing.SystemColors.InactiveCaption
        Me.dgProducts.DisplayLayout.Appearance = Appearance1
        Me.dgProducts.DisplayLayout.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Me.dgProducts.DisplayLayout.CaptionVisible = Infragistics.Win.DefaultableBoolean.[False]
        Appearance2.BackColor = System.Drawing.SystemColors.ActiveBorder
        Appearance2.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance2.BackGradientStyle = Infragistics.Win.GradientStyle.Vertical
        Appearance2.BorderColor = System.Drawing.SystemColors.Window
        Me.dgProducts.DisplayLayout.GroupByBox.Appearance = Appearance2
        Appearance3.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgProducts.DisplayLayout.GroupByBox.BandLabelAppearance = Appearance3
        Me.dgProducts.DisplayLayout.GroupByBox.BorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
        Appearance4.BackColor = System.Drawing.SystemColors.ControlLightLight
        Appearance4.BackColor2 = System.Drawing.SystemColors.Control
        Appearance4.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance4.ForeColor = System.Drawing.SystemColors.GrayText
        Me.dgProducts.DisplayLayout.GroupByBox.PromptAppearance = Appearance4
        Me.dgProducts.DisplayLayout.MaxColScrollRegions = 1
        Me.dgProducts.DisplayLayout.MaxRowScrollRegions = 1
        Appearance5.BackColor = System.Drawing.SystemColors.Window
        Appearance5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.dgProducts.DisplayLayout.Override.ActiveCellAppearance = Appearance5
        Appearance6.BackColor = System.Drawing.SystemColors.Highlight
        Appearance6.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.dgProducts.DisplayLayout.Override.ActiveRowAppearance = Appearance6
        Me.dgProducts.DisplayLayout.Override.AllowAddNew = Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Me.dgProducts.DisplayLayout.Override.AllowDelete = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgProducts.DisplayLayout.Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[False]
        Me.dgProducts.DisplayLayout.Override.BorderStyleCell = Infragistics.Win.UIElementBorderStyle.Dotted
        Me.dgProducts.DisplayLayout.Override.BorderStyleRow = Infragistics.Win.UIElementBorderStyle.Dotted
        Appearance7.BackColor = System.Drawing.SystemColors.Window
        Me.dgProducts.DisplayLayout.Override.CardAreaAppearance = Appearance7
        Appearance8.BorderColor = System.Drawing.Color.Silver
        Appearance8.TextTrimming = Infragistics.Win.TextTrimming.EllipsisCharacter
        Me.dgProducts.DisplayLayout.Override.CellAppearance = Appearance8
        Me.dgProducts.DisplayLayout.Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
        Me.dgProducts.DisplayLayout.Override.CellPadding = 0
        Appearance9.BackColor = System.Drawing.SystemColors.Control
        Appearance9.BackColor2 = System.Drawing.SystemColors.ControlDark
        Appearance9.BackGradientAlignment = Infragistics.Win.GradientAlignment.Element
        Appearance9.BackGradientStyle = Infragistics.Win.GradientStyle.Horizontal
        Appearance9.BorderColor = System.Drawing.SystemColors.Window
        Me.dgProducts.DisplayLayout.Override.GroupByRowAppearance = Appearance9
        Appearance10.TextHAlignAsString = "Left"
        Me.dgProducts.DisplayLayout.Override.HeaderAppearance = Appearance10
        Me.dgProducts.DisplayLayout.Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
        Me.dgProducts.DisplayLayout.Override.HeaderStyle = Infragistics.Win.HeaderStyle.WindowsXPCommand
        Appearance11.BackColor = System.Drawing.SystemColors.Window
        Appearance11.BorderColor = System.Drawing.Color.Silver
        Me.dgProducts.DisplayLayout.Override.RowAppearance = Appearance11
        Me.dgProducts.DisplayLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[False]
        Appearance12.BackColor = System.Drawing.SystemColors.ControlLight
        Me.dgProducts.DisplayLayout.Override.TemplateAddRowAppearance = Appearance12
        Me.dgProducts.DisplayLayout.ScrollBounds = Infragistics.Win.UltraWinGrid.ScrollBounds.ScrollToFill
        Me.dgProducts.DisplayLayout.ScrollStyle = Infragistics.Win.UltraWinGrid.ScrollStyle.Immediate
        Me.dgProducts.Location = New System.Drawing.Point(5, 22)
        Me.dgProducts.Name = "dgProducts"
        Me.dgProducts.Size = New System.Drawing.Size(796, 355)
        Me.dgProducts.TabIndex = 12
        Me.dgProducts.Text = "dgProducts"
        '
        'btnUseCurrent
        '
        Me.btnUseCurrent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUseCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUseCurrent.Location = New System.Drawing.Point(8, 171)
        Me.btnUseCurrent.Name = "btnUseCurrent"
        Me.btnUseCurrent.Size = New System.Drawing.Size(175, 45)
        Me.btnUseCurrent.TabIndex = 10
        Me.btnUseCurrent.Text = "Use Current"
        Me.btnUseCurrent.UseVisualStyleBackColor = True
        '
        'btnChangeProductItemsWeight
        '
        Me.btnChangeProductItemsWeight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChangeProductItemsWeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChangeProductItemsWeight.Location = New System.Drawing.Point(8, 120)
        Me.btnChangeProductItemsWeight.Name = "btnChangeProductItemsWeight"
        Me.btnChangeProductItemsWeight.Size = New System.Drawing.Size(175, 45)
        Me.btnChangeProductItemsWeight.TabIndex = 9
        Me.btnChangeProductItemsWeight.Text = "Change Product Packed Weight"
        Me.btnChangeProductItemsWeight.UseVisualStyleBackColor = True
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
        'btnLogout
        '
        Me.btnLogout.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLogout.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogout.Location = New System.Drawing.Point(882, 13)
        Me.btnLogout.Name = "btnLogout"
        Me.btnLogout.Size = New System.Drawing.Size(114, 43)
        Me.btnLogout.TabIndex = 149
        Me.btnLogout.Text = "Log Out / Exit"
        Me.btnLogout.UseVisualStyleBackColor = True
        '
        'btnSendUpdate
        '
        Me.btnSendUpdate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSendUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendUpdate.Location = New System.Drawing.Point(734, 13)
        Me.btnSendUpdate.Name = "btnSendUpdate"
        Me.btnSendUpdate.Size = New System.Drawing.Size(142, 43)
        Me.btnSendUpdate.TabIndex = 147
        Me.btnSendUpdate.Text = "Send + Update"
        Me.btnSendUpdate.UseVisualStyleBackColor = True
        Me.btnSendUpdate.Visible = False
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSend.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSend.Location = New System.Drawing.Point(586, 13)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(142, 43)
        Me.btnSend.TabIndex = 145
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'tmrKeepEsperaConnectionAlive
        '
        Me.tmrKeepEsperaConnectionAlive.Interval = 8000
        '
        'btnSwitchPackingMode
        '
        Me.btnSwitchPackingMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSwitchPackingMode.BackColor = System.Drawing.Color.Cyan
        Me.btnSwitchPackingMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSwitchPackingMode.Location = New System.Drawing.Point(10, 13)
        Me.btnSwitchPackingMode.Name = "btnSwitchPackingMode"
        Me.btnSwitchPackingMode.Size = New System.Drawing.Size(133, 43)
        Me.btnSwitchPackingMode.TabIndex = 150
        Me.btnSwitchPackingMode.Text = "Tray Mode"
        Me.btnSwitchPackingMode.UseVisualStyleBackColor = False
        '
        'grbControl
        '
        Me.grbControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grbControl.Controls.Add(Me.btnStop)
        Me.grbControl.Controls.Add(Me.btnSwitchAppMode)
        Me.grbControl.Controls.Add(Me.btnLogout)
        Me.grbControl.Controls.Add(Me.btnConnect)
        Me.grbControl.Controls.Add(Me.btnSortingMode)
        Me.grbControl.Controls.Add(Me.btnSwitchPackingMode)
        Me.grbControl.Controls.Add(Me.btnSend)
        Me.grbControl.Controls.Add(Me.btnSendUpdate)
        Me.grbControl.Location = New System.Drawing.Point(9, 7)
        Me.grbControl.Name = "grbControl"
        Me.grbControl.Size = New System.Drawing.Size(1002, 64)
        Me.grbControl.TabIndex = 151
        Me.grbControl.TabStop = False
        '
        'btnStop
        '
        Me.btnStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStop.ForeColor = System.Drawing.Color.Red
        Me.btnStop.Location = New System.Drawing.Point(309, 13)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(123, 43)
        Me.btnStop.TabIndex = 153
        Me.btnStop.Text = "STOP"
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.Visible = False
        '
        'btnSwitchAppMode
        '
        Me.btnSwitchAppMode.BackColor = System.Drawing.Color.Cyan
        Me.btnSwitchAppMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSwitchAppMode.Location = New System.Drawing.Point(10, 13)
        Me.btnSwitchAppMode.Name = "btnSwitchAppMode"
        Me.btnSwitchAppMode.Size = New System.Drawing.Size(133, 43)
        Me.btnSwitchAppMode.TabIndex = 152
        Me.btnSwitchAppMode.Text = "Order Picking " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Mode ->"
        Me.btnSwitchAppMode.UseVisualStyleBackColor = False
        '
        'btnSortingMode
        '
        Me.btnSortingMode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSortingMode.BackColor = System.Drawing.Color.LightGreen
        Me.btnSortingMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSortingMode.Location = New System.Drawing.Point(149, 13)
        Me.btnSortingMode.Name = "btnSortingMode"
        Me.btnSortingMode.Size = New System.Drawing.Size(154, 43)
        Me.btnSortingMode.TabIndex = 150
        Me.btnSortingMode.Text = m_strConstSORTINGMODE_DISABLED
        Me.btnSortingMode.UseVisualStyleBackColor = False
        '
        'gbxCartonMenu
        '
        Me.gbxCartonMenu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbxCartonMenu.Controls.Add(Me.btnClearProductItems)
        Me.gbxCartonMenu.Controls.Add(Me.btnChangeProductItems)
        Me.gbxCartonMenu.Controls.Add(Me.btnReprintProductCarton)
        Me.gbxCartonMenu.Controls.Add(Me.btnPrintPartialCarton)
        Me.gbxCartonMenu.Controls.Add(Me.btnUseCurrent)
        Me.gbxCartonMenu.Controls.Add(Me.btnChangeProductItemsWeight)
        Me.gbxCartonMenu.Location = New System.Drawing.Point(822, 362)
        Me.gbxCartonMenu.Name = "gbxCartonMenu"
        Me.gbxCartonMenu.Size = New System.Drawing.Size(189, 383)
        Me.gbxCartonMenu.TabIndex = 46
        Me.gbxCartonMenu.TabStop = False
        '
        'frmMain_V2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1015, 749)
        Me.Controls.Add(Me.gbxCartonMenu)
        Me.Controls.Add(Me.grbControl)
        Me.Controls.Add(Me.gbxProductItems)
        Me.Controls.Add(Me.gbxProductSelection)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "frmMain_V2"
        Me.Text = "PCS - Espera Interface"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.gbxProductSelection.ResumeLayout(False)
        Me.gbxProductSelection.PerformLayout()
        Me.gbxRetailReady.ResumeLayout(False)
        Me.gbxRetailReady.PerformLayout()
        Me.gbxProductItems.ResumeLayout(False)
        Me.gbxProductItems.PerformLayout()
        Me.panTesting.ResumeLayout(False)
        Me.panTesting.PerformLayout()
        CType(Me.dgProducts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grbControl.ResumeLayout(False)
        Me.gbxCartonMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
