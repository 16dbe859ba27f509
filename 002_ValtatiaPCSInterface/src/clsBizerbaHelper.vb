' Shared Bizerba helpers: one converts a weight through a single BCT Tools COM object, and the
' other picks a product's label description rows and formats its price and weight figures using
' global settings.
Imports BCTFUNCTIONSLib

Public Class clsBizerbaHelper

    ''' <summary>
    ''' One Tools instance is created with the class and reused by every call.
    ''' </summary>
    Private Shared m_BctFunctions As Tools = New ToolsClass
    Public Shared Function ConvertWeightToBxNet(decWeight As Decimal) As String
        ' The weight goes in as kilogram text with three decimals and a dot separator, and
        ' strWeight holds the converted text afterwards.
        Dim strWeight As String = Format(decWeight, "0.000")
        m_BctFunctions.ConvertWeightToBxNet(strWeight, ".", "kg", strWeight)
        Return strWeight
    End Function

    Public Shared Sub DownloadProductToBizerba(ByVal intCodeConfig As Integer, ByVal objProduct As clsProductEntity)

        Dim strRows() As String
        ' In retail-ready mode, a blank or whitespace-only retail description falls back to the
        ' ordinary description.
        If g_blnRetailReadyMode = True Then
            If objProduct.ProductDescriptionRetailReady.Trim.Length > 0 Then
                strRows = SplitStringToRowsArray(objProduct.ProductDescriptionRetailReady, g_intLabelItemDescMaxLineLength)
            Else
                strRows = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
            End If
        Else
            strRows = SplitStringToRowsArray(objProduct.ProductDescription, g_intLabelItemDescMaxLineLength)
        End If

        Dim strPrice As String = Format(objProduct.CurrentPrice, "0.00")
        Dim strMinPrice As String = Format(objProduct.ProductMinWeight, "0.00")
        Dim strMaxPrice As String = Format(objProduct.ProductMaxWeight, "0.00")

    End Sub

End Class
