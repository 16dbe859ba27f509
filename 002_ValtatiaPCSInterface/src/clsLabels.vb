Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Writes the label data files that the label templates read: a header row of field names and one
''' data row per label, every value in double quotes, as SaveBoninglRoomLabelsDataTxt writes them.
''' </summary>
Public NotInheritable Class clsLabels

    ''' <summary>Writes the fields and their values to strFilePath, replacing it, and returns the path.</summary>
    Private Shared Function WriteLabelData(strFilePath As String, lstFields As List(Of KeyValuePair(Of String, String))) As String
        Dim fiFile As New FileInfo(strFilePath)
        If Not fiFile.Directory.Exists Then fiFile.Directory.Create()
        Dim sb As New StringBuilder()
        sb.AppendLine(String.Join(",", lstFields.Select(Function(kv) Quote(kv.Key))))
        sb.AppendLine(String.Join(",", lstFields.Select(Function(kv) Quote(kv.Value))))
        File.WriteAllText(strFilePath, sb.ToString())
        Return strFilePath
    End Function

    Private Shared Function Quote(strValue As String) As String
        Return """" & (strValue & "").Replace("""", """""").Replace(vbCrLf, " ").Replace(vbLf, " ") & """"
    End Function

    Private Shared Function Field(strName As String, objValue As Object) As KeyValuePair(Of String, String)
        Return New KeyValuePair(Of String, String)(strName, If(objValue Is Nothing, "", objValue.ToString()))
    End Function

    ''' <summary>
    ''' GS1-128 data of a weighed pack: (01) GTIN, (3103) net weight in grams, (13) packed date and
    ''' (21) serial number.
    ''' </summary>
    Private Shared Function CartonBarcode(objProduct As clsProductEntity, decWeight As Decimal, strSerialNo As String) As String
        Dim strGTIN As String = If(objProduct.ProductGTIN.Trim <> "", objProduct.ProductGTIN.Trim, objProduct.ProductEANBarcode.Trim).PadLeft(14, "0"c)
        Dim datPacked As Date = If(objProduct.CurrentPackedOnDate = Nothing, Date.Now, objProduct.CurrentPackedOnDate)
        Return "01" & strGTIN & "3103" & CLng(Math.Round(decWeight * 1000D)).ToString("000000") & "13" & datPacked.ToString("yyMMdd") & "21" & strSerialNo
    End Function

    Private Shared Function ProductFields(objProduct As clsProductEntity, decWeight As Decimal) As List(Of KeyValuePair(Of String, String))
        Dim datPacked As Date = If(objProduct.CurrentPackedOnDate = Nothing, Date.Now, objProduct.CurrentPackedOnDate)
        Dim datExpiry As Date = If(objProduct.CurrentExpiryDate = Nothing, datPacked.AddDays(objProduct.CurrentOffset), objProduct.CurrentExpiryDate)
        Dim strDescription As String = If(g_blnRetailReadyMode AndAlso objProduct.ProductDescriptionRetailReady.Trim <> "", objProduct.ProductDescriptionRetailReady, objProduct.ProductDescription)
        Return New List(Of KeyValuePair(Of String, String)) From {
            Field("fldLabelProductCode", objProduct.ProductCode),
            Field("fldLabelProductDescription", strDescription),
            Field("fldLabelProductGenericStatement", objProduct.ProductGeneralStatement),
            Field("fldLabelEANBarcode", objProduct.ProductEANBarcode),
            Field("fldLabelPackageCode", If(objProduct.CurrentPackage <> "", objProduct.CurrentPackage, objProduct.ProductPackage)),
            Field("fldLabelDateTime", datPacked.ToString("dd-MMM-yyyy HH:mm:ss")),
            Field("fldLabelExpiryDate", datExpiry.ToString("dd-MMM-yyyy")),
            Field("fldLabelNetWeightKg", decWeight.ToString("0.000")),
            Field("fldLabelNetWeightLb", (decWeight * 2.2D).ToString("0.000")),
            Field("fldLabelPrice", objProduct.CurrentPrice.ToString("0.00")),
            Field("fldLabelTotalPrice", (objProduct.CurrentPrice * decWeight).ToString("0.00")),
            Field("fldLabelStorage", If(objProduct.CurrentProductFresh, g_strKeepChilledDegText, "KEEP FROZEN")),
            Field("fldBatchID", objProduct.CurrentBatchNo),
            Field("fldCustomerName", objProduct.CurrentCustomerName),
            Field("CoOLPercentage", objProduct.ProductCoOLPercentage),
            Field("CoOLDescription", objProduct.ProductCoOLDescription),
            Field("CoOLShowLogo", objProduct.ProductCoOLHasLogo)}
    End Function

    ''' <summary>Tray (pack) label of objProduct with the pack's weight.</summary>
    Public Shared Function ExportTrayLabelData(strFilePath As String, objProduct As clsProductEntity, decWeight As Decimal) As String
        Dim lstFields = ProductFields(objProduct, decWeight)
        lstFields.Insert(0, Field("fldLabelBarcode", CartonBarcode(objProduct, decWeight, objProduct.TransactionID.ToString("00000000"))))
        lstFields.Add(Field("fldLabelItemsPerPack", objProduct.CurrentItemPersPack))
        Return WriteLabelData(strFilePath, lstFields)
    End Function

    ''' <summary>
    ''' Carton label of objProduct: its transaction as serial number, the carton's weight and packs,
    ''' and the pallet it goes on. Returns the data file's path for the print call.
    ''' </summary>
    Public Shared Function ExportCartonLabelData(strFilePath As String, objProduct As clsProductEntity, decWeight As Decimal, lngPalletID As Long) As String
        Dim strSerialNo As String = objProduct.TransactionID.ToString("00000000")
        Dim lstFields = ProductFields(objProduct, decWeight)
        lstFields.Insert(0, Field("fldLabelBarcode", CartonBarcode(objProduct, decWeight, strSerialNo)))
        lstFields.Insert(1, Field("fldLabelID", strSerialNo))
        lstFields.Add(Field("fldLabelPieces", objProduct.CurrentProductTrayPacked))
        lstFields.Add(Field("fldPalletID", lngPalletID))
        Return WriteLabelData(strFilePath, lstFields)
    End Function

    ''' <summary>
    ''' Pallet label: the pallet's number (also as SSCC), product, quantity, weight and use-by date,
    ''' under the field names of the carton label, so that a pallet template also prints from carton data.
    ''' </summary>
    Public Shared Function ExportPalletLabelData(strFilePath As String, objPallet As clsPalletEntity) As String
        Dim strPalletNo As String = objPallet.PalletID.ToString("00000000")
        Return WriteLabelData(strFilePath, New List(Of KeyValuePair(Of String, String)) From {
            Field("fldLabelBarcode", "00" & objPallet.PalletID.ToString().PadLeft(18, "0"c) & "02" & objPallet.PalletProductEANBarcode.PadLeft(14, "0"c) & "37" & objPallet.PalletQuantity.ToString("0")),
            Field("fldPalletID", strPalletNo),
            Field("fldLabelDateTime", objPallet.PalletDateTime.ToString("dd-MMM-yyyy HH:mm:ss")),
            Field("fldLabelEANBarcode", objPallet.PalletProductEANBarcode),
            Field("fldLabelProductCode", objPallet.PalletProductCode),
            Field("fldLabelProductDescription", objPallet.PalletProductDescription),
            Field("fldLabelPieces", objPallet.PalletQuantity.ToString("0")),
            Field("fldLabelNetWeightKg", objPallet.PalletWeight.ToString("0.000")),
            Field("fldLabelExpiryDate", objPallet.PalletUsedBy.ToString("dd-MMM-yyyy"))})
    End Function

    ''' <summary>Customer (or frozen) label of an order; intQty is the number of labels of the order.</summary>
    Public Shared Function ExportCustomerLabelData(strFilePath As String, objOrder As clsOrderEntity, intQty As Integer) As String
        Return WriteLabelData(strFilePath, New List(Of KeyValuePair(Of String, String)) From {
            Field("fldOrderID", objOrder.OrderID),
            Field("fldCompanyID", objOrder.CompanyID),
            Field("fldCompanyName", objOrder.CompanyName),
            Field("fldAddress1", objOrder.Address1),
            Field("fldAddress2", objOrder.Address2),
            Field("fldContact", objOrder.Contact),
            Field("fldNote", objOrder.Note),
            Field("fldQty", intQty)})
    End Function

    ''' <summary>
    ''' Plain English allergen labelling: each active keyword of dtKeywords (column KeyWord) in
    ''' strText, as a whole word and in any case, goes between strOn and strOff; without a keyword
    ''' table the whole text does.
    ''' </summary>
    Public Shared Function ApplyPEALFormat(strText As String, strOn As String, strOff As String, dtKeywords As DataTable) As String
        If String.IsNullOrEmpty(strText) Then Return strText
        If dtKeywords Is Nothing Then Return strOn & strText & strOff
        Dim lstWords As List(Of String) = dtKeywords.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("KeyWord") & "").Trim()).Where(Function(w) w <> "").ToList()
        If lstWords.Count = 0 Then Return strText
        ' Longer keywords first, so "milk powder" is marked as one before "milk" is.
        Dim strPattern As String = "\b(" & String.Join("|", lstWords.OrderByDescending(Function(w) w.Length).Select(Function(w) Regex.Escape(w))) & ")\b"
        Return Regex.Replace(strText, strPattern, Function(m) strOn & m.Value & strOff, RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' PEAL for Dibal labels, which carry no bold markup here: the keywords (or, without a keyword
    ''' table, the whole text) are written in capitals.
    ''' </summary>
    Public Shared Function ApplyPEALFormatDibal(strText As String, dtKeywords As DataTable) As String
        If String.IsNullOrEmpty(strText) Then Return strText
        Dim strMarked As String = ApplyPEALFormat(strText, ChrW(1), ChrW(2), dtKeywords)
        Return Regex.Replace(strMarked, ChrW(1) & "(.*?)" & ChrW(2), Function(m) m.Groups(1).Value.ToUpper(), RegexOptions.Singleline)
    End Function

End Class
