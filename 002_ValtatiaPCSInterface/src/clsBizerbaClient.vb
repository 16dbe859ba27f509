' Wraps a BCSLib COM connection to a Bizerba device. Connect opens the connection and routes
' incoming records to OnDataArrival, Disconnect closes it, and both report their result through
' ClientConnected. Every outgoing command goes through SendData, which sends a header of
' pipe-separated field names with a pipe-separated value string, confirms the send, drains replies
' and repeats according to a retry count. The command methods at the end only build those header
' and value pairs, so they depend on Connect having succeeded first. Failures are raised as
' GotException or written to debug2.log rather than thrown, and the loops call
' Application.DoEvents so the Windows Forms message queue keeps running while they wait.
Option Strict Off
Option Explicit On

Imports System.IO

Public Class clsBizerbaClient

    Private m_BCSCommunication As BCSLib.BCSCommunicationClass
    ''' <summary>
    ''' Stop flag for the SendData resend loop; every SendData call resets it at the start, and it
    ''' is set once the pass limit is reached or an exception is caught.
    ''' </summary>
    Private g_blnBreak As Boolean = False

    Public Property BizerbaUserName As String = ""
    Public Property BizerbaDeviceName As String = ""

    Public Event ClientConnected(blnConnected As Boolean)
    Public Event GotException(ex As Exception)

#Region "Functions: Utility"

#End Region 'Functions: Utility

