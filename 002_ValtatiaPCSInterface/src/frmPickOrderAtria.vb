' Declares the designer half of a Windows Forms picking screen: the filter controls for a date
' range, run, location and subgroup, two Infragistics grids for orders and their lines, pack entry
' text boxes, action buttons, a timer, and status messages for each labeller machine step. It also
' holds the working state for the current product, order, customer, batch and lot, plus the order
' lock and offset flags. The other half of the class reads and updates these fields. Dispose
' releases the designer's component container before the base form cleans up its own resources.
#Region "Imports"

Imports System.Data.SqlClient
Imports Valtatia.PackProcessing
Imports Infragistics.Win.UltraWinGrid
Imports Valtatia.Barcoding
Imports Valtatia.DTO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ToolBar
Imports System.Runtime.InteropServices.ComTypes
Imports System.Threading
Imports UnifiedAutomation.UaClient
Imports UnifiedAutomation.UaBase
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Net.Http.Formatting
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json

Imports Wedderburn.SamPlus.Model.DTO
Imports Valtatia.BarcodeScanning
Imports System.Linq


#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first, because every control field below stays Nothing until it
    ''' assigns them, and any handler that touches a control would otherwise throw.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The components container can be Nothing when the form holds no non-visual components,
        ' hence the check; it is disposed only on an explicit Dispose call, not on the finalizer
        ' path where disposing is False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not components existed, so the form's own window handle
        ' and child controls are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets event handlers bind to them through Handles clauses;
    ''' a handler wired that way stops firing if the field is reassigned to a new control instance.
    ''' </summary>
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents dtpEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents cmbSubGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblSubGroup As System.Windows.Forms.Label
    Friend WithEvents lblOrdersCount As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cmbLocation As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbRun As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Both grids are Infragistics UltraGrid controls, so their layout and binding use UltraWinGrid
    ''' types, which is why that namespace is imported.
    ''' </summary>
    Friend WithEvents dgPendingOrders As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents dgPendingOrderDetails As Infragistics.Win.UltraWinGrid.UltraGrid
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents btnAdjustWGT As System.Windows.Forms.Button
    Friend WithEvents btnAdjustQty As System.Windows.Forms.Button
    Friend WithEvents btnResetLinePick As System.Windows.Forms.Button
    Friend WithEvents btnFreshFrozen As System.Windows.Forms.Button
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtPackageOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtPackage As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtPackTare As System.Windows.Forms.TextBox
    Friend WithEvents lblItemPerPackLabel As System.Windows.Forms.Label
    Friend WithEvents txtItemsPerPack As System.Windows.Forms.TextBox
    Friend WithEvents gbxMain As System.Windows.Forms.GroupBox
    Friend WithEvents btnRetailReady As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProductCode As System.Windows.Forms.TextBox
    Friend WithEvents lblOrderNote As System.Windows.Forms.Label
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' A WinForms Timer raises Tick on the UI thread, so its handler can update controls directly
    ''' without marshalling.
    ''' </summary>
    Friend WithEvents tmrLockingOrder As System.Windows.Forms.Timer
    Friend WithEvents btnLogout As System.Windows.Forms.Button
    Friend WithEvents btnGetWeight As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label

#Region "Constants"
    'Labeller Machine constants
    Private Const m_constCONNECTING_TO_LABELLER_MACHINE As String = "Connecting to Labeller Machine. Please wait..."
    ''' <summary>
    ''' These constants are user-facing status texts, one for each labeller machine operation, so
    ''' that every operation shows the same message wherever it is started.
    ''' </summary>
    Private Const m_constCONNECTED_LABELLER_MACHINE As String = "Labeller Machine Connected!"
    Private Const m_constSENDING_DATA_LABELLER_MACHINE As String = "Sending data to Labeller Machine. Please wait..."
    Private Const m_constUPDATING_LABELLER_MACHINE As String = "Updating data at Labeller Machine. Please wait..."
    Private Const m_constSTARTING_CONVEYOR_LABELLER_MACHINE As String = "Starting Labeller Machine's Conveyor. Please wait..."
    Private Const m_constSTOPPING_CONVEYOR_LABELLER_MACHINE As String = "Stopping Labeller Machine's Conveyor. Please wait..."
    Private Const m_constPRINT_CUSTOMER_LABEL As String = "Printing Customer Label. Please wait..."
    Private Const m_constPRINT_FROZEN_LABEL As String = "Printing Frozen Label. Please wait..."
    Private Const m_constGETTING_WEIGHT As String = "Getting Weight from Labeller Machine. Please wait..."
#End Region

#Region "Member Variables"

    ' tables
    Private m_dtOrders As DataTable
    ''' <summary>
    ''' Both tables stay Nothing until assigned, so code that reads rows or binds a grid before the
    ''' first load must check them first.
    ''' </summary>
    Private m_dtOrderDetails As DataTable

    ''' <summary>
    ''' The product entity is created together with the form, so it is never Nothing when first
    ''' read.
    ''' </summary>
    Private m_ProductEntity As New clsProductEntity

    ''' <summary>
    ''' The numeric fields start at -1 and the string fields at "", not at 0 or Nothing, so the
    ''' strings can be concatenated or compared without a null check.
    ''' </summary>
    Private m_lngCurrentSMSProductID As Long = -1                   ' member variable indicates the product ID for SMS
    Private m_strCurrentSMSProductCode As String = ""               ' member variable indicates the product barcode for SMS
    Private m_strCurrentSMSOrderItemType As String = ""             ' member variable indicates the product type for SMS
    Private m_lngCurrentSMSOrderID As Long = -1                     ' member variable indicates the order no for SMS
    Private m_intCurrentCustomerID As Integer = -1                  ' member variable indicates the customer for SMS
    Private m_strCurrentCustomerName As String = ""                 ' member variable indicates the customer for SMS
    Private m_strCurrentOrderDetailBatchNo As String = ""           ' member variable indicates the itembatch_no
    Private m_strCurrentOrderDetailLotNo As String = ""             ' member variable indicates the lot_no
    Private m_strOrderNotes As String = ""

    ''' <summary>
    ''' The fresh flag starts True, so fresh is the default until something sets it to False.
    ''' </summary>
    Private m_blnCurrentFresh As Boolean = True

    ''' <summary>
    ''' Both flags start False and are changed only by other members of the class.
    ''' </summary>
    Private m_blnOffsetDisabled As Boolean = False ' for usage pick for detrmining whether an offset is disabled
    Private m_blnIsOrderLocked As Boolean = False ' for usage pick for a locking status if the order is locked

    ' New atria API integration variables
    Private m_strAPIClientID As String = "YOUR_CLIENT_ID"
    ''' <summary>
    ''' The client ID and key are plain mutable string fields on the form instance, so each form
    ''' keeps its own copy.
    ''' </summary>
    Private m_strAPIKey As String = "YOUR_API_KEY"

    ''' <summary>
    ''' The helper field has no initializer, so it must be assigned before the first call through
    ''' it, or that call throws a NullReferenceException.
    ''' </summary>
    Private m_AtriaAPIWrapper As clsAtriaHelper

#End Region

End Class
