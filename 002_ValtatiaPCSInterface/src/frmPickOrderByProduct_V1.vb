' Declares the designer-generated half of a Windows Forms picking form: disposal of its component
' container, the WithEvents controls, and the private state that the form's logic shares. The
' state covers the current product, packing, weight, order IDs and order locks, plus the timers,
' sockets, threads and log writers for networking and logging. The constructor calls
' InitializeComponent before anything else so that every control exists before any handler runs.
Imports GenCode128
Imports Microsoft.ApplicationBlocks.Data
Imports System.Data.SqlClient
Imports SimpleIO
Imports BCS.Core.Security
Imports System.Threading
Imports System.Math
Imports BCS.Core
Imports myBCS = BCS.Core.Clientele.bcsBranch
Imports BCS.Core.Clientele
Imports BCS.Core.Office.Documents
Imports BCS.Core.Office.Documents.bcsAccount
Imports BCS.BarcodeScanning
Imports BCS.Core.XPrinting.Label
Imports BCS.Core.XPrinting.Label.Templates
Imports BCS.Core.Clientele.bcsBranch
Imports System.Net.Sockets
Imports System.Web.HttpUtility
Imports System.Printing
Imports BCS.Core.XPrinting.Printing
Imports BCS.PrintUtility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPickOrderByProduct_V1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call and False on the finalizer path, so
        ' managed components are released only in the first case; components stays Nothing when
        ' the form needs no container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs on both paths so the form's own handle and child controls are always
        ' released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these controls with Handles clauses.
    ''' </summary>
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtProductCode As System.Windows.Forms.TextBox
    Friend WithEvents lblProductCodeEspera As System.Windows.Forms.Label
    Friend WithEvents lblOrderNote As System.Windows.Forms.Label
    Friend WithEvents lblPrice As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnTraySize As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnTest2 As System.Windows.Forms.Button
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch controls
    ''' directly.
    ''' </summary>
    Friend WithEvents tmrLockingOrder As System.Windows.Forms.Timer
    Friend WithEvents btnDownloadProducts As System.Windows.Forms.Button
    Friend WithEvents btnLogout As System.Windows.Forms.Button

    ''' <summary>
    ''' Starts as an empty string rather than Nothing.
    ''' </summary>
    Private strSend As String = ""
    Private m_dteCurrentPackDate As Date
    Private m_strCurrentPacking As String
    Private m_blnCurrentFresh As Boolean
    Private m_intCurrentOffset As Integer
    Private m_dteCurrentBBD As Date
    Private m_blnCurrentOriginalTare As Boolean

    Private m_strLastProductCode As String
    Private m_lngLastSelectedCompanyID As Long
    ''' <summary>
    ''' Declared Decimal despite its prefix, so weight arithmetic is exact decimal rather than
    ''' floating point.
    ''' </summary>
    Private m_sngCurrentWeight As Decimal

    Private m_lngSMSOrderID As Long
    Private m_lngSMSLastOrderID As Long
    Private m_lngOrderIDLockedBySMS As Long

    Private m_lngOrderIDLockedByEsperaInterface As Long

    ''' <summary>
    ''' Starts False, so no order counts as locked when the form opens.
    ''' </summary>
    Private m_blnIsOrderLocked As Boolean = False


    Private m_dvRunNo As DataView
    Private m_dvLocation As DataView  'bound to cmbLocation
    Private m_dvSubGroup As DataView
    Private m_dsOrders As DataSet
    Private m_dsOrdersDetails As DataSet 'bound to grdPendingOrderDetails (full row)

    Private m_blnBoningRoomOrderScale1Auto As Boolean = False
    Private m_lngLastProductID As Long
    Private m_lngLastOrderID As Long
    Private m_decLastWgt As Decimal


    ''' <summary>
    ''' Starts at row 0 of the company list.
    ''' </summary>
    Private m_intCurrentSelectedCompanyRowIndex As Integer = 0
    Private m_intClientPort As Integer
    Private m_intMasterPort As Integer
    Private m_strClientIPAddress As String
    Private m_strMasterIPAddress As String
    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread, so any handler that updates
    ''' controls must marshal the call back to the UI thread.
    ''' </summary>
    Private WithEvents m_checkSyncTimer As System.Timers.Timer
    Private WithEvents m_clsSocketClient As clsSocketClient
    'this object is responsible for writing to the log 
    Private WithEvents m_clsWriteLogThread As New clsWriteLog
    ''' <summary>
    ''' WithEvents allows this second log writer's events to be handled, unlike m_Logging below.
    ''' </summary>
    Private WithEvents m_clsWriteLogThread2 As New clsWriteLog3
    Private m_Logging As New clsWriteLog
    '********read weight thread*****
    Private m_ThreadGetWeight As Threading.Thread
    '*******client netStream *****
    Private m_myTCPClientGetWeight As System.Net.Sockets.TcpClient
    '********Start getting the weight********
    Private m_blnStartGettingWeight As Boolean
    'this object is responsible for listening on the giver port for incoming connection 
    Private m_myTcpListener As System.Net.Sockets.TcpListener
    'this object is responsible for reading and sending data 
    Private m_myNetworkStream As NetworkStream = Nothing
    ''' <summary>
    ''' These thread fields stay Nothing until a thread is created and assigned.
    ''' </summary>
    Private m_ThreadSender As Threading.Thread
    Private m_ThreadLog As Threading.Thread
    Private m_ThreadEsperaInterfaceLog As Threading.Thread
    ''' <summary>
    ''' Starts False before any connection is made.
    ''' </summary>
    Private m_blnConnection As Boolean = False
    Private m_blnPreviousAVBCompany As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub
End Class
