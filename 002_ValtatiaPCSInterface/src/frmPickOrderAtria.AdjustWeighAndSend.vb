' Lets the operator adjust or reset a picked order line by hand, read weights back from an Atria
' labeller, and send the current product to that labeller as a label item. The three adjust and
' reset handlers each take the product and item type from the active pending-order row and the
' order ID from the active order-detail row. They write the change through an _SMS routine and
' then reload the pick-by-product view with the same order ID, so the grid shows the stored
' result. Get Weight and Send both rely on m_ProductEntity and m_AtriaAPIWrapper. Each disables
' its buttons while awaiting the labeller and re-enables them in Finally, so clicks cannot
' overlap.
Imports System.Net.Http.Formatting
Imports Valtatia.Barcoding
Imports Valtatia.ExLabel
Imports Valtatia.Logging
Imports Valtatia.ExLabel.SDK.SimpleTypes
Imports Microsoft.PointOfService
Imports ThermalDataMatrix
Imports Wedderburn.SamPlus.Model.DTO

Partial Public Class frmPickOrderAtria
    Inherits System.Windows.Forms.Form

    Private Delegate Sub LoadOrderDetailsDelegate(ByVal lngSMSOrderID As Long)
    Private Delegate Sub LoadOrderDetailsPickByProductDelegate(ByVal lngProductID As Long, ByVal strOrderItemType As String)
    Private Delegate Sub LoadProductProductionDelegate()
    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    Private Sub btnAdjustQty_Click(sender As Object, e As EventArgs) Handles btnAdjustQty.Click
        Try
            ' Both grids must have an active row, because the product comes from one grid and the
            ' order from the other. Both IsNot checks are always evaluated.
            If dgPendingOrderDetails.ActiveRow IsNot Nothing And dgPendingOrders.ActiveRow IsNot Nothing Then
                Dim lngProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                Dim strOrderItemType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                ' The keypad differs from the weight keypad only in its fourth argument. The
                ' result is parsed as a whole number.
                Using kpQty As New frmKeypadNumeric("QTY PICKED: ", , , False, False)

                    If kpQty.ShowDialog() = DialogResult.OK Then
                        Dim p As Integer = ParseInteger(kpQty.Value, 0)
                        UpdateOrderProductPicked_SMS(lngOrderID, lngProductID, p)
                        ' If the update throws, this reload is skipped and the Catch below shows
                        ' the exception text instead.
                        LoadOrderDetailsPickByProduct(lngProductID, strOrderItemType, lngOrderID)
                    End If

                End Using
            Else
                ShowMessage("Please finish selection first!", "Error")
                Exit Sub

            End If


        Catch ex As Exception
            ShowMessage(ex.Message, "Error")
        End Try
    End Sub

    Private Sub btnAdjustWGT_Click(sender As Object, e As EventArgs) Handles btnAdjustWGT.Click
        Try
            If dgPendingOrderDetails.ActiveRow IsNot Nothing And dgPendingOrders.ActiveRow IsNot Nothing Then
                Dim lngProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                Dim strOrderItemType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                Using kpWgt As New frmKeypadNumeric("WGT PICKED: ", , , True, False)

                    If kpWgt.ShowDialog() = DialogResult.OK Then
                        ' The weight keeps its fractional part, so 2.5 stays 2.5.
                        Dim WGT As Decimal = ParseDecimal(kpWgt.Value, 0, -1)
                        UpdateOrderProductPickedWeight_SMS(lngOrderID, lngProductID, WGT)
                        LoadOrderDetailsPickByProduct(lngProductID, strOrderItemType, lngOrderID)
                    End If

                End Using
            Else
                ShowMessage("Please finish selection first!", "Error")
                Exit Sub

            End If


        Catch ex As Exception
            ShowMessage(ex.Message, "Error")
        End Try
    End Sub
    Private Sub btnResetLinePick_Click(sender As Object, e As EventArgs) Handles btnResetLinePick.Click
        Try
            If dgPendingOrderDetails.ActiveRow IsNot Nothing And dgPendingOrders.ActiveRow IsNot Nothing Then

                ' reset orderline qty and wgt
                Dim strResult As DialogResult
                ' Passing True as the third argument makes ShowMessage return the operator's
                ' choice, and only Yes goes ahead.
                strResult = ShowMessage("Are you sure you want to RESET product Pick?", "Confirmation", True)

                If strResult = Windows.Forms.DialogResult.Yes Then

                    Dim lngProductID As String = dgPendingOrders.ActiveRow.Cells("ProductID").Value
                    Dim strOrderItemType As String = dgPendingOrders.ActiveRow.Cells("TYPE").Value
                    Dim lngOrderID As Long = dgPendingOrderDetails.ActiveRow.Cells("OrderID").Value
                    ' The reset and reload run only after confirmation, so answering No leaves the
                    ' line untouched.
                    ResetOrderProductPick_SMS(lngOrderID, lngProductID)
                    LoadOrderDetailsPickByProduct(lngProductID, strOrderItemType, lngOrderID)

                End If
            Else
                ShowMessage("Please finish selection first!", "Error")
                Exit Sub

            End If

        Catch ex As Exception
            ShowMessage(ex.Message, "Error")
        End Try
    End Sub


    Private Async Sub btnGetWeight_Click(sender As Object, e As EventArgs) Handles btnGetWeight.Click
        Try

            ' The prompt is set and the button is disabled before the await. The Finally block
            ' restores both, even after the early Return for an empty result.
            SetLabelPrompText(m_constGETTING_WEIGHT)
            btnGetWeight.Enabled = False


            Dim weights = Await m_AtriaAPIWrapper.GetLabelTransactions()

            If weights Is Nothing OrElse weights.Count = 0 Then
                MessageBox.Show($"No Weight! {Environment.NewLine}{Environment.NewLine}Please wait 10 seconds and Get Weight again.")
                Return
            End If

            For Each weight In weights
                ' In VB, / is floating division, so a reading of 1250 gives 1.25 rather than 1.
                ' This matches the ×1000 scaling used for tare and quantity in Send.
                Dim g = weight.Weight / 1000
                If Not m_ProductEntity.ProductWeightBased Then
                    ' For a fixed-weight product the scale reading is ignored. Each returned
                    ' transaction still calls ProcessWeightPacket once with the product's fixed
                    ' weight.
                    g = m_ProductEntity.ProductFixedWeight
                End If
                ProcessWeightPacket(g)
            Next

        Catch ex As Exception
            ShowMessage(ex.Message, "Error")

        Finally
            SetLabelPrompText("")
            btnGetWeight.Enabled = True
        End Try

    End Sub


    Private Async Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click
        Try
            If m_ProductEntity IsNot Nothing Then

                ' Both buttons are disabled so a weight fetch cannot start while the item is being
                ' sent.
                SetLabelPrompText(m_constSENDING_DATA_LABELLER_MACHINE)
                btnSend.Enabled = False
                btnGetWeight.Enabled = False

                Try
                    ' The result is discarded and any failure is swallowed, so the send continues
                    ' whatever this call does.
                    Dim weights = Await m_AtriaAPIWrapper.GetLabelTransactions()
                Catch ex As Exception
                End Try

                Dim strBarcode As String = m_ProductEntity.ProductEANBarcode

                Dim ItemFromAtria As New Item()
                Dim arrDesc = mdlMain.SplitStringToRowsArray(m_ProductEntity.ProductDescription, 25)
                ' CInt throws for a product code that is not numeric. The outer Catch then reports
                ' the error and nothing is sent.
                ItemFromAtria.PLUCode = CInt(m_ProductEntity.ProductCode)
                ItemFromAtria.LocationId = 1
                ' Each literal here is overwritten at once, so only the global location, group and
                ' format IDs reach the labeller.
                ItemFromAtria.LocationId = g_intDefaultAtriaLabelLocationID

                ItemFromAtria.GroupId = 21
                ItemFromAtria.GroupId = g_intDefaultAtriaLabelGroupID


                ItemFromAtria.FormatId = 221
                ItemFromAtria.FormatId = g_intDefaultAtriaLabelFormatID

                ItemFromAtria.Description = arrDesc(0)

                ItemFromAtria.UnitPrice = m_ProductEntity.CurrentPrice
                ItemFromAtria.IsWeighed = m_ProductEntity.ProductWeightBased
                ' Tare is scaled by 1000 and rounded by Convert.ToInt32, which rounds halves to
                ' even. So 0.015 becomes 15 and 0.0125 becomes 12.
                ItemFromAtria.Tare = Convert.ToInt32(m_ProductEntity.CurrentTareWeight * 1000)

                Dim FirstLegenda As New ItemText
                FirstLegenda.Type = 1031
                FirstLegenda.Content = arrDesc(0) + vbCrLf + arrDesc(1)
                ItemFromAtria.ItemTexts.Add(FirstLegenda)

                Dim strLabelEan13Flag As String = ""
                Dim strLabelEan13Article As String = ""

                ' For a weighed item the barcode is a two-character flag followed by an article.
                ' When the configured length is "4", a customer code of 2112345 gives flag 21,
                ' article 2345, barcode 212345 and format 8.
                If m_ProductEntity.ProductWeightBased Then

                    If g_blnUseProductCustCodeForEAN13Article Then
                        strLabelEan13Flag = Microsoft.VisualBasic.Left(m_ProductEntity.ProductCustCode, 2)
                        If g_strLabelEAN13ArticleLength = "4" Then
                            strLabelEan13Article = Microsoft.VisualBasic.Right(m_ProductEntity.ProductCustCode, 4)
                            ItemFromAtria.BarcodeFormat = 8
                        Else
                            strLabelEan13Article = Microsoft.VisualBasic.Right(m_ProductEntity.ProductCustCode, 5)
                            ItemFromAtria.BarcodeFormat = 4
                        End If
                    Else
                        strLabelEan13Flag = g_strLabelEAN13FlagNoDefault
                        ' The format test compares the raw setting with the string "4", so any
                        ' other value, including an empty one, selects format 4.
                        strLabelEan13Article = Microsoft.VisualBasic.Left(m_ProductEntity.ProductCode, ParseInteger(g_strLabelEAN13ArticleLength, 0))
                        If g_strLabelEAN13ArticleLength = "4" Then
                            ItemFromAtria.BarcodeFormat = 8
                        Else
                            ItemFromAtria.BarcodeFormat = 4
                        End If
                    End If

                    ItemFromAtria.Barcode = strLabelEan13Flag & strLabelEan13Article

                Else

                    ' A fixed weight of 0.5 is sent as quantity 500.
                    ItemFromAtria.Quantity = Convert.ToInt32(m_ProductEntity.ProductFixedWeight * 1000)
                    ItemFromAtria.QuantitySymbol = 7

                    If g_blnUseProductEAN13ForEAN13ArticleFixedWeight Then
                        ' An 11-digit code starting with 2 is padded to 12 digits. For example,
                        ' 21234567890 becomes 021234567890, giving flag 02 and article 1234567890,
                        ' so the barcode is the full 12 digits.
                        If strBarcode.Length = 11 And strBarcode.StartsWith("2") Then
                            strBarcode = "0" + strBarcode
                        End If

                        strLabelEan13Flag = Microsoft.VisualBasic.Left(strBarcode, 2)
                        strLabelEan13Article = Microsoft.VisualBasic.Right(strBarcode, 10)
                        ItemFromAtria.BarcodeFormat = 2
                    Else
                        strLabelEan13Flag = g_strLabelEAN13FlagNoDefault
                        strLabelEan13Article = Microsoft.VisualBasic.Left(m_ProductEntity.ProductCode, ParseInteger(g_strLabelEAN13ArticleLength, 0))

                        If g_strLabelEAN13ArticleLength = "4" Then
                            ItemFromAtria.BarcodeFormat = 8
                        Else
                            ItemFromAtria.BarcodeFormat = 4
                        End If
                    End If

                    If g_blnRetailReadyMode Then
                        If g_blnAddPriceToFixedWeightBarcode Then
                            ' The first six article characters are kept and the retail price is
                            ' appended with its decimal point removed. With article 1234567890 and
                            ' price 4.5, "4.50" becomes 0450, giving article 1234560450. PadLeft
                            ' never shortens, so prices of 100.00 or more add five digits.
                            strLabelEan13Article = strLabelEan13Article.Remove(6)
                            strLabelEan13Article = strLabelEan13Article & Format(m_ProductEntity.ProductPriceRetailReady, "0.00").Replace(".", "").PadLeft(4, "0")
                            ItemFromAtria.BarcodeFormat = 4
                        End If
                    End If

                    ItemFromAtria.Barcode = strLabelEan13Flag & strLabelEan13Article
                End If

                ItemFromAtria.ShelfLife1On = True
                ' Shelf life 1 is switched on, and its day count comes from the product's current
                ' offset.
                ItemFromAtria.ShelfLife1Days = m_ProductEntity.CurrentOffset

                Dim SecondLegenda As New ItemText
                SecondLegenda.Type = 1033
                SecondLegenda.Content = g_strCurrentCustomerSMS
                ItemFromAtria.ItemTexts.Add(SecondLegenda)


                Dim strCOOLDesc As String
                strCOOLDesc = m_ProductEntity.ProductCoOLDescription
                ' Only a percentage strictly between 0 and 100 is appended; 60 adds " 60%
                ' Australian Ingredients", while 0 or 100 leaves the description alone.
                If ((m_ProductEntity.ProductCoOLPercentage > 0) And (m_ProductEntity.ProductCoOLPercentage < 100)) = True Then
                    strCOOLDesc = strCOOLDesc & " " & m_ProductEntity.ProductCoOLPercentage.ToString & "% Australian Ingredients"
                End If

                ' As with the description, the first two 30-character rows are joined with a line
                ' break, so at least two rows must come back.
                Dim arrCOOLDescription = mdlMain.SplitStringToRowsArray(strCOOLDesc, 30)

                Dim thirdLegenda As New ItemText
                thirdLegenda.Type = 8
                thirdLegenda.Content = arrCOOLDescription(0) + vbCrLf + arrCOOLDescription(1)
                ItemFromAtria.ItemTexts.Add(thirdLegenda)

                'CO Logo for Atria
                Dim intCOOLImageNo As Integer = 0
                ' The image number starts at 0. Whatever value it holds after the detector call is
                ' placed in image box 5.
                CountryOfOriginLogoDetector_Atria(intCOOLImageNo, m_ProductEntity.ProductCoOLPercentage)
                Dim COOLImageNo As New ItemLabelImage
                COOLImageNo.ImageBoxNo = 5
                COOLImageNo.ImageNo = intCOOLImageNo
                ItemFromAtria.ItemLabelImages.Add(COOLImageNo)

                Dim data2Send As New List(Of Item)
                data2Send.Add(ItemFromAtria)

                ' The item is sent alone in a one-element list.
                Dim response = Await m_AtriaAPIWrapper.SendItemsToAtria(data2Send, True)


                ' Only the exact string "Success" is silent. Any other response is shown to the
                ' operator as the error text.
                Select Case response
                    Case "Success"

                    Case Else
                        ShowMessage(response, "Error")

                End Select ' response

            Else
                ' With no product loaded nothing is sent, but the Finally block still re-enables
                ' the buttons and clears the prompt.
                ShowMessage("Please select a record first!", "Error")
            End If

        Catch ex As Exception
            ShowMessage(ex.Message, "Error")

        Finally
            btnSend.Enabled = True
            btnGetWeight.Enabled = True
            SetLabelPrompText("")
        End Try
    End Sub
End Class
