''' <summary>
''' Holds the tray, carton and pallet label format IDs, plus tare weight and packs per carton.
''' ShallowCopy gives an independent copy.
''' </summary>
Public Class clsxITFProductLabelFormatEntity
    Public TrayLabelFormatID As Integer = 0
    Public CartonLabelFormatID As Integer = 0
    Public PalletLabelFormatID As Integer = 0
    Public ProductTareWeight As Decimal = 0
    Public PackPerCarton As Integer = 0

    Public Function ShallowCopy() As clsxITFProductLabelFormatEntity
        Return CType(Me.MemberwiseClone, clsxITFProductLabelFormatEntity)
    End Function

End Class
