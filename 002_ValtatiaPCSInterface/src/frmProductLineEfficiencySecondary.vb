' Shows secondary production KPIs as a two-row grid of ucKPISecondary tiles and lets it run either
' as an 800x600 bordered window or as a borderless window covering a chosen screen. Setting
' FullScreen applies the window style and then the position. Both steps do nothing until the
' window handle exists. UpdateKPI can be called from any thread and routes label writes through
' SetControlText. Uptime text is replaced, while downtime labels accumulate the incoming seconds
' onto the time already shown.
Imports System.Drawing.Drawing2D
Public Class frmProductLineEfficiencySecondary

    Private m_ucUpTime As ucKPISecondary
    Private m_ucDownTimeValid As ucKPISecondary
    Private m_ucDownTimeNoValid As ucKPISecondary

    Private m_ucCartonHourAveAllProducts As ucKPISecondary
    Private m_ucCartonHourLeafyLineCombined As ucKPISecondary
    Private m_ucCartonHourWetLineCombined As ucKPISecondary
    Private m_ucPPMAveAllProducts As ucKPISecondary
    Private m_ucRejectAveAllProducts As ucKPISecondary

    Private m_sFullScreen As Screen

    ''' <summary>
    ''' Nothing selects windowed mode. A Screen selects borderless mode. Styles are applied before
    ''' repositioning, so the size and offset are computed against the final border style.
    ''' </summary>
    Public Shadows Property FullScreen As Screen
        Get
            Return m_sFullScreen
        End Get
        Set(value As Screen)
            m_sFullScreen = value

            ReconfigureScreen()
            RepositionScreen()
        End Set
    End Property

    Public Delegate Sub SetControlTextDelegte(ByVal objControl As Control, ByVal strText As String)

    ''' <summary>
    ''' On a non-UI thread this re-invokes itself on the control's owning thread, where
    ''' InvokeRequired is False and the text is set directly. The caller waits until that finishes.
    ''' </summary>
    Private Sub SetControlText(objControl As Control, strText As String)
        If objControl.InvokeRequired Then
            objControl.Invoke(New SetControlTextDelegte(AddressOf SetControlText), objControl, strText)
        Else
            objControl.Text = strText
        End If
    End Sub

    Private Sub ReconfigureScreen()

        'Ignore events until window handle is created
        If Not IsHandleCreated() Then Return

        If m_sFullScreen Is Nothing Then
            ShowIcon = True
            MaximizeBox = False
            MinimizeBox = True
            ControlBox = True
            FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            StartPosition = FormStartPosition.Manual
            ShowInTaskbar = True
            TopMost = False
        Else
            ShowIcon = False
            MaximizeBox = False
            MinimizeBox = False
            ControlBox = False
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            StartPosition = FormStartPosition.Manual
            ShowInTaskbar = False
            TopMost = False
        End If
    End Sub

    Private Sub RepositionScreen()

        'Ignore events until window handle is created
        If Not IsHandleCreated() Then Return

        ' In windowed mode the form goes to the computed offset with an 800x600 client area. In
        ' full-screen mode it takes the screen's bounds exactly.
        If m_sFullScreen Is Nothing Then
            Dim pOffset As Point = GetWindowLocationOffset(Me)
            Location = pOffset
            ' Setting ClientSize rather than Size keeps the content area 800x600 whatever the
            ' border adds.
            ClientSize = New Size(800, 600)
        Else
            Location = m_sFullScreen.Bounds.Location
            Size = m_sFullScreen.Bounds.Size
        End If
    End Sub

    ''' <summary>
    ''' Returns the difference between the form's Left/Top and the rectangle clsWin32.GetWindowRect
    ''' reports for its handle. For example, Left 100 and a rectangle X of 107 give X = -7, and
    ''' RepositionScreen places the form there.
    ''' </summary>
    Private Function GetWindowLocationOffset(fForm As Form) As Point
        Dim rBounds As Rectangle = clsWin32.GetWindowRect(fForm.Handle)
        Return New Point With {
            .X = fForm.Left - rBounds.X,
            .Y = fForm.Top - rBounds.Y
        }
    End Function


    ''' <summary>
    ''' KPI types other than the three time tiles fall through to Case Else and are ignored.
    ''' </summary>
    Public Sub UpdateKPI(strData As String, objKPIType As ucKPISecondary.KPIType)
        Select Case objKPIType
            Case ucKPISecondary.KPIType.UpTime
                SetControlText(m_ucUpTime.lblActual, strData)
            Case ucKPISecondary.KPIType.DownTimeValid
                ' The label's current time is joined to today's date, strData is added as seconds,
                ' and the result is reformatted. For example, "00:01:30" plus "45" gives
                ' "00:02:15". Only the time part is kept, so "23:59:50" plus "20" wraps to
                ' "00:00:10".
                Dim dte As DateTime = clsMethods.ParseDateTime(Date.Now.ToString("dd/MM/yyyy") & " " & m_ucDownTimeValid.lblActual.Text)
                SetControlText(m_ucDownTimeValid.lblActual, dte.AddSeconds(CDbl(strData)).ToString("HH:mm:ss"))
            Case ucKPISecondary.KPIType.DownTimeNoValid
                Dim dte As DateTime = clsMethods.ParseDateTime(Date.Now.ToString("dd/MM/yyyy") & " " & m_ucDownTimeNoValid.lblActual.Text)
                SetControlText(m_ucDownTimeNoValid.lblActual, dte.AddSeconds(CDbl(strData)).ToString("HH:mm:ss"))
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Row 0 holds uptime, both downtimes and PPM. Row 1 holds the carton-hour and reject tiles.
    ''' The time tiles start at "00:00:00" because UpdateKPI parses that text when adding downtime.
    ''' </summary>
    Private Sub frmProductLineEfficiencySecondary_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer = 0

        m_ucUpTime = New ucKPISecondary(ucKPISecondary.KPIType.UpTime)
        m_ucUpTime.lblActual.Text = "00:00:00"

        m_ucUpTime.Dock = DockStyle.Fill
        ' The designer's first column is converted to 25%, and three more 25% columns are added
        ' below, giving four equal columns that row 1 reuses.
        tlpKPI.ColumnStyles(0).SizeType = SizeType.Percent
        tlpKPI.ColumnStyles(0).Width = 25
        tlpKPI.Controls.Add(m_ucUpTime, i, 0) : i += 1

        m_ucDownTimeValid = New ucKPISecondary(ucKPISecondary.KPIType.DownTimeValid)
        m_ucDownTimeValid.lblActual.Text = "00:00:00"

        m_ucDownTimeValid.Dock = DockStyle.Fill
        tlpKPI.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
        tlpKPI.Controls.Add(m_ucDownTimeValid, i, 0) : i += 1

        m_ucDownTimeNoValid = New ucKPISecondary(ucKPISecondary.KPIType.DownTimeNoValid)
        m_ucDownTimeNoValid.lblActual.Text = "00:00:00"

        m_ucDownTimeNoValid.Dock = DockStyle.Fill
        tlpKPI.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
        tlpKPI.Controls.Add(m_ucDownTimeNoValid, i, 0) : i += 1

        m_ucPPMAveAllProducts = New ucKPISecondary(ucKPISecondary.KPIType.PPMAveAllProducts)
        m_ucPPMAveAllProducts.lblActual.Text = "0"

        m_ucPPMAveAllProducts.Dock = DockStyle.Fill
        tlpKPI.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 25))
        tlpKPI.Controls.Add(m_ucPPMAveAllProducts, i, 0) : i += 1
        ' Resets the column counter so the second row fills columns 0 to 3 again.
        i = 0

        m_ucCartonHourAveAllProducts = New ucKPISecondary(ucKPISecondary.KPIType.CartonHourAveAllProducts)
        m_ucCartonHourAveAllProducts.lblActual.Text = "0"

        m_ucCartonHourAveAllProducts.Dock = DockStyle.Fill
        tlpKPI.Controls.Add(m_ucCartonHourAveAllProducts, i, 1) : i += 1

        m_ucCartonHourLeafyLineCombined = New ucKPISecondary(ucKPISecondary.KPIType.CartonHourLeafyLineCombined)
        m_ucCartonHourLeafyLineCombined.lblActual.Text = "0"

        m_ucCartonHourLeafyLineCombined.Dock = DockStyle.Fill
        tlpKPI.Controls.Add(m_ucCartonHourLeafyLineCombined, i, 1) : i += 1

        m_ucCartonHourWetLineCombined = New ucKPISecondary(ucKPISecondary.KPIType.CartonHourWetLineCombined)
        m_ucCartonHourWetLineCombined.lblActual.Text = "0"

        m_ucCartonHourWetLineCombined.Dock = DockStyle.Fill
        tlpKPI.Controls.Add(m_ucCartonHourWetLineCombined, i, 1) : i += 1

        m_ucRejectAveAllProducts = New ucKPISecondary(ucKPISecondary.KPIType.RejectAveAllProducts)
        m_ucRejectAveAllProducts.lblActual.Text = "0"

        m_ucRejectAveAllProducts.Dock = DockStyle.Fill
        tlpKPI.Controls.Add(m_ucRejectAveAllProducts, i, 1) : i += 1

    End Sub

    ''' <summary>
    ''' Draws a 1-pixel black border around every cell.
    ''' </summary>
    Private Sub tlpKPI_CellPaint(sender As Object, e As TableLayoutCellPaintEventArgs) Handles tlpKPI.CellPaint
        Dim oTLP As TableLayoutPanel = CType(sender, TableLayoutPanel)
        Dim g As Graphics = e.Graphics
        Dim bounds As Rectangle = e.CellBounds

        g.SmoothingMode = SmoothingMode.HighQuality

        Using p As New Pen(Color.Black, 1)
            p.Alignment = PenAlignment.Center
            p.DashStyle = DashStyle.Solid

            ' I have used -1 with height/width so that border between tablelayout will appear proper
            If e.Row = oTLP.RowCount - 1 Then bounds.Height -= 1
            ' DrawRectangle covers width + 1 and height + 1 pixels. Without this, the right and
            ' bottom edges of the last column and row would fall outside the panel and not show.
            If e.Column = oTLP.ColumnCount - 1 Then bounds.Width -= 1

            g.DrawRectangle(p, bounds)
        End Using
    End Sub
End Class
