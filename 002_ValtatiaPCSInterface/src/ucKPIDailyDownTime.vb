' A user control that shows a daily downtime value in a table layout and passes clicks and text
' changes on its labels out as its own events. Setting MyTarget writes the value's text into the
' downtime label, and that label's TextChanged handler then raises TargetValueChanged. Cells in
' row 0 of the layout get a black line along their bottom edge when painted.
Imports System.Drawing.Drawing2D

Public Class ucKPIDailyDownTime
    'Control Events
    Public Event ActualValueChanged()
    Public Event TargetValueChanged()
    Public Event TargetValueClicked()
    Public Event TitleLabelClicked()

    Private m_objMyTarget As Object
    Private m_objMyActual As Object

    Property MyTarget() As Object
        Set(ByVal value As Object)
            m_objMyTarget = value
            ' The value must not be Nothing, because ToString is called on it; the property keeps
            ' the object, while the label shows only its text.
            lblDailyDownTimeActual.Text = m_objMyTarget.ToString()

        End Set
        Get
            Return m_objMyTarget
        End Get

    End Property

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub tlpKPI_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint
        ' Only the cells of the first row are underlined, with a one-pixel line across the bottom
        ' edge of each cell.
        If e.Row = 0 Then
            Dim tlp As TableLayoutPanel = CType(sender, TableLayoutPanel)

            'Draw line Title and Actual
            With e.Graphics
                Dim cellBounds As Rectangle = e.CellBounds
                .SmoothingMode = SmoothingMode.HighQuality
                Using Pen1 As New Pen(Color.Black, 1)
                    Pen1.Alignment = PenAlignment.Center
                    Pen1.DashStyle = Drawing2D.DashStyle.Solid
                    Dim sP As New Point(e.CellBounds.Left, e.CellBounds.Bottom)
                    Dim eP As New Point(e.CellBounds.Right, e.CellBounds.Bottom)
                    .DrawLine(Pen1, sP, eP)
                End Using
            End With
        End If
    End Sub

    Private Sub lblActual_TextChanged(sender As Object, e As EventArgs)
        RaiseEvent ActualValueChanged()
    End Sub

    Private Sub lblTarget_Click(sender As Object, e As EventArgs) Handles lblDailyDownTimeActual.Click
        RaiseEvent TargetValueClicked()
    End Sub

    Private Sub lblTarget_TextChanged(sender As Object, e As EventArgs) Handles lblDailyDownTimeActual.TextChanged
        RaiseEvent TargetValueChanged()
    End Sub

    Private Sub lblTitle_Click(sender As Object, e As EventArgs) Handles lblTitle.Click
        RaiseEvent TitleLabelClicked()
    End Sub

End Class
