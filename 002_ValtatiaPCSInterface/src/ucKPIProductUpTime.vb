' A KPI display control that draws a separator line under its top table row and relays its value
' labels' activity to the host form. Text changes on the actual and target labels, and clicks on
' the target label, are raised as parameterless events.
Imports System.Drawing.Drawing2D
Public Class ucKPIProductUpTime
    Public Enum KPIType
        ProductPPM
        CartonPerHour
        ProductUpTime
        DailyReject
        DailyDownTime
    End Enum

    Private m_objMyTarget As Object
    Private m_objMyActual As Object
    Private m_objKPIType As KPIType
    Public Event ActualValueChanged()
    Public Event TargetValueChanged()
    Public Event TargetValueClicked()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only cells in the first row get a 1-pixel black line along their bottom edge, so the top row
    ''' is set apart from the rows below.
    ''' </summary>
    Private Sub tlpKPI_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint
        If e.Row = 0 Then
            Dim tlp As TableLayoutPanel = sender
            e.Graphics.SmoothingMode = SmoothingMode.HighQuality
            Using pn As New Pen(Color.Black, 1) With {.Alignment = PenAlignment.Center, .DashStyle = Drawing2D.DashStyle.Solid}
                Dim startPoint As New Point(e.CellBounds.Left, e.CellBounds.Bottom)
                Dim endPoint As New Point(e.CellBounds.Right, e.CellBounds.Bottom)
                e.Graphics.DrawLine(pn, startPoint, endPoint)
            End Using
        End If
    End Sub


    ''' <summary>
    ''' Raised on every text change, including text set from code, so listeners hear of each update
    ''' to the actual value.
    ''' </summary>
    Private Sub lblActual_TextChanged(sender As Object, e As EventArgs) Handles lblActual.TextChanged
        RaiseEvent ActualValueChanged()
    End Sub

    Private Sub lblTarget_Click(sender As Object, e As EventArgs) Handles lblTarget.Click
        RaiseEvent TargetValueClicked()
    End Sub

    ''' <summary>
    ''' Raised on every change to the target label's text, just as the actual label does.
    ''' </summary>
    Private Sub lblTarget_TextChanged(sender As Object, e As EventArgs) Handles lblTarget.TextChanged

        RaiseEvent TargetValueChanged()
    End Sub
End Class
