' Declares the designer part of the order-picking form: disposal of its component container, the
' WithEvents buttons, label, group box and timers, fixed status and sorting-mode texts, and the
' order, customer, printer, thread and labeller state fields that the rest of the partial class
' shares. The constructor only builds the controls, so every field here starts at the initial
' value written beside it.
Imports System.Threading

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose; on the finalizer path disposing is
        ' False and managed objects must not be touched, and components stays Nothing when no
        ' designer component needed a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call always runs, whichever branch was taken, so the form's own resources are
        ' released too.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnTraySize As System.Windows.Forms.Button
    Friend WithEvents btnTestGetWeight As System.Windows.Forms.Button
    ''' <summary>
    ''' Windows Forms timers raise Tick on the UI thread, so their handlers can update controls
    ''' without marshalling.
    ''' </summary>
    Friend WithEvents tmrLockingOrder As System.Windows.Forms.Timer
    Friend WithEvents btnLogout As System.Windows.Forms.Button
    Friend WithEvents tmrKeepEsperaConnectionAlive As System.Windows.Forms.Timer
    Friend WithEvents btnFrozenLabel As System.Windows.Forms.Button
    Friend WithEvents btnCustomerLabel As System.Windows.Forms.Button
    Friend WithEvents btnPickHistory As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnAdjustQtyOrdered As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnOrderHistory As System.Windows.Forms.Button
    Friend WithEvents btnSwitchAppMode As System.Windows.Forms.Button
    Friend WithEvents grbControl As System.Windows.Forms.GroupBox

#Region "Const variables"
    ''' <summary>
    ''' A Const with no As clause takes its type from its value, so each of these messages is a
    ''' String.
    ''' </summary>
    Private Const m_constCONNECTING_TO_LABELLER_MACHINE = _
       "Connecting to Labeller Machine. Please wait..."
    Private Const m_constDISCONNECTING_TO_LABELLER_MACHINE = _
       "Disconnecting to Labeller Machine. Please wait..."
    Private Const m_constCONNECTED_LABELLER_MACHINE = _
       "Labeller Machine Connected!"
    Private Const m_constSENDING_DATA_LABELLER_MACHINE = _
       "Sending data to Labeller Machine. Please wait..."
    Private Const m_constUPDATING_LABELLER_MACHINE = _
       "Updating data at Labeller Machine. Please wait..."
    Private Const m_constSTARTING_CONVEYOR_LABELLER_MACHINE = _
       "Starting Labeller Machine's Conveyor. Please wait..."
    Private Const m_constSTOPPING_CONVEYOR_LABELLER_MACHINE = _
       "Stopping Labeller Machine's Conveyor. Please wait..."

    Private Const m_constPRINT_CUSTOMER_LABEL = _
      "Printing Customer Label. Please wait..."
    Private Const m_constPRINT_FROZEN_LABEL = _
      "Printing Frozen Label. Please wait..."

    ''' <summary>
    ''' vbCrLf splits each sorting-mode text over two lines, for example "Sorting Mode 0" above
    ''' "(Disabled)".
    ''' </summary>
    Private Const m_strConstSORTINGMODE_DISABLED As String = _
      "Sorting Mode 0" & vbCrLf & "(Disabled)"
    Private Const m_strConstSORTINGMODE_OUT_OF_LIMIT As String = _
       "Sorting Mode 1" & vbCrLf & "(Out Of WGT Limit)"
    Private Const m_strConstSORTINGMODE_WITHIN_LIMIT As String = _
     "Sorting Mode 2-3" & vbCrLf & "(Within WGT Limit)"

#End Region
#Region "Local variables"
    Private m_intRemainTrays As Integer = 0

    Private m_dtOrders As DataTable
    Private m_dtOrderDetails As DataTable

    Private m_ProductEntity As New clsProductEntity

    ''' <summary>
    ''' These current-order fields start at -1 for numbers and an empty string for text until other
    ''' code assigns them.
    ''' </summary>
    Private m_lngCurrentSMSProductID As Long = -1
    Private m_strCurrentSMSProductCode As String = ""
    Private m_strCurrentSMSOrderItemType As String = ""
    Private m_lngCurrentSMSOrderID As Long = -1
    Private m_intCurrentCustomerID As Integer = -1
    Private m_strCurrentCustomerCode As String = ""
    Private m_strCurrentCustomerName As String = ""
    Private m_strCurrentCustomerGroupName As String = ""
    Private m_strCurrentCustomerCustomText2 As String = ""
    Private m_strCurrentOrderDetailBatchNo As String = ""
    Private m_strCurrentOrderDetailLotNo As String = ""
    Private m_strOrderNotes As String = ""

    Private m_blnCurrentFresh As Boolean = True
    Private m_blnOffsetDisabled As Boolean = False
    Private m_blnIsOrderLocked As Boolean = False

    Private m_strPrinter1Name As String = ""
    Private m_strPrinter2Name As String = ""

    Private m_blnEnableUpdatePackPerCarton As Boolean = True
    Private m_blnEnableCompleteOrderLineButton As Boolean = False

    ''' <summary>
    ''' These Thread fields use the System.Threading type imported at the top of the file.
    ''' </summary>
    Private m_ThreadOpenEsperaConnection As Thread

    Private m_ThreadDibalReceiveData As Thread

    Private m_objDibalScale As clsDibalClient.DibalScale

    Private m_blnLabellerMachineOpenSocketError As Boolean = _
      False
    Private m_blnLabellerMachineConnected As Boolean = False
    ' Set when the retail-ready pricing of the selected product blocks sending.
    Private m_blnSendBlockedByPrice As Boolean = False
#End Region

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents control fields are assigned before any
    ''' handler or other code uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
End Class
