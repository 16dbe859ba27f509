' Shared helper routines that turn loosely typed values, often database fields, into numbers,
' booleans and dates with fallback defaults, and that apply price rounding. They also read
' comma-delimited text files into a DataTable and write a DataTable back out as CSV text. Other
' routines pad, split and replace strings, inspect TcpClient connections, and resolve label
' template paths. The rest convert nutrition figures, pick a country-of-origin logo ID and send
' raw ZPL commands to a printer. The methods keep no state of their own; the label template path
' methods read the global g_strLabelTemplateFolderPath and fall back to the executable's folder.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Neodynamic.SDK.Printing

Public Class clsMethods
    ''' <summary>
    ''' Parses with the current culture's number format; any failure, including Nothing or text such
    ''' as "abc", returns 0, so a real zero and bad input look the same to the caller.
    ''' </summary>
    Public Shared Function ParseSingle(objValue As Object) As Single
        Try
            Return Single.Parse(objValue)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' When the text does not parse, objDefaultValue is used and is still rounded if
    ''' intDecimalPlaces is given; a negative place count other than -1 makes Math.Round throw, and
    ''' the catch then returns the unrounded default.
    ''' </summary>
    Public Shared Function ParseDecimal(objValue As Object, _
                                        Optional ByVal objDefaultValue As Decimal = 0, _
                                        Optional intDecimalPlaces As Int32 = -1) As Decimal
        Dim decResult As Decimal = 0
        Try
            ' A value that cannot be turned into a string, such as DBNull, throws here and ends in
            ' the catch with the default.
            If Not (Decimal.TryParse(objValue, decResult)) Then
                decResult = objDefaultValue
            End If

            If intDecimalPlaces <> -1 Then
                ' AwayFromZero sends halves up: "2.345" with 2 places gives 2.35, where the
                ' default banker's rounding would give 2.34.
                decResult = Math.Round(decResult, intDecimalPlaces, MidpointRounding.AwayFromZero)
            End If
            Return decResult
        Catch ex As Exception
            Return objDefaultValue
        End Try
    End Function

    Public Shared Function ParseInteger(strValue As Object, _
                                        Optional ByVal intDefaultValue As Integer = 0) As Integer
        Dim intResult As Integer = 0

        If strValue Is DBNull.Value Then
            Return intDefaultValue
        End If

        Try
            ' Decimal.TryParse accepts decimal text such as "12.7"; the parsed Decimal is copied
            ' back into the Integer variable, which rounds it (to 13 here), and a value too big
            ' for Integer throws and returns the default.
            If Decimal.TryParse(CType(strValue, String), intResult) Then
                Return intResult
            End If

            Return intDefaultValue
        Catch ex As Exception
            Return intDefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Only whole-number text parses, so "12.0" returns the default here while ParseInteger would
    ''' accept it.
    ''' </summary>
    Public Shared Function ParseLong(strValue As Object, _
                                     Optional ByVal objDefaultValue As Long = 0) As Long
        Dim lngValue As Long = 0

        If strValue Is DBNull.Value Then
            Return objDefaultValue
        End If

        Try
            If Long.TryParse(strValue, lngValue) Then
                Return lngValue
            End If
            Return objDefaultValue
        Catch ex As Exception
            Return objDefaultValue
        End Try
    End Function

    ''' <summary>
    ''' Only "True" or "False" text, in any case, gives a real result; "1", "yes" and Nothing all
    ''' return False.
    ''' </summary>
    Public Shared Function ParseBoolean(objValue As Object) As Boolean
        If objValue Is DBNull.Value Then
            Return False
        End If

        Dim blnReturnValue As Boolean

        If Not Boolean.TryParse(objValue, blnReturnValue) Then
            blnReturnValue = False
        End If

        Return blnReturnValue
    End Function

    Public Shared Function ConvertBooleanToBit(objValue As Boolean) As Integer
        Try
            If objValue Then
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Unparseable input returns the current local time rather than a fixed value, so callers
    ''' cannot tell a bad value from "now".
    ''' </summary>
    Public Shared Function ParseDateTime(objValue As Object) As DateTime
        Try
            Return DateTime.Parse(objValue)
        Catch ex As Exception
            Return DateTime.Now
        End Try
    End Function

    ''' <summary>
    ''' Fills up the cents so the last digit becomes 9, e.g. 4.53 has last digit 3, so 0.06 is added
    ''' to give 4.59. The cents digit of the value is read.
    ''' </summary>
    Friend Shared Function RoundTo9Cent(decValue As Decimal) As Decimal
        ' The cents digit comes from truncating the value times 100, so sub-cent digits are
        ' ignored: 2.595 gives 259, cents digit 9, difference 0.
        Dim strLastDigit As String = (Decimal.Truncate(decValue * 100) Mod 10).ToString
        Dim intFirstDigitAfter As Integer = strLastDigit

        Dim intDifference As Integer
        intDifference = 9 - intFirstDigitAfter
        ' Only the cents digit moves up to 9; any digits below a cent are kept, so 2.595 comes
        ' back unchanged as 2.595.
        Return (decValue + (intDifference / 100))
    End Function

    Friend Shared Function RoundUpToGroup(decValue As Decimal) As Decimal
        ' Int floors the value, leaving only the fractional part to be banded.
        Dim decDecimalPart As Decimal = decValue - Int(decValue)

        ' The fraction is raised to the top of its band: 3.35 has fraction 0.35, which falls in
        ' the 0.29–0.49 band and becomes 3.49.
        If decDecimalPart > 0 And decDecimalPart <= 0.29 Then
            decDecimalPart = 0.29
        ElseIf decDecimalPart > 0.29 And decDecimalPart <= 0.49 Then
            decDecimalPart = 0.49
        ElseIf decDecimalPart > 0.49 And decDecimalPart <= 0.79 Then
            decDecimalPart = 0.79
        ElseIf decDecimalPart > 0.79 And decDecimalPart <= 0.99 Then
            decDecimalPart = 0.99
        Else
            ' A whole number has fraction 0 and comes back unchanged, so 5.00 stays 5.00.
            decDecimalPart = 0
        End If

        Return Int(decValue) + decDecimalPart
    End Function

#Region "File / Folder"
    Public Shared Sub CreateCSVFile(strCSVContent As String, strDestinationFilePath As String, blnAppend As Boolean)
        Try
            ' An existing file at this path is replaced unless blnAppend is True.
            Using writer As StreamWriter = New StreamWriter(strDestinationFilePath, blnAppend)
                writer.Write(strCSVContent)
                writer.Flush()
                writer.Dispose()
                writer.Close()
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Columns are all String typed and are created from the first row; later rows with more fields
    ''' widen the table. An empty file returns a named table with no columns.
    ''' </summary>
    Public Shared Function ReadTextFileToDataTable(strFilePath As String,
                                                   strTableName As String,
                                                   blnContainsHeader As Boolean) As DataTable
        Dim objRetDT As DataTable = New DataTable(strTableName)
        Dim strHeader As String

        Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(strFilePath)
            MyReader.TextFieldType = FileIO.FieldType.Delimited
            MyReader.SetDelimiters(",")
            ' Quoted fields may hold commas without being split, since the parser honours
            ' enclosing quotes.
            MyReader.HasFieldsEnclosedInQuotes = True

            Dim intRow As Integer = 1
            Dim intItemsCount As Integer = 0
            Dim currentRow As String()

            While Not MyReader.EndOfData
                currentRow = MyReader.ReadFields()

                If intRow = 1 Then
                    If blnContainsHeader Then   'First Row contains the headers
                        intItemsCount = currentRow.Length
                        For Each strHeader In currentRow
                            ' Header text is trimmed and its inner spaces become underscores, so
                            ' "Product Code" becomes "Product_Code"; two headers that end up with
                            ' the same name make Columns.Add throw.
                            strHeader = strHeader.Trim.Replace(" ", "_")
                            objRetDT.Columns.Add(New DataColumn(strHeader, GetType(System.String)))
                        Next
                        intRow += 1
                        Continue While
                    Else
                        ' Get the defined header length
                        intItemsCount = currentRow.Length

                        ' Without a header the first row is data too: after its Field_0.. columns
                        ' are made it falls through and is added as a row below.
                        For i As Integer = 0 To intItemsCount - 1
                            objRetDT.Columns.Add(New DataColumn("Field_" & i))
                        Next
                    End If
                End If

                Dim currentRowItemsCount As Integer = currentRow.Length

                ' A row longer than any before adds columns named by position: with three columns,
                ' a five-field row adds Field_3 and Field_4.
                If currentRowItemsCount > intItemsCount Then
                    For i As Integer = intItemsCount To currentRowItemsCount - 1
                        objRetDT.Columns.Add(New DataColumn("Field_" & i))
                        intItemsCount += 1
                    Next
                End If

                ' A row shorter than the column count fills only the leading columns; the
                ' remaining cells keep their default value.
                objRetDT.Rows.Add(CType(currentRow, Object()))
                intRow += 1
            End While
        End Using

        Return objRetDT
    End Function
#End Region

#Region "Table - CSV"
    ''' <summary>
    ''' The header line comes from column names and each row from its values, trimmed and passed
    ''' through FormatCSVField.
    ''' </summary>
    Public Shared Function GetCSVContentFromTable(ByVal dt As DataTable, Optional ByVal blnUseDoubleQuotes As Boolean = False) As String
        Dim sb As New StringBuilder()

        Dim strDelimiter As String = ""

        For Each dc As DataColumn In dt.Columns
            Dim strItem As String = dc.ColumnName
            If blnUseDoubleQuotes Then
                ' Header names get surrounding quotes only when blnUseDoubleQuotes is True, and
                ' any quotes inside them are not doubled.
                strItem = """" & dc.ColumnName & """"
            End If

            sb.Append(strDelimiter).Append(strItem)
            strDelimiter = ","
        Next
        sb.AppendLine()

        For Each row As DataRow In dt.Rows
            ' strDelimiter is "," only after the header loop has seen a column, so a table with no
            ' columns joins row values with nothing between them.
            sb.AppendLine(String.Join(strDelimiter, row.ItemArray.Select(Function(rw) FormatCSVField(rw.ToString().Trim(), blnUseDoubleQuotes))))
        Next

        Return sb.ToString()
    End Function

    Private Shared Function FormatCSVField(strValue As String, blnUseDoubleQuotes As Boolean) As String
        ' A field is quoted when asked or when it holds a comma, quote or line break, with inner
        ' quotes doubled: ab"c becomes "ab""c".
        If blnUseDoubleQuotes OrElse strValue.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & strValue.Replace("""", """""") & """"
        End If
        Return strValue
    End Function
#End Region

    ''' <summary>
    ''' Prepends zeros until the text reaches intLength characters; "42" with length 5 gives
    ''' "00042", and text already that long or longer is returned untouched.
    ''' </summary>
    Public Shared Function AddleadingZeros(ByVal strPacket As Object, ByVal intLength As Object) As String
        Dim strNewPacket As String = ""
        Dim intCount As Integer

        Try
            ' For a database null, intLength itself is the number of zeros prepended, not the
            ' shortfall.
            If IsDBNull(strPacket) Then
                intCount = CInt(intLength)
                Do Until intCount <= 0
                    strPacket = "0" & strPacket
                    intCount = intCount - 1
                    Win32API.Sleep(1)
                    ' DoEvents runs pending window messages on each added zero, so UI event
                    ' handlers may run before this call returns.
                    System.Windows.Forms.Application.DoEvents()
                Loop
            Else
                strPacket = CStr(strPacket)
                intCount = CInt(intLength - Len(strPacket))

                Do Until intCount <= 0
                    strPacket = "0" & strPacket
                    intCount = intCount - 1
                    Win32API.Sleep(1)
                    System.Windows.Forms.Application.DoEvents()
                Loop
            End If

            strNewPacket = strPacket
        Catch ex As Exception
            Throw ex
        End Try

        Return strNewPacket
    End Function

    ''' <summary>
    ''' True when the text is a comma-separated list of column names, each plain or bracketed,
    ''' optionally dotted, and optionally followed by COLLATE and ASC or DESC, so it can follow
    ''' ORDER BY with no second statement after it. "[ProductCode] DESC, CreatedDate" passes.
    ''' </summary>
    Friend Shared Function IsOrderByColumnList(strOrderBy As String) As Boolean
        ' A name part is a bracketed run of word characters and spaces, or a bare word;
        ' punctuation such as "-" inside brackets is not accepted.
        Dim strName As String = "(?:\[[\w\s]+\]|\w+)"
        ' Dotted parts allow qualified names such as dbo.Orders.CreatedDate, each part optionally
        ' bracketed.
        Dim strItem As String = strName & "(?:\s*\.\s*" & strName & ")*(?:\s+COLLATE\s+\w+)?(?:\s+(?:ASC|DESC))?"
        ' The ^ and $ anchors make the whole text match, so "Name; x" fails because ";" fits no
        ' part of the pattern.
        Return Regex.IsMatch(strOrderBy, "^\s*" & strItem & "(?:\s*,\s*" & strItem & ")*\s*$", RegexOptions.IgnoreCase)
    End Function

    ''' <summary>
    ''' With blnMatchWholeWord, \b only marks a change between word and non-word characters, so a
    ''' find text that starts or ends with punctuation matches only where that punctuation touches a
    ''' word character.
    ''' </summary>
    Public Shared Function ReplaceString(ByVal strInput As String,
                                         ByVal strFind As String,
                                         ByVal strReplace As String,
                                         ByVal blnMatchWholeWord As Boolean,
                                         ByVal blnIgnoreCase As Boolean) As String
        Dim strOutput As String = strInput
        ' Remove invisible format characters from the find string
        strFind = Regex.Replace(strFind, "\p{Cf}", "")

        ' The find text is always escaped, so "." matches only a dot. strReplace is always a regex
        ' replacement, so "$1" is substituted.
        Dim strPattern = If(blnMatchWholeWord, String.Format("\b{0}\b", Regex.Escape(strFind)), Regex.Escape(strFind))
        If blnIgnoreCase Then
            strOutput = Regex.Replace(strInput, strPattern, strReplace, RegexOptions.IgnoreCase)
        Else
            strOutput = Regex.Replace(strInput, strPattern, strReplace)
        End If

        Return strOutput
    End Function

    ''' <summary>
    ''' Cuts strData into pieces of intMaxLengths characters, filling slots from index 0; any
    ''' exception, such as Nothing input, is swallowed and returns the slots filled so far.
    ''' </summary>
    Public Shared Function SplitStringToRowsArray(strData As String,
                                                  intMaxLengths As Integer,
                                                  blnKeepWholeWord As Boolean) As String()
        ' Dim (50) gives 51 slots, all set to "" first; data that needs more pieces stops at the
        ' 52nd, whose index error is caught.
        Dim strReturnArray(50) As String

        Try
            Dim intDataLength As Integer
            Dim intArrayPointer As Integer

            For i As Integer = 0 To strReturnArray.Length - 1
                strReturnArray(i) = ""
            Next

            intDataLength = strData.Length
            intArrayPointer = 0

            ' "ABCDEFG" with length 3 gives "ABC", "DEF" and "G", the last slice taking whatever
            ' remains.
            For i As Integer = 0 To strData.Length - 1 Step intMaxLengths
                If i + intMaxLengths >= intDataLength Then
                    strReturnArray(intArrayPointer) = strData.Substring(i)
                Else
                    strReturnArray(intArrayPointer) = strData.Substring(i, intMaxLengths)
                End If

                intArrayPointer += 1
            Next
        Catch ex As Exception

        End Try

        Return strReturnArray
    End Function

    ''' <summary>
    ''' True once the peer has closed the connection with nothing left to read, or dtmReplyBy has
    ''' passed: the end of a wait for a device's reply.
    ''' </summary>
    Friend Shared Function IsReplyWaitOver(tcClient As System.Net.Sockets.TcpClient, dtmReplyBy As DateTime) As Boolean
        ' Poll with zero timeout does not block; a readable socket with no bytes available means
        ' the peer has closed, and either that or the deadline ends the wait.
        Return (tcClient.Client.Poll(0, System.Net.Sockets.SelectMode.SelectRead) AndAlso tcClient.Available = 0) OrElse DateTime.Now > dtmReplyBy
    End Function

    Public Shared Function GetTCPClientState(tcpClient As System.Net.Sockets.TcpClient) As System.Net.NetworkInformation.TcpState
        ' The connection is found by matching both local and remote endpoints against the
        ' machine's active TCP table.
        Dim connectionStatus = System.Net.NetworkInformation.IPGlobalProperties.GetIPGlobalProperties().GetActiveTcpConnections().FirstOrDefault(Function(x) x.LocalEndPoint.Equals(tcpClient.Client.LocalEndPoint) And x.RemoteEndPoint.Equals(tcpClient.Client.RemoteEndPoint))

        ' A socket missing from the table, for example one already closed, reports Unknown.
        If connectionStatus Is Nothing Then
            Return System.Net.NetworkInformation.TcpState.Unknown
        End If

        Return connectionStatus.State
    End Function

    Public Shared Function ShowMessage(strMessage As String, _
                                Optional strTitle As String = "Error", _
                                Optional blnIsYesNoMsg As Boolean = False, _
                                Optional frmOwner As Form = Nothing) As DialogResult
        ' Shows a modal dialog and returns its result; Using disposes the form once it closes.
        Using frmMessage As New frmShowMessage(strMessage, strTitle, blnIsYesNoMsg)
            Return frmMessage.ShowDialog(frmOwner)
        End Using
    End Function

    Public Shared Function GetIPAddress() As String
        Try
            ' Returns the first address the host name resolves to, so on a machine with several
            ' adapters that order decides which one is reported.
            Return System.Net.Dns.Resolve(System.Net.Dns.GetHostName).AddressList(0).ToString
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Returns the text after the first "=" in the part naming Initial Catalog, for example "Data
    ''' Source=srv;Initial Catalog=Shop" gives "Shop"; any failure returns "".
    ''' </summary>
    Public Shared Function GetDatabaseName(ByVal strConnectionString) As String
        Dim strServerName As String = Nothing
        Dim strDataBaseName As String = Nothing
        Dim strUserName As String = Nothing
        Dim strPassword As String = Nothing

        Dim strServerArray As String()
        Dim strDBArray As String()
        Dim strUserArray As String()
        Dim strPassArray As String()
        Dim strDBName As String = ""

        Try
            Dim strData As String() = Split(strConnectionString, ";")

            ' Find the connection string parts
            For i As Integer = 0 To strData.Length - 1
                ' InStr compares case-sensitively here, so "initial catalog" or the "Database="
                ' keyword is not recognised, and a later matching part replaces an earlier one.
                If InStr(strData(i), "Data Source") > 0 Then
                    strServerName = strData(i)
                ElseIf InStr(strData(i), "Initial Catalog") > 0 Then
                    strDataBaseName = strData(i)
                ElseIf InStr(strData(i), "User ID") > 0 Then
                    strUserName = strData(i)
                ElseIf InStr(strData(i), "Password") > 0 Then
                    strPassword = strData(i)
                End If
            Next

            strServerArray = Split(strServerName, "=")
            strDBArray = Split(strDataBaseName, "=")
            strUserArray = Split(strUserName, "=")
            strPassArray = Split(strPassword, "=")
            ' When no part names Initial Catalog there is no element 1, the index throws and the
            ' catch returns ""; spaces around "=" are kept in the result.
            strDBName = strDBArray(1)
        Catch ex As Exception
            Return ""
        End Try

        Return strDBName
    End Function

    Public Shared Function GetAppPath() As String
        ' Folder of the running assembly's file, used as the fallback location for label
        ' templates.
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function

    ''' <summary>
    ''' Makes one attempt plus up to intRetry retries, a second apart; a missing file is a no-op,
    ''' and a final failure is silently dropped.
    ''' </summary>
    Public Shared Sub DeleteFile(ByVal strFilePath As String, Optional intRetry As Integer = 3)
        Dim intCounter As Integer = 0
        Do
            Try
                If File.Exists(strFilePath) Then
                    File.Delete(strFilePath)
                End If
            Catch ex As Exception
                ' With the default of 3 the file is tried four times over roughly three seconds
                ' before giving up.
                If intCounter < intRetry Then
                    intCounter += 1
                    Threading.Thread.Sleep(1000)
                    Continue Do
                End If
                ' giving up delete after retries
            End Try
            Exit Do
        Loop
    End Sub
    Public Shared Function GetLabelTemplateFolderPath() As String
        ' A blank setting uses the application folder; otherwise the folder is created if needed,
        ' and the application folder is used when it still does not exist.
        If g_strLabelTemplateFolderPath.Trim.Length > 0 Then
            If Not System.IO.Directory.Exists(g_strLabelTemplateFolderPath) Then
                Try
                    System.IO.Directory.CreateDirectory(g_strLabelTemplateFolderPath)
                Catch ex As Exception
                    ' creating the required folder has failed. use default
                End Try
            End If

            If System.IO.Directory.Exists(g_strLabelTemplateFolderPath) Then
                Return g_strLabelTemplateFolderPath
            Else
                ' creating the required folder has failed. use default
                Return GetAppPath()
            End If
        Else
            ' default location
            Return GetAppPath()
        End If
    End Function
    Public Shared Function GetLabelTemplateFilePath(strTemplateFileName As String) As String
        ' Path.Combine returns strTemplateFileName as is when it is already a rooted path.
        Return System.IO.Path.Combine(GetLabelTemplateFolderPath, strTemplateFileName)
    End Function
    Public Shared Function CalculateNutritionPerServe(decNutritionValuePer100g As Decimal,
                                                      decNutrionServeSize As Decimal) As Decimal

        ' Scales a per-100 g value to one serve: 12.5 per 100 g with a 40 g serve gives 5.
        Return decNutritionValuePer100g / 100.0 * decNutrionServeSize
    End Function
    Public Shared Function CalculateNutritionPer100g(decNutritionValuePerServe As Decimal,
                                                     decNutrionServeSize As Decimal) As Decimal
        CalculateNutritionPer100g = 0

        ' A zero or negative serve size returns 0 instead of dividing by it.
        If decNutrionServeSize > 0 Then
            CalculateNutritionPer100g = decNutritionValuePerServe * 100.0 / decNutrionServeSize
        End If

    End Function

#Region "Label Functionlaity - Phoenix Label"

    ''Added as of 18 April 2014
    Public Shared Sub CountryOfOriginLogoDetectorWorldView(ByRef strLogoID As String, ByRef intPercentage As Integer)
        ' Maps a percentage to a logo ID: 0 gives "0", 1–9 "5", 10–94 the tens below, 95–99 "95",
        ' 100 "100", and anything else "Not Found"; intPercentage is only read.
        If intPercentage = 0 Then
            strLogoID = "0"
        ElseIf intPercentage > 0 And intPercentage < 10 Then
            strLogoID = "5"
        ElseIf intPercentage >= 10 And intPercentage <= 94 Then
            ' 47 / 10 is 4.7, floored to 4, giving logo "40".
            Dim i As Integer = Math.Floor(intPercentage / 10)
            Dim j As Integer = 10 * i
            strLogoID = j.ToString
        ElseIf intPercentage >= 95 And intPercentage <= 99 Then
            strLogoID = "95"
        ElseIf intPercentage = 100 Then
            strLogoID = "100"
        Else
            strLogoID = "Not Found"
        End If
    End Sub

    ''' <summary>
    ''' Sends the command as raw ZPL to the named printer through the Neodynamic printing SDK; a
    ''' failure is swallowed, so the caller is not told whether it printed.
    ''' </summary>
    Public Shared Sub SendZPLCommand(strPrinterName As String, strCommand As String)
        Try
            Dim oPrinterSettings As New PrinterSettings()
            oPrinterSettings.PrinterName = strPrinterName
            oPrinterSettings.ProgrammingLanguage = ProgrammingLanguage.ZPL
            PrintUtils.ExecuteCommand(strCommand, oPrinterSettings)
        Catch ex As Exception
            ' sending command to printer has failed
        End Try
    End Sub
#End Region

End Class

Module MyAppSettingsModule
    ''' <summary>
    ''' Settings are loaded once, when a member of this module is first used, and shared through
    ''' g_AppSettings.
    ''' </summary>
    Friend g_AppSettings As clsSettings = clsSettings.LoadSettings()
End Module
