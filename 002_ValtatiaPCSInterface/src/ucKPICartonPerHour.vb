' A user control that shows a cartons-per-hour figure with a title, a target value and an actual
' value, and draws a line under the first row of its layout table. Setting MyTarget or MyActual
' stores the value and writes its text to a label. The labels' TextChanged handlers then raise
' TargetValueChanged or ActualValueChanged, so listeners learn of changes through the labels, not
' the properties. Clicking the target label raises TargetValueClicked.
Imports System.Drawing.Drawing2D

Public Class ucKPICartonPerHour
    Public Delegate Sub ActualValueChangedEventHandler()
    Public Event ActualValueChanged As ActualValueChangedEventHandler

    Public Delegate Sub TargetValueChangedEventHandler()
    Public Event TargetValueChanged As TargetValueChangedEventHandler

    Public Delegate Sub TargetValueClickedEventHandler()
    Public Event TargetValueClicked As TargetValueClickedEventHandler

#Region "Public Property"
    Public Property MyTarget() As Object
        Get
            Return m_objMyTarget
        End Get
        Set(ByVal value As Object)
            m_objMyTarget = value
            ' The value must not be Nothing, because ToString is called on it directly.
            Me.lblTarget.Text = m_objMyTarget.ToString()
        End Set
    End Property

    Public Property MyActual() As Object
        Get
            Return m_objMyActual
        End Get
        Set(ByVal value As Object)
            m_objMyActual = value
            Me.lblActual.Text = m_objMyActual.ToString()

        End Set
    End Property
#End Region

#Region "Private Property"
    Private m_objMyTarget As Object
    Private m_objMyActual As Object

#End Region

#Region "Methods"
    ''' <summary>
    ''' The argument only feeds the title text. For example, 12 yields a third line of "(Approx. 12
    ''' Pkgs/Ctn)".
    ''' </summary>
    Public Sub New(ByVal intPacksPerMinute As Integer)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        lblTitle.Text = "Product" & vbNewLine & "Carton Per Hour" & vbNewLine & "(Approx. " & intPacksPerMinute.ToString() & " Pkgs/Ctn" & ")"

    End Sub

    Private Sub tlpKPI_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint

        ' Only cells in row 0 get a 1-pixel black line along their bottom edge, so the line is
        ' drawn across the row one cell at a time.
        If e.Row = 0 Then

            Dim table As TableLayoutPanel = DirectCast(sender, TableLayoutPanel)
            Dim rectA As Rectangle
            rectA = e.CellBounds
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality

            Using p As Pen = New Pen(Color.Black, 1.0F)
                p.Alignment = PenAlignment.Center
                p.DashStyle = DashStyle.Solid
                Dim P1 As Point = New Point(e.CellBounds.Left, e.CellBounds.Bottom)
                Dim P2 As Point = New Point(e.CellBounds.Right, e.CellBounds.Bottom)
                e.Graphics.DrawLine(p, P1, P2)
            End Using
        End If

    End Sub
#End Region

#Region "Event Handles"
    ''' <summary>
    ''' This fires only when the label text actually changes, so assigning a value with the same
    ''' text raises nothing.
    ''' </summary>
    Private Sub lblActual_TextChanged(sender As Object, e As EventArgs) Handles lblActual.TextChanged
        RaiseEvent ActualValueChanged()
    End Sub

    Private Sub lblTarget_Click(sender As Object, e As EventArgs) Handles lblTarget.Click
        RaiseEvent TargetValueClicked()
    End Sub

    Private Sub lblTarget_TextChanged(sender As Object, e As EventArgs) Handles lblTarget.TextChanged
        RaiseEvent TargetValueChanged()
    End Sub
#End Region
End Class