#Region "Functions: communication"

    'function that provides a time stamp
    Private Function GetTimeStamp() As String
        Dim tme As Date = Nothing
        tme = Date.Now
        ' Produces year, month, day, hour, minute and second with no separators; each part after
        ' the year is zero-padded to two digits, e.g. month 3 becomes 03, giving 14 characters for
        ' a four-digit year.
        Return String.Format("{0:####}{1,2:00}{2,2:00}{3,2:00}{4,2:00}{5,2:00}", tme.Year, tme.Month, tme.Day, tme.Hour, tme.Minute, tme.Second)
    End Function

    '----------------------------------------------------------------------------------------------------'
    '   DelayProcess                                                                                     '
    '----------------------------------------------------------------------------------------------------'
    Private Sub DelayProcess(ByVal lTimeout As Integer)
        Threading.Thread.Sleep(lTimeout)
    End Sub

    Private Function CalculateServeNutrition(decNutritionValuePer100g As Decimal, decNutrionPerServe As Decimal) As Decimal
        ' Scales a per-100 g value by the serve size in grams, e.g. 250 per 100 g with size 40
        ' gives 2.5 × 40 = 100; the arithmetic is done in Double and converted back to Decimal.
        Return CType(((CType(decNutritionValuePer100g, Double) / 100) * CType(decNutrionPerServe, Double)), Decimal)
    End Function

    Private Sub Log(strText As String)

        ' Each call opens debug2.log in the running assembly's folder, appends one line and closes
        ' it again, so no handle is held between entries; an I/O error here is not caught inside
        ' Log.
        Dim path As String = Reflection.Assembly.GetExecutingAssembly().Location
        Dim fileName As String = "debug2.log"
        Dim filePath As String = IO.Path.Combine(IO.Path.GetDirectoryName(path), fileName)

        Using writer As New StreamWriter(filePath, True)
            writer.WriteLine(strText)
        End Using
    End Sub

    '----------------------------------------------------------------------------------------------------'
    '   Disconnect                                                                                       '
    '----------------------------------------------------------------------------------------------------'
    ''' <summary>
    ''' Opens the BCS connection to the scale BizerbaDeviceName as BizerbaUserName; records the
    ''' scale sends by itself arrive through OnDataArrival.
    ''' </summary>
    Public Sub Connect()
        Dim lErrno As Integer = 0
        Try
            m_BCSCommunication = New BCSLib.BCSCommunicationClass
            ' The handler is attached before Open, so it is already in place when the connection
            ' becomes live.
            AddHandler m_BCSCommunication.DataArrival, AddressOf OnDataArrival
            m_BCSCommunication.Open(BizerbaUserName, BizerbaDeviceName, lErrno)
            ' A nonzero error code drops the object, so later calls see no connection, and
            ' ClientConnected then reports False.
            If lErrno <> 0 Then m_BCSCommunication = Nothing
            RaiseEvent ClientConnected(lErrno = 0)
        Catch ex As Exception
            ' An exception during creation or Open raises only GotException; ClientConnected is
            ' not raised on this path.
            RaiseEvent GotException(ex)
        End Try
    End Sub

    Public Sub Disconnect()

        Try
            ' With no connection held nothing happens, so a second call raises no event.
            If (Not m_BCSCommunication Is Nothing) Then
                Me.m_BCSCommunication.Close()

                ' The field is cleared only after Close returns, so a Close that throws keeps the
                ' reference and raises GotException instead of ClientConnected(False).
                Me.m_BCSCommunication = Nothing
                RaiseEvent ClientConnected(False)
            End If
        Catch ex As Exception
            RaiseEvent GotException(ex)
        End Try

    End Sub

    Public Sub OnDataArrival(szHandle As String)
        Dim szHeader As String = ""
        Dim szData As String = ""
        Dim lErrno As Integer = 0

        Try
            Log("Before: m_BCSCommunication.Receive")
            ' Reads the record for the handle supplied by the DataArrival event with timeout 0;
            ' the header and data are then read from szHeader and szData.
            Me.m_BCSCommunication.Receive(szHeader, szData, szHandle, 0, lErrno)
            Log("After: m_BCSCommunication.Receive")

            ' Return code < 2 means error occured (or BCS is shutting down)
            Select Case lErrno
                ' Codes 0 and 2 are logged the same way; any other code is dropped without a log
                ' line.
                Case 0  ' OK, but there's more data to be fetched...
                    Log(GetTimeStamp() + " <-> " + szHeader + " " + szData)
                Case 2  ' OK
                    Log(GetTimeStamp() + " <-> " + szHeader + " " + szData)
                Case Else
            End Select

        Catch COMException As System.Runtime.InteropServices.COMException
            ' The COM error code is logged with its sign flipped, e.g. -5 is written as 5.
            Log("COMException. Errornumber: " + CStr(-1 * COMException.ErrorCode) + ", Text: " + COMException.GetBaseException.ToString)
            Log(COMException.ToString)
        Catch e As Exception
            Log("Exception. " + e.ToString)
        End Try

        ' ---- Process Windows Message Loop while looping in DataArrival-------
        System.Windows.Forms.Application.DoEvents()

    End Sub

    '--------------------------------------------------------------------------------------------------------------------
    '   Function to send data to Bizerba scale
    '--------------------------------------------------------------------------------------------------------------------
    Public Sub SendData(strHeader As String, strData As String, Optional intTimeOut As Integer = 10000, Optional intSleepInMiliseconds As Integer = 0, Optional intRetry As Integer = 1)

        ' lRetries counts passes starting at 1 and, together with lMaxRetry, decides how many
        ' times the record is sent.
        Dim lRetries As Long = 1
        Dim lMaxRetry As Long = 0
        Dim strHandle As String = ""
        Dim strTempHeader As String = ""
        Dim strTempData As String = ""
        Dim intTempTimeOut As Integer = 0
        Dim lErrno As Integer = 0

        lMaxRetry = intRetry
        ' intRetry 0 means repeat until an exception and values above 1 allow extra passes; 1 or a
        ' negative value sets the stop flag at once, so the Do … Loop While body runs exactly
        ' once.
        If lMaxRetry = 0 OrElse lMaxRetry > lRetries Then
            g_blnBreak = False
        Else
            g_blnBreak = True
        End If

        ' --- Send Data to Bizerba --------------------------------------------------------------------------

        Try
            intTempTimeOut = intTimeOut
            strTempHeader = strHeader
            strTempData = strData

            ' Loop and re-send data
            Do

                ' The reply loop below receives into these same variables, so each pass restores
                ' them from the arguments before sending again.
                strTempHeader = strHeader
                strTempData = strData

                ' send data interleaved with receive commands
                m_BCSCommunication.Send(strTempHeader, strTempData, strHandle, intTempTimeOut, lErrno)

                ' SendCheck is important in order to avoid C_REOVFL errors
                Select Case lErrno
                    ' Only code 1 from Send leads on to SendCheck; any other code, including
                    ' 8000000, goes straight to the pass counting below.
                    Case 1  ' successfully written to buffer...
                        ' SendCheck reuses lErrno, so the inner Select tests its result rather
                        ' than Send's.
                        m_BCSCommunication.SendCheck(strHandle, intTempTimeOut, lErrno)
                        Select Case lErrno
                            Case 1 ' successfully sent via serial / network connection
                                m_BCSCommunication.Reset(strHandle)
                                ' Keeps reading replies on the same handle while Receive returns 2
                                ' and leaves on the first other code; the replies are not used.
                                Do While True
                                    m_BCSCommunication.Receive(strTempHeader, strTempData, strHandle, intTempTimeOut, lErrno)
                                    Select Case lErrno
                                        Case 2  ' OK
                                    End Select
                                    Select Case lErrno
                                        Case 2

                                        Case Else
                                            Exit Do
                                    End Select
                                    System.Windows.Forms.Application.DoEvents()
                                Loop
                        End Select
                    Case 8000000  'Connection dropped
                End Select

                ' Each pass ends here whether or not the send succeeded, so with a limit above 1 a
                ' record that already went through is sent again.
                lRetries = lRetries + 1
                ' Worked through: intRetry 2 gives one pass (lRetries becomes 2), intRetry 3 gives
                ' two (2, then 3), and 0 never stops here.
                If lRetries >= lMaxRetry And lMaxRetry <> 0 Then g_blnBreak = True
                ' Pause between passes; with the default 0, Sleep only gives up the rest of the
                ' thread's time slice.
                DelayProcess(intSleepInMiliseconds)
                System.Windows.Forms.Application.DoEvents()
            Loop While g_blnBreak = False

        Catch COMException As System.Runtime.InteropServices.COMException
            ' Exceptions end the loop and are raised as GotException, not rethrown.
            g_blnBreak = True
            RaiseEvent GotException(COMException)
        Catch e As Exception
            ' This also catches the NullReferenceException from Send when SendData runs without a
            ' successful Connect.
            g_blnBreak = True
            RaiseEvent GotException(e)
        End Try

    End Sub

