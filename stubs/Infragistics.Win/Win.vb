' Stand-in for Infragistics.Win: appearance settings and the enums the forms set.
Namespace Infragistics.Win

    Public Enum DefaultableBoolean
        [Default]
        [True]
        [False]
    End Enum

    Public Enum GradientStyle
        None
        Vertical
        Horizontal
    End Enum

    Public Enum GradientAlignment
        [Default]
        Element
    End Enum

    Public Enum TextTrimming
        [Default]
        None
        EllipsisCharacter
    End Enum

    Public Enum UIElementBorderStyle
        [Default]
        None
        Solid
        Dotted
    End Enum

    Public Enum HeaderStyle
        [Default]
        Standard
        WindowsXPCommand
    End Enum

    Public Enum HAlign
        [Default]
        Left
        Center
        Right
    End Enum

    Public Class Appearance
        Public Property BackColor As Color = Color.Empty
        Public Property BackColor2 As Color = Color.Empty
        Public Property ForeColor As Color = Color.Empty
        Public Property BorderColor As Color = Color.Empty
        Public Property BackGradientStyle As GradientStyle
        Public Property BackGradientAlignment As GradientAlignment
        Public Property TextTrimming As TextTrimming
        Public Property TextHAlign As HAlign
        Public Property TextHAlignAsString As String
            Get
                Return TextHAlign.ToString()
            End Get
            Set(value As String)
                TextHAlign = CType([Enum].Parse(GetType(HAlign), value, True), HAlign)
            End Set
        End Property

        ''' <summary>Applies the colours and alignment to a grid cell style.</summary>
        Friend Sub ApplyTo(objStyle As DataGridViewCellStyle)
            ' BackColor2, BorderColor, the gradient settings and TextTrimming never reach the cell
            ' style, so setting them changes nothing on screen here, unlike Infragistics, which
            ' draws gradients, borders and trimming from an Appearance.
            If BackColor <> Color.Empty Then objStyle.BackColor = BackColor
            If ForeColor <> Color.Empty Then objStyle.ForeColor = ForeColor
            Select Case TextHAlign
                Case HAlign.Left : objStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                Case HAlign.Center : objStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                Case HAlign.Right : objStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End Select
        End Sub
    End Class

    ''' <summary>An element drawn by a control; the grid here draws its own cells, so it reports none.</summary>
    Public Class UIElement
        Public ReadOnly Property ChildElements As New List(Of UIElement)
        Public Property Rect As Rectangle

        ''' <summary>The first element below this one of the given type, or Nothing.</summary>
        Public Function GetDescendant(objType As Type) As UIElement
            For Each e In ChildElements
                If objType.IsInstanceOfType(e) Then Return e
                Dim d = e.GetDescendant(objType)
                If d IsNot Nothing Then Return d
            Next
            Return Nothing
        End Function
    End Class

    Public Class CheckIndicatorUIElement
        Inherits UIElement
    End Class

    Public Class CheckEditorCheckBoxUIElement
        Inherits UIElement
    End Class

    Public Interface IUIElementCreationFilter
        Sub AfterCreateChildElements(parent As UIElement)
        Function BeforeCreateChildElements(parent As UIElement) As Boolean
    End Interface

End Namespace
