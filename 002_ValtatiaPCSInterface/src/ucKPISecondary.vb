''' <summary>
''' User control that shows one secondary KPI: a title label fixed in the constructor from a
''' KPIType, and a value label driven by the MyActual and MyTarget properties. Setting either
''' property stores the object and writes its ToString text into lblActual. That label text change
''' raises both ActualValueChanged and TargetValueChanged to the host. Clicking lblActual raises
''' TargetValueClicked. Painting gives the first table row a black rule along its bottom.
''' </summary>
Public Class ucKPISecondary

    Public Enum KPIType
        UpTime
        DownTimeValid
        DownTimeNoValid
        CartonHourAveAllProducts
        CartonHourLeafyLineCombined
        CartonHourWetLineCombined
        PPMAveAllProducts
        RejectAveAllProducts
    End Enum

    Private m_objMyTarget As Object
    Private m_objMyActual As Object
    ''' <summary>
    ''' Set once in the constructor; nothing else in this class reads it.
    ''' </summary>
    Private m_objKPIType As KPIType

    Public Event ActualValueChanged()
    Public Event TargetValueChanged()
    Public Event TargetValueClicked()

#Region "Public Properties"

    Public Property MyTarget() As Object
        Set(ByVal value As Object)
            m_objMyTarget = value
            ' Writes to lblActual, the same label MyActual uses. A Nothing value makes ToString
            ' throw a NullReferenceException after the field is already stored.
            lblActual.Text = m_objMyTarget.ToString()
        End Set
        Get
            Return m_objMyTarget
        End Get
    End Property

    Public Property MyActual() As Object
        Set(ByVal value As Object)
            m_objMyActual = value
            lblActual.Text = m_objMyActual.ToString()
        End Set
        Get
            Return m_objMyActual
        End Get
    End Property

#End Region

#Region "Constructor"

    Public Sub New(ByVal objKPIType As KPIType)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_objKPIType = objKPIType
        ' A KPIType value outside these cases leaves lblTitle with its designer text.
        Select Case objKPIType
            Case KPIType.UpTime
                lblTitle.Text = "Up Time"
            Case KPIType.DownTimeValid
                lblTitle.Text = "Down Time Valid"
            Case KPIType.DownTimeNoValid
                lblTitle.Text = "Down Time No Valid"
            Case KPIType.CartonHourAveAllProducts
                lblTitle.Text = "Cartons/Hour - Ave All Products"
            Case KPIType.CartonHourLeafyLineCombined
                lblTitle.Text = "Cartons/Hour - Leafy Lines Combined"
            Case KPIType.CartonHourWetLineCombined
                lblTitle.Text = "Cartons/Hour - Wet Lines Combined"
            Case KPIType.PPMAveAllProducts
                lblTitle.Text = "Packs/Min - Ave All Products Online"
            Case KPIType.RejectAveAllProducts
                lblTitle.Text = "Ave Reject - Ave All Products Online"
        End Select

    End Sub

#End Region

    Private Sub tlpKPI_CellPaint(sender As Object, e As System.Windows.Forms.TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint

        ' Only row 0 cells are drawn on, so the rule appears once, under the top row.
        If e.Row = 0 Then
            Dim objTargetTable As TableLayoutPanel = CType(sender, TableLayoutPanel)
            With e.Graphics
                Dim rect As Rectangle = e.CellBounds
                .SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                Using pen = New Pen(Color.Black, 1)
                    pen.Alignment = Drawing2D.PenAlignment.Center
                    pen.DashStyle = Drawing2D.DashStyle.Solid

                    ' The line runs across the full cell width at CellBounds.Bottom, so adjacent
                    ' row 0 cells join into one continuous rule.
                    .DrawLine(pen, New Point(rect.Left, rect.Bottom), New Point(rect.Right, rect.Bottom))
                End Using
            End With
        End If


    End Sub

    Private Sub lblActual_TextChanged(sender As System.Object, e As System.EventArgs) Handles lblActual.TextChanged
        RaiseEvent ActualValueChanged()
    End Sub

    ''' <summary>
    ''' Bound to lblActual's Click, not to a separate target label.
    ''' </summary>
    Private Sub lblTarget_Click(sender As System.Object, e As System.EventArgs) Handles lblActual.Click
        RaiseEvent TargetValueClicked()
    End Sub

    ''' <summary>
    ''' Bound to lblActual.TextChanged, so it fires on the same text change as
    ''' lblActual_TextChanged.
    ''' </summary>
    Private Sub lblTarget_TextChanged(sender As System.Object, e As System.EventArgs) Handles lblActual.TextChanged
        RaiseEvent TargetValueChanged()
    End Sub

End Class
