' Declares the main window's controls and the state its logic shares: the TCP client and listener,
' the network stream, the sender, log and weight threads, and the flags and settings for
' connection and data. The constructor builds the controls first through InitializeComponent.
' Dispose releases the designer's component container before the base form.
Imports System.Net.Sockets
Imports System.Threading
Imports Infragistics.Win.UltraWinGrid
Imports Newtonsoft.Json
Imports Microsoft.PointOfService
Imports Valtatia.PCSInterface.clsUtility
Imports System.Timers
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, and only if one was created; on
        ' the finalizer path (disposing False) it is skipped.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs in every case, after the container, so the form's own resources are
        ' freed whatever disposing is.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnSetProductionCount As Button
    Friend WithEvents gbcProduction As GroupBox
    Friend WithEvents btnClearProductionCount As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents txtPackage As TextBox
    Friend WithEvents btnFreshFrozen As Button
    Friend WithEvents btnLabelFormat As Button
    Friend WithEvents btnBypassFirstPrinter As Button
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents txtPackageOffset As TextBox
    Friend WithEvents lblUnitPrice As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents txtPackOnDateOffSet As TextBox
    Friend WithEvents lblPackOnDateOffSetLabel As Label
    Friend WithEvents lblPackOnDateOffSetDayLabel As Label
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents tmrSchedule As System.Windows.Forms.Timer

    Private strSend As String = "" 'This variable sends data to the PLC via TCP

    ''' <summary>
    ''' Declared WithEvents so handlers can bind to the log object's events through Handles clauses.
    ''' </summary>
    Private WithEvents m_clsWriteLog As clsWriteLog = New clsWriteLog

    Private m_ThreadSender As Thread
    Private m_ThreadLog As Thread
    Private m_ThreadGetWeight As Thread
    Private m_myTCPClientGetWeight As TcpClient

    Private m_blnStartGettingWeight As Boolean
    Private m_intClientPort As Integer
    Private m_intMasterPort As Integer
    Private m_strClientIPAddress As String
    Private m_strMasterIPAddress As String
    Private m_myTcpListener As TcpListener
    Private m_myNetworkStream As NetworkStream = Nothing

    Private m_blnConnection As Boolean = False
    Private m_blnHasData As Boolean 'Check if the Product has Data
    Private m_strSendData As String
    Private m_blnMasterSend As Boolean = False
    Private m_blnInitialise As Boolean = False
    Private m_intSleepTimer As Integer = 1000

    ''' <summary>
    ''' InitializeComponent must run first so the controls exist before anything uses them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
