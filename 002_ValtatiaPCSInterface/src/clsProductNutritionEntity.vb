''' <summary>
''' Holds a product's ingredient and allergen text and its nutrient figures, all defaulting to empty
''' or zero. ShallowCopy yields an independent copy, because every field is a string or a value
''' type.
''' </summary>
Public Class clsProductNutritionEntity
    Public Ingredients As String = ""
    Public Allergens As String = ""

    Public Serves As Decimal = 0
    Public Size As Decimal = 0

    Public Energy As Decimal = 0
    Public Protein As Decimal = 0
    Public FatTotal As Decimal = 0
    Public Fat As Decimal = 0
    Public CarbTotal As Decimal = 0
    Public Sugars As Decimal = 0
    Public Sodium As Decimal = 0
    Public Potassium As Decimal = 0

    Public Function ShallowCopy() As clsProductNutritionEntity
        Return CType(Me.MemberwiseClone, clsProductNutritionEntity)
    End Function

End Class
