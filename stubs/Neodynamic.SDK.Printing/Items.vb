' Stand-in for Neodynamic.SDK.Printing (ThermalLabel SDK): the label and its items, read from an XML template.
Imports System.Drawing
Imports System.Xml.Linq

Namespace Neodynamic.SDK.Printing

    Public Enum BarcodeSymbology
        Code128
        GS1_128
        Code39
        EAN13
        EAN8
        UPCA
        QRCode
        DataMatrix
        PDF417
        ITF14
    End Enum

    Public MustInherit Class Item
        Public Property Name As String = ""
        Public Property X As Double
        Public Property Y As Double
        Public Property Width As Double
        Public Property Height As Double
        Public Property Tag As String = ""
        Public Property Expression As String = ""
        Public Property DataField As String = ""

        Public Function Clone() As Item
            Return CType(MemberwiseClone(), Item)
        End Function

        ''' <summary>Value shown for a row: the expression, else the data field, else the item's own value.</summary>
        Friend Function GetValue(drRow As DataRow, strOwn As String) As String
            If Not String.IsNullOrEmpty(Expression) Then Return CStr(ExpressionBuilder.Evaluate(Expression, drRow) & "")
            If Not String.IsNullOrEmpty(DataField) AndAlso drRow IsNot Nothing AndAlso drRow.Table.Columns.Contains(DataField) Then Return drRow(DataField) & ""
            Return strOwn
        End Function

        Friend Overridable Sub Load(e As XElement)
            Name = Attr(e, "Name", "") : Tag = Attr(e, "Tag", "") : Expression = Attr(e, "Expression", "") : DataField = Attr(e, "DataField", "")
            X = Num(e, "X") : Y = Num(e, "Y") : Width = Num(e, "Width") : Height = Num(e, "Height")
        End Sub

        Friend Shared Function Attr(e As XElement, strName As String, strDefault As String) As String
            Return If(e.Attribute(strName) Is Nothing, strDefault, e.Attribute(strName).Value)
        End Function

        Friend Shared Function Num(e As XElement, strName As String) As Double
            Return Double.Parse(Attr(e, strName, "0"), Globalization.CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class TextItem
        Inherits Item
        Public Property Text As String = ""
        Public Property FontName As String = "DejaVu Sans"
        Public Property FontSize As Double = 10
        Public Property Bold As Boolean
        Public Property CounterStep As Integer
        Friend Overrides Sub Load(e As XElement)
            MyBase.Load(e)
            Text = Attr(e, "Text", "") : FontName = Attr(e, "FontName", FontName) : FontSize = Num(e, "FontSize")
            If FontSize <= 0 Then FontSize = 10
            Bold = Attr(e, "Bold", "False") = "True" : CounterStep = CInt(Num(e, "CounterStep"))
        End Sub
    End Class

    Public Class BarcodeItem
        Inherits Item
        Public Property Code As String = ""
        Public Property Symbology As BarcodeSymbology = BarcodeSymbology.Code128
        Public Property CounterStep As Integer
        Friend Overrides Sub Load(e As XElement)
            MyBase.Load(e)
            Code = Attr(e, "Code", "") : CounterStep = CInt(Num(e, "CounterStep"))
            Symbology = CType([Enum].Parse(GetType(BarcodeSymbology), Attr(e, "Symbology", "Code128")), BarcodeSymbology)
        End Sub
    End Class

    Public Class ImageItem
        Inherits Item
        Public Property SourceFile As String = ""
        Friend Overrides Sub Load(e As XElement)
            MyBase.Load(e)
            SourceFile = Attr(e, "SourceFile", "")
        End Sub
    End Class

    Public Class LineShapeItem
        Inherits Item
        Public Property StrokeThickness As Double = 0.01
        Friend Overrides Sub Load(e As XElement)
            MyBase.Load(e)
            If e.Attribute("StrokeThickness") IsNot Nothing Then StrokeThickness = Num(e, "StrokeThickness")
        End Sub
    End Class

    Public Class RectangleShapeItem
        Inherits LineShapeItem
    End Class

    Public Class ThermalLabel
        ' Licence fields of the SDK: kept and never checked here; no key is written.
        Public Shared Property LicenseOwner As String
        Public Shared Property LicenseKey As String

        Public Property UnitType As UnitType = UnitType.Inch
        Public Property Width As Double = 4
        Public Property Height As Double = 2
        Public Property GapLength As Double
        Public Property LabelsPerRow As Integer = 1
        Public Property LabelsHorizontalGapLength As Double
        Public Property SheetLabelsCount As Integer
        Private m_dblSheetLabelsWidth As Double
        Private m_dblSheetLabelsHeight As Double

        ''' <summary>The sheet's width; a label with no sheet size (0) is a sheet of its own size.</summary>
        Public Property SheetLabelsWidth As Double
            Get
                Return If(m_dblSheetLabelsWidth > 0, m_dblSheetLabelsWidth, Width)
            End Get
            Set(value As Double)
                m_dblSheetLabelsWidth = value
            End Set
        End Property

        Public Property SheetLabelsHeight As Double
            Get
                Return If(m_dblSheetLabelsHeight > 0, m_dblSheetLabelsHeight, Height)
            End Get
            Set(value As Double)
                m_dblSheetLabelsHeight = value
            End Set
        End Property
        Public Property SheetLabelsMargin As New FrameThickness(0, 0, 0, 0)
        Public Property Items As New List(Of Item)
        Public Property DataSource As DataTable

        Public Function Clone() As ThermalLabel
            Dim tl = CType(MemberwiseClone(), ThermalLabel)
            tl.Items = Items.Select(Function(i) i.Clone()).ToList()
            tl.SheetLabelsMargin = New FrameThickness(SheetLabelsMargin.Left, SheetLabelsMargin.Top, SheetLabelsMargin.Right, SheetLabelsMargin.Bottom)
            Return tl
        End Function

        ''' <summary>Template: &lt;ThermalLabel UnitType Width Height ...&gt; with TextItem, BarcodeItem, ImageItem, LineShapeItem, RectangleShapeItem children.</summary>
        Public Shared Function CreateFromXmlTemplate(strXml As String) As ThermalLabel
            Dim e = XElement.Parse(strXml)
            Dim tl As New ThermalLabel With {
                .UnitType = CType([Enum].Parse(GetType(UnitType), Item.Attr(e, "UnitType", "Inch")), UnitType),
                .Width = Item.Num(e, "Width"), .Height = Item.Num(e, "Height"), .GapLength = Item.Num(e, "GapLength"),
                .SheetLabelsCount = CInt(Item.Num(e, "SheetLabelsCount")), .SheetLabelsWidth = Item.Num(e, "SheetLabelsWidth"),
                .SheetLabelsHeight = Item.Num(e, "SheetLabelsHeight"), .LabelsPerRow = Math.Max(1, CInt(Item.Num(e, "LabelsPerRow")))}
            For Each ei In e.Elements()
                Dim it As Item
                Select Case ei.Name.LocalName
                    Case "TextItem" : it = New TextItem()
                    Case "BarcodeItem" : it = New BarcodeItem()
                    Case "ImageItem" : it = New ImageItem()
                    Case "LineShapeItem" : it = New LineShapeItem()
                    Case "RectangleShapeItem" : it = New RectangleShapeItem()
                    Case Else : Throw New FormatException("Unknown label item '" & ei.Name.LocalName & "'.")
                End Select
                it.Load(ei)
                tl.Items.Add(it)
            Next
            Return tl
        End Function
    End Class

End Namespace
