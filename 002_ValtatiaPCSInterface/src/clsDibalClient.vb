' Talks to a scale through the native Dibalscop.dll library in two directions. Outgoing registers
' are packed into DibalScale and DibalRegister arrays for RegistersSend. Incoming registers are
' polled with ReadRegister in a loop meant to run on its own thread. The scale given to the
' constructor, or later to ThreadProc_Dibal, is the single target shared by the read loop and
' every send method. Each register read yields a ticket number and a weight, and positive weights
' are raised as GotWeight on the reading thread until cancellation, while exceptions end the loop
' through ThreadExceptionRX.
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Public Class clsDibalClient

#Region "API"

    ''' <summary>
    ''' Describes one scale. Arrays of it go to RegistersSend, so field order is the memory layout
    ''' the native library reads, and reordering or inserting fields changes what it sees.
    ''' ReceiveRegisters uses only IpAddress and TxPort of the held copy.
    ''' </summary>
    Public Structure DibalScale
        Public MasterAddress As Integer
        Public IpAddress As String
        Public TxPort As Integer
        Public RxPort As Integer
        Public Model As String
        Public Display As String
        Public Section As String
        Public Group As Integer
        Public LogsPath As String

        Public Sub New(ByVal _masterAddress As Integer, ByVal _IpAddress As String, ByVal _txPort As Integer, ByVal _rxPort As Integer, ByVal _model As String, ByVal _display As String, ByVal _section As String, ByVal _group As Integer, ByVal _logsPath As String)
            MasterAddress = _masterAddress
            IpAddress = _IpAddress
            TxPort = _txPort
            RxPort = _rxPort
            Model = _model
            Display = _display
            Section = _section
            Group = _group
            LogsPath = _logsPath
        End Sub
    End Structure

    ''' <summary>
    ''' Plain value holder whose constructor copies each argument into its field; nothing here
    ''' checks ranges or formats such as expiryDate.
    ''' </summary>
    Public Structure DibalItem
        Public code As Integer
        Public directKey As Integer
        Public price As Double
        Public itemName As String
        Public type As Integer
        Public section As Integer
        Public expiryDate As String
        Public alterPrice As Integer
        Public number As Integer
        Public priceFactor As Integer
        Public textG As String

        Public Sub New(ByVal _code As Integer, ByVal _directKey As Integer, ByVal _price As Double, ByVal _name As String, ByVal _type As Integer, _
                       ByVal _section As Integer, ByVal _expiryDate As String, _
                       ByVal _alterPrice As Integer, ByVal _number As Integer, _
                       ByVal _priceFactor As Integer, ByVal _textG As String)
            code = _code
            directKey = _directKey
            price = _price
            itemName = _name
            type = _type
            section = _section
            expiryDate = _expiryDate
            alterPrice = _alterPrice
            number = _number
            priceFactor = _priceFactor
            textG = _textG
        End Sub
    End Structure

    Public Structure DibalItem2
        Public action As Char
        Public code As Integer
        Public directKey As Integer
        Public price As Double
        Public itemName As String
        Public itemName2 As String
        Public type As Integer
        Public section As Integer
        Public labelFormat As Integer
        Public EAN13Format As Integer
        Public VATType As Integer
        Public offerPrice As Double
        Public expiryDate As String
        Public extraDate As String
        Public tare As Double
        Public EANScanner As String
        Public productClass As Integer
        Public productDirectNumber As Integer
        Public alterPrice As Integer
        Public textG As String

        Public Sub New(ByVal _action As Char, ByVal _code As Integer, ByVal _directKey As Integer, ByVal _price As Double, ByVal _name As String, ByVal _name2 As String, ByVal _type As Integer, _
                       ByVal _section As Integer, ByVal _labelFormat As Integer, ByVal _EAN13Format As Integer, ByVal _VATType As Integer, _
                       ByVal _offerPrice As Double, ByVal _expiryDate As String, _
                       ByVal _extraDate As String, ByVal _tare As Double, ByVal _EANScanner As String, ByVal _productClass As Integer, _
                       ByVal _productDirectNumber As Integer, ByVal _alterPrice As Integer, ByVal _textG As String)
            action = _action
            code = _code
            directKey = _directKey
            price = _price
            itemName = _name
            itemName2 = _name2
            type = _type
            section = _section
            labelFormat = _labelFormat
            EAN13Format = _EAN13Format
            VATType = _VATType
            offerPrice = _offerPrice
            expiryDate = _expiryDate
            extraDate = _extraDate
            tare = _tare
            EANScanner = _EANScanner
            productClass = _productClass
            productDirectNumber = _productDirectNumber
            alterPrice = _alterPrice
            textG = _textG
        End Sub
    End Structure

    ''' <summary>
    ''' One register string to send. sendCompleted is private and can only be set through the
    ''' constructor, which every send method here calls with 0.
    ''' </summary>
    Public Structure DibalRegister
        Public register As String
        Private sendCompleted As Integer

        Public Sub New(ByVal _register As String, ByVal _sendCompleted As Integer)
            register = _register
            sendCompleted = _sendCompleted
        End Sub
    End Structure

    Public Structure DibalImageStruct
        Public path As String
        Public type As Integer
        Public id As Integer
        Public assignPlu As Integer

        Public Sub New(ByVal _path As String, ByVal _type As Integer, ByVal _id As Integer, ByVal _assignPlu As Integer)
            path = _path
            type = _type
            id = _id
            assignPlu = _assignPlu
        End Sub
    End Structure

    ''' <summary>
    ''' Immutable payload of GotWeight. The Friend constructor means only this assembly builds it,
    ''' with the ticket number parsed from the register and the weight already divided by 1000.
    ''' </summary>
    Public Class GotWeightEventArgs
        Inherits EventArgs

        Public ReadOnly Property Sequence() As Long
            Get
                Return _Sequence
            End Get
        End Property
        Private _Sequence As Long

        Public ReadOnly Property Weight() As Decimal
            Get
                Return _Weight
            End Get
        End Property
        Private _Weight As Decimal

        Friend Sub New(ByVal lngSequence As Long, ByVal decWeight As Decimal)
            _Sequence = lngSequence
            _Weight = decWeight
        End Sub
    End Class

    Public Delegate Sub GotWeightEventHandler(ByVal sender As Object, ByVal e As GotWeightEventArgs)
    Public Delegate Sub ThreadExceptionRXEventHandler(ByVal strException As String)

    Public Const MODEL500RANGE As String = "500RANGE"
    Public Const MODELLSERIES As String = "LSERIES"

    ''' <summary>
    ''' Passed unchanged as timeOut on every ReadRegister call; the cancel flag is only checked
    ''' after that call returns.
    ''' </summary>
    Public Property ReadRegisterTimeout As Integer = 5
    Public Property PCIPAddress As String
    Public Property PCLogFilePath As String
    ''' <summary>
    ''' Polled by ReceiveRegisters after each read, so setting it True from another thread starts
    ''' the shutdown. Resetting it to False later has no effect once CancelReadRegister has been
    ''' issued in that run.
    ''' </summary>
    Public Property CancelMonitoringRegister As Boolean = False

    Public Event GotWeight As GotWeightEventHandler
    Public Event ThreadExceptionRX As ThreadExceptionRXEventHandler

    ''' <summary>
    ''' Target scale for reads and sends. It is set by the constructor and replaced by
    ''' ThreadProc_Dibal when that receives a DibalScale, so sends made afterwards go to the new
    ''' scale.
    ''' </summary>
    Private m_objDibalScale As DibalScale
    Private m_scMarshaller As SynchronizationContext
#End Region

#Region "API Functions"

    ''' <summary>
    ''' Returns a pointer to an ANSI status string, which the send methods turn into trimmed
    ''' upper-case text such as the OK that StopLabelling expects.
    ''' </summary>
    <DllImport("Dibalscop.dll", EntryPoint:="RegistersSend")> _
    Public Shared Function RegistersSend(ByVal myScales() As DibalScale, ByVal numberScales As Integer, ByVal myRegisters() As DibalRegister, ByVal numberRegisters As Integer, ByVal showWindow As Integer, ByVal closeTime As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Fills register with one incoming register; the loop treats a return of 1 as a register
    ''' received. serverHandle is ByRef, so the handle the library writes is kept in the caller's
    ''' variable, reused on the next read and handed to CancelReadRegister.
    ''' </summary>
    <DllImport("Dibalscop.dll", EntryPoint:="ReadRegister")> _
    Private Shared Function ReadRegister(ByRef serverHandle As Integer,
                                         ByVal register() As Byte,
                                         ByVal scaleIpAddress As String,
                                         ByVal scalePortTx As Integer,
                                         ByVal pcIpAddress As String,
                                         ByVal pcPorRx As Integer,
                                         ByVal timeOut As Integer,
                                         ByVal pathLogs As String) As Integer
    End Function

    <DllImport("Dibalscop.dll", EntryPoint:="CancelReadRegister")> _
    Private Shared Function CancelReadRegister(ByRef serverHandle As Integer,
                                               ByVal pathLogs As String) As Integer
    End Function

