' Displays a daily up-time KPI inside a table layout and reports changes to its host through
' events. The panel's cell-paint handler underlines the cells of the first row. A text change on
' the actual-value label is turned into an ActualValueChanged event.
Option Explicit On
Option Strict On

Public Class ucKPIDailyUpTime
    Private m_objMyTarget As Object
    Private m_objMyActual As Object

    Public Event ActualValueChanged()
    Public Event TargetValueChanged()
    Public Event TargetValueClicked()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' CellPaint runs once for each cell, so limiting the drawing to row 0 puts a 1-pixel black
    ''' line along the bottom edge of every first-row cell, forming one continuous underline.
    ''' </summary>
    Private Sub tlpKPI_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint
        If e.Row = 0 Then
            Dim tlpMyPanel As TableLayoutPanel = CType(sender, TableLayoutPanel)
            Dim graphics As Graphics = e.Graphics

            graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            Using pen As New Pen(Color.Black, 1)

                pen.Alignment = Drawing2D.PenAlignment.Center
                pen.DashStyle = Drawing2D.DashStyle.Solid
                graphics.DrawLine(pen, New Point(e.CellBounds.Left, e.CellBounds.Bottom), New Point(e.CellBounds.Right, e.CellBounds.Bottom))

            End Using
        End If

    End Sub
    ''' <summary>
    ''' Any new text on the actual-value label, however it was set, notifies listeners without
    ''' passing the value.
    ''' </summary>
    Private Sub lblActual_TextChanged(sender As Object, e As System.EventArgs) Handles lblDailyUpTimeActual.TextChanged
        RaiseEvent ActualValueChanged()
    End Sub

    Private Sub lblTarget_Click(sender As Object, e As System.EventArgs)
        RaiseEvent TargetValueClicked()
    End Sub

    Private Sub lblTarget_TextChanged(sender As Object, e As System.EventArgs)
        RaiseEvent TargetValueChanged()
    End Sub
End Class
