' Stand-in for Wedderburn.SamPlus.Model.DTO: the plain data classes exchanged as JSON with the Atria web API.
Namespace Wedderburn.SamPlus.Model.DTO

    Public Class ItemText
        Public Property Type As Integer
        Public Property Content As String
    End Class

    Public Class ItemLabelImage
        Public Property ImageBoxNo As Integer
        Public Property ImageNo As Integer
    End Class

    Public Class Item
        Public Property PLUCode As Integer
        Public Property LocationId As Integer
        Public Property GroupId As Integer
        Public Property FormatId As Integer
        Public Property Description As String
        Public Property UnitPrice As Decimal
        Public Property IsWeighed As Boolean
        Public Property Tare As Integer
        Public Property Quantity As Integer
        Public Property QuantitySymbol As Integer
        Public Property Barcode As String
        Public Property BarcodeFormat As Integer
        Public Property ShelfLife1On As Boolean
        Public Property ShelfLife1Days As Integer
        Public Property ItemTexts As New List(Of ItemText)
        Public Property ItemLabelImages As New List(Of ItemLabelImage)
    End Class

    ''' <summary>One printed label; Weight in grams.</summary>
    Public Class Label
        Public Property PLUCode As Integer
        Public Property Weight As Integer
        Public Property Price As Decimal
        Public Property Barcode As String
        Public Property DateTime As DateTime
    End Class

    Public Class ApplicationLogEntry
        Public Property EventType As String
        Public Property Message As String
        Public Property TimeStamp As DateTime
    End Class

End Namespace