#End Region

    ''' <summary>
    ''' Decodes with the ANSI code page of the current thread's culture, so the text depends on the
    ''' culture of the thread running the loop. With a single-byte code page each of the 130 buffer
    ''' bytes becomes one character, which lets the length test in ReceiveRegisters pass.
    ''' </summary>
    Private Function ConvertByteArrayToString(ByVal msgBytes As Byte()) As String
        Dim strRes As String
        Try
            strRes = System.Text.Encoding.Default.GetString(msgBytes)
            Return System.Text.Encoding.GetEncoding(System.Threading.Thread.CurrentThread.CurrentCulture.TextInfo.ANSICodePage).GetString(msgBytes)
        Catch exp As Exception
            Throw exp
        End Try
    End Function

    ''' <summary>
    ''' Parses a register already held as a string, with the same offsets and scaling as
    ''' ReceiveRegisters. It has no length check, so a string shorter than 56 characters makes
    ''' Substring throw.
    ''' </summary>
    Private Sub OnReceiveRegister(ByVal objPacket As Object)
        Dim datarx As String
        Dim lngTicketNo As Long
        Dim decWeight As Decimal

        datarx = CStr(objPacket)
        lngTicketNo = clsMethods.ParseLong(datarx.Substring(7, 6), 0)
        decWeight = CDec(CDbl(clsMethods.ParseDecimal(datarx.Substring(50, 6), Decimal.Zero, -1)) / 1000.0)

        Logging.Log.LogInfo("Weight: " & decWeight.ToString & " - Ticket No: " & lngTicketNo.ToString)

        ' Zero or negative weights are logged above but raise no event.
        If decWeight > 0 Then
            RaiseEvent GotWeight(Me, New GotWeightEventArgs(lngTicketNo, decWeight))
        End If
    End Sub

    Public Sub ReceiveRegisters()
        Try
            Dim boolExit As Boolean = False
            Dim boolCancelled As Boolean = False
            Dim lngServerHandle As Integer = 0
            Dim lngErr As Integer
            Dim strData As String = String.Empty
            ' Index 129 gives 130 bytes, the size the length test below requires. The buffer is
            ' reused across reads, so any bytes the native call does not overwrite keep their
            ' previous values.
            Dim bytData(129) As Byte

            Dim lngTicketNo As Long
            Dim decWeight As Decimal

            Me.m_scMarshaller = SynchronizationContext.Current

            Do
                ' Each pass is one native read using the held scale's address and port plus this
                ' object's PC address, timeout and log path.
                lngErr = ReadRegister(lngServerHandle, bytData, m_objDibalScale.IpAddress, m_objDibalScale.TxPort, Me.PCIPAddress, m_objDibalScale.TxPort, Me.ReadRegisterTimeout, Me.PCLogFilePath)

                If lngErr = 1 Then
                    strData = ConvertByteArrayToString(bytData)

                    If strData Is Nothing Then
                        strData = ""
                    End If

                    Logging.Log.LogInfo("RX: " & strData)

                    ' Reads shorter than 130 characters are only logged and otherwise ignored.
                    If strData.Length >= 130 Then
                        ' The ticket number is the six characters starting at offset 7, that is
                        ' characters 8 to 13.
                        lngTicketNo = clsMethods.ParseLong(strData.Substring(7, 6), 0)
                        ' The weight is the six characters at offset 50 divided by 1000. Example:
                        ' if they parse to 1250, the weight is 1250 / 1000 = 1.25.
                        decWeight = CDec(CDbl(clsMethods.ParseDecimal(strData.Substring(50, 6), Decimal.Zero, -1)) / 1000.0)

                        If decWeight > 0 Then
                            Logging.Log.LogInfo("Weight: " & decWeight.ToString & " - Ticket No: " & lngTicketNo.ToString)

                            ' RaiseEvent runs the handlers synchronously on this receiving thread,
                            ' so a slow handler delays the next ReadRegister call.
                            RaiseEvent GotWeight(Me, New GotWeightEventArgs(lngTicketNo, decWeight))
                        End If
                    End If
                Else
                    ' A return other than 1 ends the loop only after cancellation has been
                    ' requested; before that the loop simply reads again.
                    If boolCancelled Then
                        boolExit = True
                    End If
                End If

                ' Checked after the read, so cancellation takes effect on a later pass.
                ' CancelReadRegister is issued once, and the loop then keeps reading until a call
                ' returns other than 1.
                If Me.CancelMonitoringRegister Then
                    If Not boolCancelled Then
                        lngErr = CancelReadRegister(lngServerHandle, Me.PCLogFilePath)
                        boolCancelled = True
                    End If
                End If
            Loop Until boolExit
        Catch ex As Exception
            ' Any exception, including one from parsing or from a GotWeight handler, stops the
            ' loop. Only its message is passed on, and nothing is rethrown to the thread.
            RaiseEvent ThreadExceptionRX(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Procedure of the receiving thread, started with the scale to read: reads its registers and
    ''' raises GotWeight for each weighed ticket until CancelMonitoringRegister is set.
    ''' </summary>
    Public Sub ThreadProc_Dibal(ByVal objScale As Object)
        ' Any other argument type leaves the constructor's scale in place.
        If TypeOf objScale Is DibalScale Then m_objDibalScale = CType(objScale, DibalScale)
        ReceiveRegisters()
    End Sub

    ''' <summary>
    ''' Same as ThreadProc_Dibal.
    ''' </summary>
    Public Sub ReadDibalSegment(ByVal objScale As Object)
        ThreadProc_Dibal(objScale)
    End Sub

    ''' <summary>
    ''' Sends one register to the held scale with showWindow 0, and intCloseTime goes to the library
    ''' as closeTime. A zero result pointer makes PtrToStringAnsi return Nothing, and the following
    ''' Trim then throws.
    ''' </summary>
    Public Function SendSingleRegister(ByVal strRegister As String, Optional ByVal intCloseTime As Integer = 2) As String
        Dim strRes As String = ""
        Dim lstDevices As List(Of DibalScale)
        Dim lstRegisters As List(Of DibalRegister)

        Try
            lstDevices = New List(Of DibalScale)
            lstDevices.Add(m_objDibalScale)
            lstRegisters = New List(Of DibalRegister)
            lstRegisters.Add(New DibalRegister(strRegister, 0))

            strRes = Marshal.PtrToStringAnsi(RegistersSend(lstDevices.ToArray, lstDevices.Count, lstRegisters.ToArray, lstRegisters.Count, 0, intCloseTime)).Trim.ToUpper

        Catch exp As Exception
            Throw exp
        End Try

        Return strRes
    End Function

    ''' <summary>
    ''' Works like SendSingleRegister but sends the whole list in one call; an empty list is passed
    ''' with a count of 0.
    ''' </summary>
    Public Function SendMultiRegisters(ByVal lstRegisters As List(Of DibalRegister), Optional ByVal intCloseTime As Integer = 2) As String
        Dim strRes As String = ""
        Dim lstDevices As List(Of DibalScale)

        Try
            lstDevices = New List(Of DibalScale)
            lstDevices.Add(m_objDibalScale)

            strRes = Marshal.PtrToStringAnsi(RegistersSend(lstDevices.ToArray, lstDevices.Count, lstRegisters.ToArray, lstRegisters.Count, 0, intCloseTime)).Trim.ToUpper
        Catch exp As Exception
            Throw exp
        End Try

        Return strRes
    End Function

    ''' <summary>
    ''' Sends the fixed register 4B00 through SendMultiRegisters with its default close time. Any
    ''' reply other than OK becomes an exception carrying the reply text and this method's name.
    ''' Because the reply is trimmed and upper-cased first, a reply such as " ok " also passes.
    ''' </summary>
    Public Function StopLabelling() As String
        Dim strRes As String = ""
        Dim lstDevices As List(Of DibalScale)
        Dim lstRegisters As List(Of DibalRegister)

        lstDevices = New List(Of DibalScale)
        lstDevices.Add(m_objDibalScale)
        lstRegisters = New List(Of DibalRegister)

        Dim strValue As String = ""

        strValue = "4B00"

        lstRegisters.Add(New DibalRegister(strValue, 0))
        strRes = SendMultiRegisters(lstRegisters)

        If strRes <> "OK" Then
            Throw New Exception("Error in device communication: " & strRes & vbNewLine & "Source: " & [MethodBase].GetCurrentMethod().Name.ToString())
        End If

        Return strRes
    End Function

    ''' <summary>
    ''' The only constructor. PCIPAddress and PCLogFilePath stay Nothing until set, and the loop
    ''' passes them to ReadRegister unchanged.
    ''' </summary>
    Public Sub New(ByVal objDibalScale As DibalScale)
        m_objDibalScale = objDibalScale
    End Sub
End Class
