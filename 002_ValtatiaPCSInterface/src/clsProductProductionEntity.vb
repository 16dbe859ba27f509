''' <summary>
''' Holds a product's production counters and targets, plus the tray, pallet, carton and batch it is
''' tied to. Every field defaults to zero or empty, except ProductionCodeConfigID, which starts at
''' 5. All fields are value types or strings, so ShallowCopy gives a fully separate copy.
''' </summary>
Public Class clsProductProductionEntity
    Public ProductionPackedQTY As Decimal = 0
    Public ProductionPackedWeight As Decimal = 0
    Public ProductionPackets As Decimal = 0
    Public ProductionTargetQTY As Decimal = 0
    Public ProductionTargetWGT As Decimal = 0
    Public ProductionPicked As Decimal = 0
    Public ProductionTraySizeID As Integer = 0
    Public ProductionCodeConfigID As Integer = 5
    Public ProductionPalletID As Long = 0
    Public ProductionCartonID As Long = 0
    Public ProductionPackage As String = ""
    Public ProductionItemPerPack As Integer = 0
    Public ProductionOffset As Integer = 0
    Public ProductionBatchID As Long = 0
    Public ProductionBatchNo As Long = 0

    Public Function ShallowCopy() As clsProductProductionEntity
        Return CType(Me.MemberwiseClone, clsProductProductionEntity)
    End Function

End Class
