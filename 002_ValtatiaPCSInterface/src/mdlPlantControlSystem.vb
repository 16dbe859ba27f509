' Product lookups, back-order placement and "product not available" email alerts for the plant
' control system, built on shared SQL helpers for the local product database and a second set of
' "_SMS" helpers for the order database. PlaceProductOnBackOrder picks a delivery date, finds or
' creates the follow-up order, adds the item and then calls SendEmailWarningNoProduct. That method
' builds the alert text and passes it to SendEmailSmartHostChilkat2, which reads its SSL setting
' through clsDBPCSConfig. Every public method catches its own exceptions, shows them in a message
' box and returns whatever default it set before the failure.
Imports System.Data
Imports System.Net.Mail
Imports System.Windows.Forms
Imports System.IO
Imports Valtatia.Exists.ClassExistence
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates

Imports Wedderburn.SamPlus.Model.DTO


Module mdlPlantControlSystem

    ''' <summary>
    ''' Reads fldProductPiecesDependent for the product code, escaping single quotes so the code can
    ''' sit inside the literal. A null becomes zero and so False; any non-zero value converts to
    ''' True. It also returns False when the lookup throws.
    ''' </summary>
    Public Function CheckProductPiecesDependent(strProductCode As String) As Boolean
        CheckProductPiecesDependent = False
        Try

            CheckProductPiecesDependent = ConvertNullToZero(GetFieldFromTable("fldProductPiecesDependent", "Product" _
                                                                              , "fldProductCode = '" & Replace(strProductCode, "'", "''") & "'"))

        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    
    ''' <summary>
    ''' Returns the product's fldProductLevel, or 0 when the code has no row. The 0 is assigned
    ''' before the query, so a failed query or a DBNull level (which cannot convert to Single) also
    ''' yields 0 after the error box.
    ''' </summary>
    Public Function GetProductLevel(strProructCode As String) As Single

        Dim dtsProduct As DataSet
        Try
            GetProductLevel = 0
            dtsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].fldProductLevel " _
                                                       & "FROM dbo.[PRODUCT] " _
                                                       & "WHERE (fldProductCode = '" & Replace(strProructCode, "'", "''") & "')")
            If dtsProduct.Tables(0).Rows.Count > 0 Then
                GetProductLevel = dtsProduct.Tables(0).Rows(0).Item("fldProductLevel")
            End If
        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' dtsProduct stays Nothing if the query throws, so the check keeps Finally from
            ' failing.
            If dtsProduct IsNot Nothing Then dtsProduct.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Returns the product's fldProductPackage. It returns an empty string when no row matches,
    ''' when the field is null, or when the query fails.
    ''' </summary>
    Public Function GetProductDefaultPackage(strProductCode As String) As String

        Dim dtsProduct As DataSet
        Try

            GetProductDefaultPackage = ""
            dtsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* " _
                                                       & "FROM dbo.[PRODUCT] " _
                                                       & "WHERE (fldProductCode = '" & Replace(strProductCode, "'", "''") & "')")
            If dtsProduct.Tables(0).Rows.Count > 0 Then
                If IsDBNull(dtsProduct.Tables(0).Rows(0).Item("fldProductPackage")) = False Then
                    GetProductDefaultPackage = dtsProduct.Tables(0).Rows(0).Item("fldProductPackage")
                End If
            Else
                GetProductDefaultPackage = ""
            End If

        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dtsProduct IsNot Nothing Then dtsProduct.Dispose()
        End Try

    End Function


    ''' <summary>
    ''' Returns the ID of the order that now carries the back-ordered item, as a string, or an empty
    ''' string if an exception occurs first.
    ''' </summary>
    Public Function PlaceProductOnBackOrder(lngOrderID As Long, lngProductID As Long, lngCompanyID As Long) As String

        PlaceProductOnBackOrder = ""
        Try

            Dim dtmBackOrderDate As Date
            ' Weekday uses Sunday as day 1, so its result lines up with the FirstDayOfWeek values.
            ' A Friday checkout moves to Saturday (+1) when Saturday work is enabled, otherwise to
            ' Monday (+3). A Saturday checkout moves to Monday (+2). Any other day moves to the
            ' next day, so a Sunday checkout becomes Monday.
            Select Case Weekday(GetFieldFromTable_SMS("OrderCheckoutDate", "Orders", "OrderID = " & lngOrderID))
                Case FirstDayOfWeek.Friday
                    If g_blnDefaultOrdersBackOrderSaturdayWork Then
                        dtmBackOrderDate = DateAdd(DateInterval.Day, 1, GetFieldFromTable_SMS("OrderCheckoutDate", "Orders", "OrderID = " & lngOrderID))
                    Else
                        dtmBackOrderDate = DateAdd(DateInterval.Day, 3, GetFieldFromTable_SMS("OrderCheckoutDate", "Orders", "OrderID = " & lngOrderID))
                    End If
                Case FirstDayOfWeek.Saturday
                    dtmBackOrderDate = DateAdd(DateInterval.Day, 2, GetFieldFromTable_SMS("OrderCheckoutDate", "Orders", "OrderID = " & lngOrderID))
                Case Else
                    dtmBackOrderDate = DateAdd(DateInterval.Day, 1, GetFieldFromTable_SMS("OrderCheckoutDate", "Orders", "OrderID = " & lngOrderID))
            End Select

            ' Status 1 means "delayed, back order for today". The date goes back to the checkout
            ' date, and the return value is cleared so a new order is always created.
            If g_intOrderNoProductStatus = 1 Then
                dtmBackOrderDate = GetFieldFromTable_SMS("OrderCheckoutDate", "Orders", "OrderID = " & lngOrderID)
                PlaceProductOnBackOrder = ""
            Else
                ' Otherwise it looks for the company's existing daily order for that product and
                ' date. If that order already contains the product, the ID is cleared, so the item
                ' goes on a new order and is not merged into a line that already exists.
                PlaceProductOnBackOrder = CheckCompanyOrderDailyExists_SMS(lngCompanyID, lngProductID, dtmBackOrderDate)
                If PlaceProductOnBackOrder <> "" Then
                    If GetFieldFromTable_SMS("ProductID", "OrdersDetails", "(OrderID = " & PlaceProductOnBackOrder & ") AND (ProductID = " & lngProductID & ")") <> Nothing Then
                        PlaceProductOnBackOrder = ""
                    End If
                End If
            End If


            ' An empty result at this point means a new order is created and its ID is returned. A
            ' non-empty result means the item is appended to the order that was found.
            If PlaceProductOnBackOrder = "" Then
                PlaceProductOnBackOrder = AddItemToNewOrder_SMS(lngOrderID, lngCompanyID, lngProductID, dtmBackOrderDate)
            Else
                AddItemToExistingOrder_SMS(PlaceProductOnBackOrder, lngOrderID, lngProductID)
            End If

            ' The warning email goes out on every path, including status 1.
            SendEmailWarningNoProduct(lngOrderID, lngProductID)


        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function
    ''' <summary>
    ''' Emails a description of one order line whose product is unavailable. No return value is
    ''' assigned. The subject banner depends on g_intOrderNoProductStatus. Statuses 0 and any
    ''' unknown value give an empty banner, so the message starts with blank lines.
    ''' </summary>
    Public Function SendEmailWarningNoProduct(lngOrderID As Long, lngProductID As Long)

        Try

            Dim dtsOrder As DataSet
            Dim strEmail As String
            Dim strSubject As String
            Select Case g_intOrderNoProductStatus
                Case 0
                    strSubject = ""
                Case 1
                    strSubject = "!!! PRODUCT DEALYED AND PLACED ON BACKORDER FOR TODAY !!!"
                Case 2
                    strSubject = "!!! PRODUCT PLACED ON BACKORDER FOR NEXT WORKING DAY !!!"
                Case 3
                    strSubject = "!!! PRODUCT CANCELLED - NO DELIVERY PLANNED !!!"
                Case Else
                    strSubject = ""
            End Select

            ' The inner joins need the order, its company, the order line and the product to all
            ' exist. If any one is missing, no row comes back and no email is sent.
            dtsOrder = ReturnSQLDatabaseTableDataset_SMS("SELECT dbo.Orders.OrderID, dbo.Orders.OrderCheckoutDate, dbo.Company.CompanyName, dbo.Company.CompanyTel, " _
                                                      & "dbo.Product.ProductID, dbo.Product.ProductPLUCode, dbo.Product.ProductDescription, dbo.OrdersDetails.ItemUnitPrice, dbo.OrdersDetails.ItemQuantity, " _
                                                      & "dbo.OrdersDetails.OrderItemWeight, dbo.OrdersDetails.OrderItemQuantity, dbo.OrdersDetails.OrderItemType, dbo.OrdersDetails.OrderItemNote " _
                                                      & "FROM dbo.Orders INNER JOIN " _
                                                      & "dbo.Company ON dbo.Orders.CompanyID = dbo.Company.CompanyID INNER JOIN " _
                                                      & "dbo.OrdersDetails ON dbo.Orders.OrderID = dbo.OrdersDetails.OrderID INNER JOIN " _
                                                      & "dbo.Product ON dbo.OrdersDetails.ProductID = dbo.Product.ProductID " _
                                                      & "WHERE (dbo.OrdersDetails.ProductID = " & lngProductID & ") AND (dbo.Orders.OrderID = " & lngOrderID & ")")
            If dtsOrder.Tables(0).Rows.Count > 0 Then
                ' The message is laid out with tabs so the labels and values form columns. Prices
                ' use "$0.00", and quantities and weights use two decimals.
                strEmail = strSubject & vbNewLine & vbNewLine _
                    & "ORDER NO : " & vbTab & lngOrderID & vbNewLine _
                    & "CUSTOMER: " & vbTab & dtsOrder.Tables(0).Rows(0).Item("CompanyName") & vbNewLine _
                    & "TEL: " & vbTab & vbTab & dtsOrder.Tables(0).Rows(0).Item("CompanyTel") & vbNewLine _
                    & "PRODUCT: " & vbTab & dtsOrder.Tables(0).Rows(0).Item("ProductPLUCode") & " - " & dtsOrder.Tables(0).Rows(0).Item("ProductDescription") & " - IS NOT AVAILABLE !!!" & vbNewLine _
                    & "PRICE: " & vbTab & vbTab & Format(dtsOrder.Tables(0).Rows(0).Item("ItemUnitPrice"), "$0.00") & vbNewLine _
                    & "NOTE: " & vbTab & vbTab & dtsOrder.Tables(0).Rows(0).Item("OrderItemNote") & vbNewLine _
                    & "ORD QTY: " & vbTab & Format(dtsOrder.Tables(0).Rows(0).Item("ItemQuantity"), "0.00") & vbNewLine _
                    & "UNIT: " & vbTab & vbTab & dtsOrder.Tables(0).Rows(0).Item("OrderItemType") & vbNewLine _
                    & "PICK QTY: " & vbTab & Format(dtsOrder.Tables(0).Rows(0).Item("OrderItemQuantity"), "0.00") & vbNewLine _
                    & "PICK WGT: " & vbTab & Format(dtsOrder.Tables(0).Rows(0).Item("OrderItemWeight"), "0.00") & vbNewLine _
                    & "OPERATOR: " & vbTab & g_strCurrentOperator & vbNewLine _
                    & vbNewLine _
                    & (UCase("Please Contact Customer To Discuss Matter."))

                ' Server, user and password come from the local Config table, while the sender and
                ' recipient come from the order database's config. The eighth argument is the text
                ' with tabs turned to spaces and line breaks turned to tabs, which keeps it on one
                ' line. The ninth is the HTML-encoded text inside pre tags, which keeps the tab
                ' layout intact in the HTML body.
                SendEmailSmartHostChilkat2(GetConfigItem("SMTPServer"), GetConfigItem("SMTPUserNoProduct"),
                                  GetConfigItem("SMTPPasswordNoProduct"), "",
                                  GetConfigItem_SMS("SMTPEmailFROMNoProduct"), GetConfigItem_SMS("SMTPEmailToNoProduct"),
                                  Replace(Replace(strEmail, vbTab, " "), vbNewLine, vbTab), "<pre>" & System.Net.WebUtility.HtmlEncode(strEmail) & "</pre>")

            End If


        Catch ex As Exception
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

    ''' <summary>
    ''' Returns fldConfigValue for the key from the local Config table. It returns an empty string
    ''' when the key is missing, the value is null, or the query fails.
    ''' </summary>
    Public Function GetConfigItem(strConfigKey As String) As String

        Try

            GetConfigItem = ""
            Dim dtsConfig As DataSet = ReturnSQLDatabaseTableDataset("SELECT fldConfigValue FROM Config WHERE fldConfigKey = '" & Replace(strConfigKey, "'", "''") & "'")
            If dtsConfig.Tables(0).Rows.Count > 0 Then
                If IsDBNull(dtsConfig.Tables(0).Rows(0).Item(0)) = False Then
                    GetConfigItem = dtsConfig.Tables(0).Rows(0).Item(0)
                End If
            End If

        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function


    ''' <summary>
    ''' Sends one HTML message, with an optional file attachment, through SmtpClient. Both the
    ''' client and the message are disposed by Using.
    ''' </summary>
    Public Function SendEmailSmartHostChilkat2(strSMTPServer As String, strSMTPUser As String, strSMTPPassword As String, strSMTPAuthMethod As String, strFrom As String, strTo As String, strSubject As String, strBody As String, Optional strAttachment As String = "")


        Try
            Using smtp As New SmtpClient(g_strSMTPServer), mailMessage As New MailMessage()
                mailMessage.From = New MailAddress(strFrom)
                mailMessage.[To].Add(strTo)
                mailMessage.Subject = strSubject
                mailMessage.Body = strBody
                mailMessage.IsBodyHtml = True
                If Not String.IsNullOrEmpty(strAttachment) Then
                    Dim attachment = New Attachment(strAttachment)
                    mailMessage.Attachments.Add(attachment)
                End If
                ' Credentials and SSL are set only when both the user and password arguments are
                ' non-empty. Otherwise the client is left with no credentials and its default SSL
                ' setting.
                If Not (String.IsNullOrEmpty(strSMTPUser) _
                        Or String.IsNullOrEmpty(strSMTPPassword)) Then
                    smtp.Credentials = New Net.NetworkCredential(g_strSMTPUser, g_strSMTPPassword)
                    Dim strEnableSSL As String = clsDBPCSConfig.GetValue("SMTPEnableSSL")
                    ' If SMTPEnableSSL is missing, it is stored as "True", so the first
                    ' authenticated send seeds the setting. A stored value that cannot convert to
                    ' Boolean throws, and the outer Catch reports it.
                    If String.IsNullOrEmpty(strEnableSSL) Then
                        strEnableSSL = "True"
                        clsDBPCSConfig.Insert("SMTPEnableSSL", strEnableSSL, "SMTP Enable SSL :  True\ False")
                    End If
                    smtp.EnableSsl = CType(strEnableSSL, Boolean)
                End If
                ' ServerCertificateValidationCallback is process-wide, so this callback also
                ' decides certificate checks for every later SSL connection in the application.
                System.Net.ServicePointManager.ServerCertificateValidationCallback = New System.Net.Security.RemoteCertificateValidationCallback(AddressOf AlwaysAcceptCertificateCheck)
                Try
                    ' Send failures are caught here and shown as a warning that names the
                    ' assembly's company. The caller never sees the failure.
                    smtp.Send(mailMessage)
                Catch ex As Exception
                    Dim _asmInfo = New AssemblyInfo()
                    MsgBox("Emailing Invoice File Failed !" & vbNewLine _
                           & "The email account settings are probably incorrect." & vbNewLine _
                           & "Please contact " & _asmInfo.Company & " for assistance.", MsgBoxStyle.Exclamation, "Sending Email File Failed")
                End Try
            End Using
        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function


    ''' <summary>
    ''' Accepts a server certificate only when the SSL policy check reported no errors.
    ''' </summary>
    Public Function AlwaysAcceptCertificateCheck(sender As Object, certificate As X509Certificate, chain As X509Chain, sslPolicyErrors As SslPolicyErrors) _
    As Boolean
        Return sslPolicyErrors = SslPolicyErrors.None
    End Function


    ''' <summary>
    ''' Returns False only when a product with this EAN exists and its fldProductWeightBase is
    ''' non-null and equal to 0. For example, a weight base of 0 gives False, while a weight base of
    ''' 1, a null weight base or no matching product gives True. Because True is assigned before the
    ''' query, a failed query also returns True.
    ''' </summary>
    Public Function CheckProductCodeWeightBaseByEAN(lngEAN As Long) As Boolean

        Dim dtsProduct As DataSet
        Try

            CheckProductCodeWeightBaseByEAN = True
            ' The EAN is a Long, so it is appended without quotes. Its digits cannot break the SQL
            ' literal.
            dtsProduct = ReturnSQLDatabaseTableDataset("SELECT dbo.[PRODUCT].* " _
                                                       & "FROM dbo.[PRODUCT] " _
                                                       & "WHERE (fldProductEANBarcode = " & lngEAN & ")")
            If dtsProduct.Tables(0).Rows.Count > 0 Then
                If IsDBNull(dtsProduct.Tables(0).Rows(0).Item("fldProductWeightBase")) = False Then
                    If dtsProduct.Tables(0).Rows(0).Item("fldProductWeightBase") = 0 Then
                        CheckProductCodeWeightBaseByEAN = False
                    Else
                        CheckProductCodeWeightBaseByEAN = True
                    End If
                End If
            End If
        Catch ex As Exception
            Dim iErrLine As Integer = Err.Number
            MessageBox.Show("Exception Number: " & Err.Number.ToString & vbNewLine & vbNewLine _
                            & "Exception Information :" & ex.ToString, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If dtsProduct IsNot Nothing Then dtsProduct.Dispose()
        End Try


    End Function

End Module
