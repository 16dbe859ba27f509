''' <summary>
''' Holds one pallet's product, quantity and weight. Both date fields default to the moment the
''' object is created unless a caller sets them.
''' </summary>
Public Class clsPalletEntity
    Public PalletID As Long = 0
    Public PalletDateTime As Date = Now
    Public PalletProductEANBarcode As String = ""
    Public PalletProductCode As String = ""
    Public PalletProductDescription As String = ""
    Public PalletQuantity As Decimal = 0
    Public PalletWeight As Decimal = 0
    Public PalletUsedBy As Date = Now

End Class
