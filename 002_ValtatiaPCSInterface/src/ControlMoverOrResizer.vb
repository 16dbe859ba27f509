''' <summary>
''' Lets the user move a control by dragging it, or resize it by dragging its right or bottom
''' edge, until the mouse button is released.
''' </summary>
Public NotInheritable Class ControlMoverOrResizer

    Public Enum MoveOrResize
        Move
        Resize
        MoveAndResize
    End Enum

    ''' <summary>
    ''' Width in pixels of the right and bottom band that starts a resize; twice this value is also
    ''' the smallest size allowed.
    ''' </summary>
    Private Const EDGE As Integer = 8

    Private Class State
        Public Mode As MoveOrResize
        Public Dragging As Boolean
        Public Resizing As Boolean
        Public Start As Point
        Public StartBounds As Rectangle
    End Class

    ''' <summary>
    ''' Holds one State for each control passed to Init, shared by the three handlers.
    ''' </summary>
    Private Shared ReadOnly m_dicStates As New Dictionary(Of Control, State)

    Public Shared Sub Init(ctl As Control, Optional mode As MoveOrResize = MoveOrResize.MoveAndResize)
        ' A repeated Init only changes the mode, so the handlers are never attached twice.
        If m_dicStates.ContainsKey(ctl) Then
            m_dicStates(ctl).Mode = mode
            Return
        End If
        m_dicStates(ctl) = New State With {.Mode = mode}
        AddHandler ctl.MouseDown, AddressOf OnMouseDown
        AddHandler ctl.MouseMove, AddressOf OnMouseMove
        AddHandler ctl.MouseUp, AddressOf OnMouseUp
    End Sub

    Private Shared Function OnEdge(ctl As Control, pt As Point) As Boolean
        Return pt.X >= ctl.Width - EDGE OrElse pt.Y >= ctl.Height - EDGE
    End Function

    Private Shared Sub OnMouseDown(sender As Object, e As MouseEventArgs)
        Dim ctl = DirectCast(sender, Control)
        Dim st = m_dicStates(ctl)
        ' Resize mode resizes from any point, MoveAndResize only within the edge band, and Move
        ' never resizes; any mouse button starts the drag.
        st.Resizing = st.Mode <> MoveOrResize.Move AndAlso (st.Mode = MoveOrResize.Resize OrElse OnEdge(ctl, e.Location))
        st.Dragging = True
        ' Screen coordinates are used because e.Location is relative to the control, which moves
        ' under the mouse while dragging.
        st.Start = Control.MousePosition
        st.StartBounds = ctl.Bounds
    End Sub

    Private Shared Sub OnMouseMove(sender As Object, e As MouseEventArgs)
        Dim ctl = DirectCast(sender, Control)
        Dim st = m_dicStates(ctl)
        If Not st.Dragging Then
            ctl.Cursor = If(st.Mode <> MoveOrResize.Move AndAlso OnEdge(ctl, e.Location), Cursors.SizeNWSE, Cursors.Default)
            Return
        End If
        Dim dx = Control.MousePosition.X - st.Start.X, dy = Control.MousePosition.Y - st.Start.Y
        If st.Resizing Then
            ' With a start width of 100 and dx = -30 the width becomes 70; with dx = -95 it is
            ' held at 16.
            ctl.Size = New Size(Math.Max(EDGE * 2, st.StartBounds.Width + dx), Math.Max(EDGE * 2, st.StartBounds.Height + dy))
        Else
            ctl.Location = New Point(st.StartBounds.X + dx, st.StartBounds.Y + dy)
        End If
    End Sub

    Private Shared Sub OnMouseUp(sender As Object, e As MouseEventArgs)
        m_dicStates(DirectCast(sender, Control)).Dragging = False
    End Sub

End Class
