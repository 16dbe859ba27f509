' A user control that shows one KPI's title, target and actual value in labels, with the title
' picked by the KPI kind passed to the constructor. The MyTarget and MyActual setters store a
' value and write its text to a label. Each label's TextChanged then raises the matching public
' event, so a change made through a setter reaches listeners through the labels. A click on the
' target label is passed on as its own event.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Public Class ucKPIPPM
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

    Public Property MyTarget As Object
        Get
            Return m_objMyTarget
        End Get
        Set(ByVal value As Object)
            m_objMyTarget = value
            ' A Nothing value makes ToString throw here, so callers must pass a non-null object.
            lblPPMTarget.Text = m_objMyTarget.ToString
        End Set
    End Property

    Public Property MyActual As Object
        Get
            Return m_objMyActual
        End Get
        Set(ByVal value As Object)
            m_objMyActual = value
            lblPPMActual.Text = m_objMyActual.ToString
        End Set
    End Property

    ''' <summary>
    ''' The kind is only given here, so an instance must be built in code with a KPIType.
    ''' </summary>
    Public Sub New(ByVal objKPIType As KPIType)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objKPIType = objKPIType

        ' For example, DailyReject gives a two-line title, "Daily" over "Rejects".
        Select Case objKPIType
            Case KPIType.ProductPPM
                lblTitle.Text = "Product" & vbNewLine & "Pack Per Minute"
            Case KPIType.CartonPerHour
                lblTitle.Text = "Product" & vbNewLine & "Carton Per Hour" & vbNewLine & "(Approx. 10 Packs/Carton)"
            Case KPIType.ProductUpTime
                lblTitle.Text = "Product" & vbNewLine & "Up Time"
            Case KPIType.DailyReject
                lblTitle.Text = "Daily" & vbNewLine & "Rejects"
            Case KPIType.DailyDownTime
                lblTitle.Text = "Daily" & vbNewLine & "Down Time"
        End Select

    End Sub


    ''' <summary>
    ''' Draws a 1-pixel black line along the bottom edge of each cell in row 0, separating the title
    ''' row from the value rows.
    ''' </summary>
    Private Sub tlpKPI_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint
        If e.Row = 0 Then
            Dim referenceLayoutPanel = CType(sender, TableLayoutPanel)
            With e.Graphics
                Dim rectangle = e.CellBounds
                .SmoothingMode = SmoothingMode.HighQuality

                ' The pen implements IDisposable,
                ' so, we'll wrap it in a Using statement.
                Using lowerBorderPen = New Pen(Color.Black, 1)

                    lowerBorderPen.Alignment = PenAlignment.Center
                    lowerBorderPen.DashStyle = DashStyle.Solid
                    ' Draw the underline at the bottom of the row label.
                    .DrawLine(lowerBorderPen, New Point(e.CellBounds.Left, e.CellBounds.Bottom), New Point(e.CellBounds.Right, e.CellBounds.Bottom))
                End Using
            End With
        End If

    End Sub

    ''' <summary>
    ''' These handlers fire on any change to the label text, whether it comes from the property
    ''' setters or elsewhere.
    ''' </summary>
    Private Sub lblActual_TextChanged(sender As Object, e As EventArgs) Handles lblPPMActual.TextChanged
        RaiseEvent ActualValueChanged()
    End Sub

    Private Sub lblTarget_Click(sender As Object, e As EventArgs) Handles lblPPMTarget.Click
        RaiseEvent TargetValueClicked()
    End Sub

    Private Sub lblTarget_TextChanged(sender As Object, e As EventArgs) Handles lblPPMTarget.TextChanged
        RaiseEvent TargetValueChanged()
    End Sub

    Private Sub btnProductChanged_Click(sender As Object, e As EventArgs) Handles btnProductChanged.Click
        ' The message body is the button's Tag, placed after two line breaks.
        clsMethods.ShowMessage("Product Changed: " & vbNewLine & vbNewLine & btnProductChanged.Tag, "Information", False, Nothing)
    End Sub
End Class