#End Region 'Functions: communication

#Region "Functions: other"

    '--------------------------------------------------------------------------------------------------------------------
    '   Function to start/stop Bizerba conveyor line
    '--------------------------------------------------------------------------------------------------------------------
    Public Sub StartConveyor(blnStart As Boolean)

        Dim lTimeOut As Integer = 10000
        Dim intSleepInMiliseconds As Integer = 0
        Dim intRetry As Integer = 1
        ' AW01 gets 1 to start and 0 to stop; the command is sent once with a 10 s timeout and no
        ' pause.
        Dim strBizerbaCommand As String = "A!AW01"
        Dim strBizerbaValue As String = "1"

        If blnStart = False Then
            strBizerbaValue = "0"
        End If
        SendData(strBizerbaCommand, strBizerbaValue, lTimeOut, intSleepInMiliseconds, intRetry)
    End Sub

    '--------------------------------------------------------------------------------------------------------------------
    '   Function to set the feed speed
    '--------------------------------------------------------------------------------------------------------------------
    Public Sub SetPrintingLineSpeed(intSpeed As Integer)

        Dim lTimeOut As Integer = 10000
        Dim intSleepInMiliseconds As Integer = 0
        Dim intRetry As Integer = 1
        Dim strBizerbaCommand As String = "A!AL09"
        ' The speed is sent as plain integer text with no range check, e.g. 25 becomes "25".
        Dim strBizerbaValue As String = intSpeed.ToString

        SendData(strBizerbaCommand, strBizerbaValue, lTimeOut, intSleepInMiliseconds, intRetry)
    End Sub

    '--------------------------------------------------------------------------------------------------------------------
    '   Set Active Print-Heads
    '--------------------------------------------------------------------------------------------------------------------
    Public Sub SetActivePrinterHeads(blnIsMasterActive As Boolean, blnIsSlaveActive As Boolean)

        Dim lTimeOut As Integer = 10000
        Dim intSleepInMiliseconds As Integer = 0
        Dim intRetry As Integer = 1
        Dim intMaster As Integer = 0
        Dim intSlave As Integer = 0

        ' The flags are inverted: an active head is sent as 0 and an inactive one as 1, so master
        ' active and slave inactive gives "0|1".
        If blnIsMasterActive = False Then intMaster = 1
        If blnIsSlaveActive = False Then intSlave = 1

        Dim strCommand As String = "A!LV01|GW50|GW51|LX02"
        Dim strValue As String = intMaster.ToString + "|" + intSlave.ToString

        SendData(strCommand, strValue, lTimeOut, intSleepInMiliseconds, intRetry)

    End Sub

    Public Sub DownloadProductNutritionToBizerba(intCodeConfig As Integer, objProduct As clsProductEntity)

        Dim strCommand As String = ""
        Dim strValue As String = ""

        ' A null objProduct or ProductNutrition throws here, before anything is sent, and the
        ' exception reaches the caller because this code is outside SendData's handler.
        Dim decServes As Decimal = objProduct.ProductNutrition.Serves
        Dim decSize As Decimal = objProduct.ProductNutrition.Size
        Dim decEnergy As Decimal = objProduct.ProductNutrition.Energy
        Dim decProtein As Decimal = objProduct.ProductNutrition.Protein
        Dim decFatTotal As Decimal = objProduct.ProductNutrition.FatTotal
        Dim decFat As Decimal = objProduct.ProductNutrition.Fat
        Dim decCarbTotal As Decimal = objProduct.ProductNutrition.CarbTotal
        Dim decSugars As Decimal = objProduct.ProductNutrition.Sugars
        Dim decSodium As Decimal = objProduct.ProductNutrition.Sodium
        Dim decPotassium As Decimal = objProduct.ProductNutrition.Potassium

        strCommand = "A!DV05|DW01|DW02|GW09"
        strValue = "17|1|0"

        ' Calculate:
        Dim strServeEnergy As String = Format(CalculateServeNutrition(decEnergy, decSize), "0")
        ' Per-serve amounts treat Size as grams per serve, e.g. protein 10 per 100 g with size 30
        ' gives 3.0; energy and sodium are formatted with no decimals, the rest with one.
        Dim strServeProtein As String = Format(CalculateServeNutrition(decProtein, decSize), "0.0")
        Dim strServeFatTotal As String = Format(CalculateServeNutrition(decFatTotal, decSize), "0.0")
        Dim strServeFat As String = Format(CalculateServeNutrition(decFat, decSize), "0.0")
        Dim strServeCarbTotal As String = Format(CalculateServeNutrition(decCarbTotal, decSize), "0.0")
        Dim strServeSugars As String = Format(CalculateServeNutrition(decSugars, decSize), "0.0")
        Dim strServeSodium As String = Format(CalculateServeNutrition(decSodium, decSize), "0")
        Dim strServePotassium As String = Format(CalculateServeNutrition(decPotassium, decSize), "0.0")

        ' Per 100g
        Dim strEnergy As String = Format(decEnergy, "0")
        ' The per-100 g figures are sent as stored, using the same formats as their per-serve
        ' counterparts.
        Dim strProtein As String = Format(decProtein, "0.0")
        Dim strFatTotal As String = Format(decFatTotal, "0.0")
        Dim strFat As String = Format(decFat, "0.0")
        Dim strCarbTotal As String = Format(decCarbTotal, "0.0")
        Dim strSugars As String = Format(decSugars, "0.0")
        Dim strSodium As String = Format(decSodium, "0")
        Dim strPotassium As String = Format(decPotassium, "0.0")

        ' Serves is sent only as a count and plays no part in the per-serve amounts.
        Dim strServes As String = Format(decServes, "0")
        Dim strSize As String = Format(decSize, "0")
        ' The country-of-origin percentage gets a trailing percent sign, e.g. 90 becomes "90%".
        Dim strCountryOfOriginLabel As String = objProduct.ProductCoOLPercentage.ToString & "%"

        strCommand = strCommand & "|GLC8|GT98|GT99|GT9A|GT9B|GT9C|GT9D|GT9E|GT9F|GTA0|GTA1|GTA2|GTA3|GTA4|GTA5|GTA6|GTA7|GTA8|GTA9|GTAB|LX02"
        ' The 20 values appended on this line and the next follow the order of GLC8 and the 19 GT
        ' fields added above: product ID, eight per-serve values, eight per-100 g values, serves,
        ' size and the country-of-origin label.
        strValue = strValue & "|" & objProduct.CurrentEsperaPID & "|" & strServeEnergy & "|" & strServeProtein & "|" & strServeFatTotal & "|" & strServeFat & "|" & strServeCarbTotal & "|" & strServeSugars & "|" & strServeSodium & "|" & strServePotassium
        strValue = strValue & "|" & strEnergy & "|" & strProtein & "|" & strFatTotal & "|" & strFat & "|" & strCarbTotal & "|" & strSugars & "|" & strSodium & "|" & strPotassium & "|" & strServes & "|" & strSize & "|" & strCountryOfOriginLabel

        SendData(strCommand, strValue, 10000, 0, 1)

    End Sub

#End Region 'Functions: other

End Class
