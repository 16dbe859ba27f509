' Declares delegate types for frmPickOrder that match no-argument routines, routines taking a
' product ID, item type and selected order ID, or an order ID, and a callback receiving text.
Imports Valtatia.Logging
Imports System.Data.SqlClient
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinDataSource
Imports Infragistics.Win.UltraWinGrid

Partial Public Class frmPickOrder
    Inherits System.Windows.Forms.Form


    Private Delegate Sub UpdateOrderPickByProductDelegate()
    ''' <summary>
    ''' All parameters are ByVal, so a target cannot change the caller's IDs.
    ''' </summary>
    Private Delegate Sub LoadOrderDetailsPickByProductDelegate(ByVal lngProductID As Long, ByVal strOrderItemType As String, ByVal lngSelectedSMSOrderID As Long)
    Private Delegate Sub LoadOrderDetailsDelegate(ByVal lngSMSOrderID As Long)
    Private Delegate Sub LoadProductProductionDelegate()

    Private Delegate Sub RemainingTraysAlertDelegate()
    Delegate Sub SetTextCallback(ByVal [text] As String)


End Class
