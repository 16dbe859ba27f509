' Partial declaration of the main form: it releases designer components on disposal, holds the
' form's controls, fixed status and sorting-mode texts, and one field per external connection.
' Option Strict On rejects implicit narrowing conversions and late binding, so every value
' assigned to these typed fields must match or be converted explicitly. Connection fields declared
' WithEvents let Handles clauses in the class bind to events raised by those objects. Thread
' fields sit beside the clients whose work runs off the UI thread.
Option Strict On
Imports Neodynamic.SDK.ThermalLabel

Imports UnifiedAutomation.UaClient
Imports UnifiedAutomation.UaBase


Imports System.Threading

Imports Wedderburn.SamPlus.Model.DTO


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMain_V2
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, so the designer container is never
        ' touched from a finalizer, and the null check covers forms that created no components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not disposing is True, so the form's own resources are
        ' still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend lets other code in the assembly reach these controls, and WithEvents lets event
    ''' handlers attach to them by name.
    ''' </summary>
    Friend WithEvents txtBatchNo As System.Windows.Forms.TextBox
    Friend WithEvents btnSwitchPackingMode As System.Windows.Forms.Button
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents txtTestData As System.Windows.Forms.RichTextBox
    Friend WithEvents panTesting As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtTestValue As System.Windows.Forms.TextBox
    Friend WithEvents btnTestZPLCommand As System.Windows.Forms.Button
    Friend WithEvents lblMetalDetectorLabel As System.Windows.Forms.Label
    Friend WithEvents txtMetalDetectorNo As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtMaxWeight As System.Windows.Forms.TextBox
    Friend WithEvents txtMinWeight As System.Windows.Forms.TextBox
    Friend WithEvents grbControl As System.Windows.Forms.GroupBox
    Friend WithEvents gbxCartonMenu As System.Windows.Forms.GroupBox
    Friend WithEvents btnSortingMode As System.Windows.Forms.Button
    Friend WithEvents btnSwitchAppMode As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button

#Region "Constants"
    ''' <summary>
    ''' Fixed status texts, kept as constants so every place that reports the same state shows
    ''' identical wording.
    ''' </summary>
    Private Const m_constCONNECTING_TO_LABELLER_MACHINE As String = "Connecting to Labeller Machine. Please wait..."
    Private Const m_constDISCONNECTING_TO_LABELLER_MACHINE As String = "Disconnecting to Labeller Machine. Please wait..."
    Private Const m_constCONNECTED_LABELLER_MACHINE As String = "Labeller Machine Connected!"
    Private Const m_constSENDING_DATA_LABELLER_MACHINE As String = "Sending data to Labeller Machine. Please wait..."
    Private Const m_constUPDATING_LABELLER_MACHINE As String = "Updating data at Labeller Machine. Please wait..."
    Private Const m_constSTARTING_CONVEYOR_LABELLER_MACHINE As String = "Starting Labeller Machine's Conveyor. Please wait..."
    Private Const m_constSTOPPING_CONVEYOR_LABELLER_MACHINE As String = "Stopping Labeller Machine's Conveyor. Please wait..."
    Private Const m_constPRINT_CUSTOMER_LABEL As String = "Printing Customer Label. Please wait..."
    Private Const m_constPRINT_FROZEN_LABEL As String = "Printing Frozen Label. Please wait..."
    Private Const m_constSCREEN_LOCKED As String = "Screen Locked. Press STOP button to enable it..."
    Private Const m_constCONNECTING_TO_SCANNER As String = "Connecting to Scanner. Please wait..."
    ''' <summary>
    ''' vbCrLf splits each sorting-mode caption into two lines, the mode number above its
    ''' description.
    ''' </summary>
    Private Const m_strConstSORTINGMODE_DISABLED As String = "Sorting Mode 0" & vbCrLf & "(Disabled)"
    Private Const m_strConstSORTINGMODE_OUT_OF_LIMIT As String = "Sorting Mode 1" & vbCrLf & "(Out Of WGT Limit)"
    Private Const m_strConstSORTINGMODE_WITHIN_LIMIT As String = "Sorting Mode 2-3" & vbCrLf & "(Within WGT Limit)"

#End Region

#Region "Declarations"

    Private WithEvents m_clsEsperaClient As clsEsperaClient
    Private WithEvents m_clsEsperaListener As clsEsperaListener
    ''' <summary>
    ''' The thread object is kept as a field so it stays reachable after it has been started.
    ''' </summary>
    Private m_ThreadOpenEsperaConnection As Thread

    ''' <summary>
    ''' Both fields share the clsTCPClient type; separate fields keep each connection's events on
    ''' distinct handlers.
    ''' </summary>
    Private WithEvents m_clsDigiConsoleClient As clsTCPClient

    Private WithEvents m_clsWordviewClient As clsTCPClient

    Private WithEvents m_clsQuickSendListener As clsQuickSendListener

    Private WithEvents m_clsOPCClient As clsOPCClient

    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to events of this application
    ''' instance.
    ''' </summary>
    Private m_opcApplication As ApplicationInstance

    ''' <summary>
    ''' Two instances of the same client type, master and slave, plus one listener; each raises
    ''' events through its own field.
    ''' </summary>
    Private WithEvents m_clsBizerbaClientMaster As clsBizerbaClient
    Private WithEvents m_clsBizerbaClientSlave As clsBizerbaClient
    Private WithEvents m_clsBizerbaListener As clsBizerbaListener

    Private WithEvents m_clsDibalClient As clsDibalClient
    Private m_ThreadDibalReceiveData As Thread
    ''' <summary>
    ''' The scale type is nested inside clsDibalClient, so it is referenced through that class.
    ''' </summary>
    Private m_objDibalScale As clsDibalClient.DibalScale


    Private WithEvents m_scScannerOPOS As clsScannerOPOS
#End Region

End Class
