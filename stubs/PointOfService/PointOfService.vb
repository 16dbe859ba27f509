' Stand-in for Microsoft.PointOfService (POS for .NET), scanners only. Devices are listed in the
' file POS_DEVICES (default <temp>/posdevices.txt), one line each: Scanner|ServiceObjectName|host:port,
' which the scanner stand-in writes; a scanner connects there and every line it receives is one scan.
Imports System.Net.Sockets
Imports System.Threading

Namespace Microsoft.PointOfService

    Public Class PosControlException
        Inherits Exception
        Public Sub New(strMessage As String)
            MyBase.New(strMessage)
        End Sub
    End Class

    Public Class DeviceInfo
        Public Property Type As String
        Public Property ServiceObjectName As String
        Public Property Description As String
        Friend Property Address As String
    End Class

    Public Class DataEventArgs
        Inherits EventArgs
        Public ReadOnly Property Status As Integer
        Public Sub New(intStatus As Integer)
            Status = intStatus
        End Sub
    End Class

    Public Class PosExplorer
        Private m_lstDevices As New List(Of DeviceInfo)

        Public Shared ReadOnly Property DeviceFile As String
            Get
                Dim strPath = Environment.GetEnvironmentVariable("POS_DEVICES")
                Return If(String.IsNullOrEmpty(strPath), IO.Path.Combine(IO.Path.GetTempPath(), "posdevices.txt"), strPath)
            End Get
        End Property

        Public Sub New()
            Refresh()
        End Sub

        Public Sub Refresh()
            m_lstDevices = New List(Of DeviceInfo)
            If Not IO.File.Exists(DeviceFile) Then Return
            For Each strLine In IO.File.ReadAllLines(DeviceFile)
                Dim arr = strLine.Split("|"c)
                If arr.Length >= 3 Then m_lstDevices.Add(New DeviceInfo With {.Type = arr(0), .ServiceObjectName = arr(1), .Description = arr(1), .Address = arr(2)})
            Next
        End Sub

        Public Function GetDevices(strType As String) As List(Of DeviceInfo)
            Return m_lstDevices.Where(Function(d) String.Equals(d.Type, strType, StringComparison.OrdinalIgnoreCase)).ToList()
        End Function

        ''' <summary>
        ''' This stub returns a Scanner directly, while POS for .NET returns a PosCommon that the
        ''' caller casts to the device class.
        ''' </summary>
        Public Function CreateInstance(objDevice As DeviceInfo) As Scanner
            Return New Scanner(objDevice)
        End Function
    End Class

    Public Class Scanner
        Private ReadOnly m_objDevice As DeviceInfo
        Private m_tcpClient As TcpClient
        Private m_blnEnabled As Boolean
        Private m_blnDataEventEnabled As Boolean
        Private ReadOnly m_queScans As New Queue(Of Byte())
        Private ReadOnly m_objLock As New Object()

        Public Event DataEvent As EventHandler(Of DataEventArgs)

        Public Property DecodeData As Boolean
        Public ReadOnly Property Claimed As Boolean
        Public ReadOnly Property ScanData As Byte() = {}
        Public ReadOnly Property ScanDataLabel As Byte() = {}

        Friend Sub New(objDevice As DeviceInfo)
            m_objDevice = objDevice
        End Sub

        Private Sub CheckOpen()
            If m_tcpClient Is Nothing Then Throw New PosControlException("The device is closed.")
        End Sub

        Public Sub Open()
            Dim arr = m_objDevice.Address.Split(":"c)
            Try
                m_tcpClient = New TcpClient(arr(0), CInt(arr(1)))
            Catch ex As SocketException
                Throw New PosControlException("The scanner is not connected to the system or is not powered on.")
            End Try
            Dim t As New Thread(AddressOf ReadScans) With {.IsBackground = True}
            t.Start(m_tcpClient)
        End Sub

        ''' <summary>
        ''' The timeout is ignored, and claiming an open device never waits or fails. In POS for
        ''' .NET, Claim waits up to that many milliseconds for exclusive access and throws if it
        ''' times out.
        ''' </summary>
        Public Sub Claim(intTimeout As Integer)
            CheckOpen()
            _Claimed = True
        End Sub

        Public Sub Release()
            CheckOpen()
            _Claimed = False
            m_blnEnabled = False
        End Sub

        ''' <summary>Closing a device that is not open fails, as every call on a closed device does.</summary>
        Public Sub Close()
            CheckOpen()
            m_tcpClient.Close()
            m_tcpClient = Nothing
            _Claimed = False
            m_blnEnabled = False
        End Sub

        Public Property DeviceEnabled As Boolean
            Get
                Return m_blnEnabled
            End Get
            Set(value As Boolean)
                CheckOpen()
                If value AndAlso Not Claimed Then Throw New PosControlException("The device is not claimed.")
                m_blnEnabled = value
            End Set
        End Property

        ''' <summary>Cleared when a data event is delivered; set it again to receive the next one.</summary>
        Public Property DataEventEnabled As Boolean
            Get
                Return m_blnDataEventEnabled
            End Get
            Set(value As Boolean)
                m_blnDataEventEnabled = value
                If value Then DeliverNext()
            End Set
        End Property

        Public Sub ClearInput()
            SyncLock m_objLock
                m_queScans.Clear()
            End SyncLock
        End Sub

        Private Sub ReadScans(objClient As Object)
            Try
                Using sr As New IO.StreamReader(CType(objClient, TcpClient).GetStream(), Text.Encoding.ASCII)
                    Do
                        Dim strLine = sr.ReadLine()
                        If strLine Is Nothing Then Exit Do
                        If m_blnEnabled Then
                            SyncLock m_objLock
                                m_queScans.Enqueue(Text.Encoding.ASCII.GetBytes(strLine))
                            End SyncLock
                            DeliverNext()
                        End If
                    Loop
                End Using
            Catch ex As Exception
                ' the connection was closed
            End Try
        End Sub

        Private Sub DeliverNext()
            Dim bytScan As Byte() = Nothing
            SyncLock m_objLock
                If Not m_blnDataEventEnabled OrElse m_queScans.Count = 0 Then Return
                bytScan = m_queScans.Dequeue()
                m_blnDataEventEnabled = False
            End SyncLock
            ' Scan data carry a symbology prefix of one control character; the label is the data alone.
            _ScanData = bytScan
            ' DecodeData is never consulted, so the label is always filled. In POS for .NET,
            ' ScanDataLabel holds decoded data only while DecodeData is true.
            _ScanDataLabel = bytScan.SkipWhile(Function(b) b < 32).ToArray()
            RaiseEvent DataEvent(Me, New DataEventArgs(0))
        End Sub
    End Class

End Namespace
