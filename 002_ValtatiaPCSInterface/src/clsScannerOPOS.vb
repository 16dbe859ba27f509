' Wraps one POS for .NET scanner, found by its service object name, and turns its data events into
' a BarcodeScanned event carrying cleaned ASCII text. Load must run first: it finds the device
' through PosExplorer, then opens, claims and enables it and turns on data events, returning an
' error message instead of throwing. After that, Disable and Enable toggle the device, IsClaim
' reports the claim, and Unload releases and closes it. All members share the one scanner held in
' m_sScanner.
Option Explicit On 

Imports System.Text
Imports Microsoft.PointOfService
Public Class clsScannerOPOS
    Private m_strScannerOPOSName As String = ""
    
    Private m_peExplorer As PosExplorer
    Private WithEvents m_sScanner As Scanner

    Public Event BarcodeScanned(strBarcodeData As String)

    Private Const OPOS_S_CLOSED = 1
    Private Const OPOS_S_IDLE = 2
    Private Const OPOS_S_BUSY = 3
    Private Const OPOS_S_ERROR = 4
    Private Const OPOSERR = 100
    Private Const OPOSERREXT = 200
    Private Const OPOS_SUCCESS = 0
    Private Const OPOS_E_CLOSED = 101
    Private Const OPOS_E_CLAIMED = 102
    Private Const OPOS_E_NOTCLAIMED = 103
    Private Const OPOS_E_NOSERVICE = 104
    Private Const OPOS_E_DISABLED = 105
    Private Const OPOS_E_ILLEGAL = 106
    Private Const OPOS_E_NOHARDWARE = 107
    Private Const OPOS_E_OFFLINE = 108
    Private Const OPOS_E_NOEXIST = 109
    Private Const OPOS_E_EXISTS = 110
    Private Const OPOS_E_FAILURE = 111
    Private Const OPOS_E_TIMEOUT = 112
    Private Const OPOS_E_BUSY = 113
    Private Const OPOS_E_EXTENDED = 114

    ''' <summary>
    ''' Tears down any current scanner before Load opens a new one. Each step has its own Try, so a
    ''' failed disable still lets Release and Close run; errors are discarded, and m_sScanner is
    ''' cleared only when Close succeeds.
    ''' </summary>
    Private Sub DeactivateScanner()
        If m_sScanner Is Nothing = False Then

            Try
                m_sScanner.DeviceEnabled = False
            Catch err As PosControlException

            Catch ex As System.Exception

            End Try

            Try
                m_sScanner.Release()

            Catch err As PosControlException

            Catch ex As System.Exception

            End Try

            Try
                m_sScanner.Close()
                m_sScanner = Nothing
            Catch err As PosControlException

            Catch ex As System.Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Success gives an empty string, and so does finding no device whose service object name
    ''' matches, in which case nothing is opened; IsClaim tells these apart. intClaimTimer is the
    ''' Claim timeout in milliseconds.
    ''' </summary>
    Public Function Load(intClaimTimer As Integer) As String
        'This returns empty string if everything is okay
        'otherwise, it will return the error message

        Dim errMsg As String = ""
        Dim scannerDeviceInfo As Microsoft.PointOfService.DeviceInfo
        Dim counter As Integer

        m_peExplorer = New Microsoft.PointOfService.PosExplorer()

        m_peExplorer.Refresh()

        Try
            ' A blank name, or "disabled" in any case with surrounding spaces such as " Disabled
            ' ", skips the device and counts as success.
            If String.IsNullOrEmpty(m_strScannerOPOSName) OrElse m_strScannerOPOSName.Trim().ToUpper() = "DISABLED" Then
                Return ""
            End If
        Catch ex As Exception
            errMsg = ex.Message
        End Try

        Try
            ' The name match is exact and case-sensitive, and the loop ends at the first match
            ' whether or not opening it worked.
            For Each scannerDeviceInfo In m_peExplorer.GetDevices("Scanner")
                If scannerDeviceInfo.ServiceObjectName = m_strScannerOPOSName Then
                    Try
                        counter = counter + 1
                        DeactivateScanner()

                        m_sScanner = m_peExplorer.CreateInstance(scannerDeviceInfo)

                        ' UnifiedPOS requires this order: a device must be opened and then claimed
                        ' before it can be enabled.
                        m_sScanner.Open()
                        m_sScanner.Claim(intClaimTimer)
                        m_sScanner.DeviceEnabled = True

                        m_sScanner.DecodeData = True
                        m_sScanner.DataEventEnabled = True
                        Exit For
                    Catch err As PosControlException
                        ' A message containing "not connected" is replaced by plainer text; any
                        ' other message is returned unchanged.
                        If InStr(err.Message, "not connected") > 0 Then
                            errMsg = "The scanner is not connected to the system or is not powered on."
                        Else
                            errMsg = err.Message
                        End If
                        Exit For
                    Catch ex As System.Exception
                        errMsg = ex.Message
                        Exit For
                    End Try

                End If
            Next scannerDeviceInfo

        Catch ex As System.Exception
            m_sScanner = Nothing
            errMsg = ex.Message
        End Try

        Return errMsg

    End Function

    ''' <summary>
    ''' All steps share one Try, so if Release fails then Close is skipped and m_sScanner keeps its
    ''' reference; the explorer is dropped either way.
    ''' </summary>
    Public Sub Unload()
        Try
            If m_sScanner Is Nothing = False Then
                If m_sScanner.Claimed = True Then
                    m_sScanner.Release()
                End If
                m_sScanner.Close()
                m_sScanner = Nothing
            End If
        Catch ex As System.Exception

        End Try
        If Not m_peExplorer Is Nothing Then
            m_peExplorer = Nothing
        End If
    End Sub

    Public Function IsClaim() As Boolean
        Dim blnRes As Boolean = False

        Try
            If m_sScanner Is Nothing = False Then
                If m_sScanner.Claimed = True Then
                    blnRes = True
                End If
            End If
        Catch ex As System.Exception

        End Try

        Return blnRes
    End Function

    Public Sub Disable()
        Try
            If Not m_sScanner Is Nothing Then
                m_sScanner.DeviceEnabled = False
            End If
        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' Unlike Disable, which swallows errors, this passes any exception on to the caller.
    ''' </summary>
    Public Sub Enable()
        Try
            If Not m_sScanner Is Nothing Then
                m_sScanner.DeviceEnabled = True
            End If
        Catch err As System.Exception
            Throw err
        End Try
    End Sub

    Public Sub New(ByVal strScannerOPOSName As String)
        MyBase.New()
        m_strScannerOPOSName = strScannerOPOSName
    End Sub

    Private Sub m_sScanner_DataEvent(sender As Object, e As DataEventArgs) Handles m_sScanner.DataEvent

        Dim strBarcodeData As String = ""

        ' Load always sets DecodeData, so ScanDataLabel is the branch normally taken; both
        ' branches decode the bytes as ASCII.
        If m_sScanner.DecodeData Then
            strBarcodeData = System.Text.Encoding.ASCII.GetString(m_sScanner.ScanDataLabel)
        Else
            strBarcodeData = System.Text.Encoding.ASCII.GetString(m_sScanner.ScanData)
        End If

        Try
            ' Trims the text, then strips control characters 0x01 to 0x1F, e.g. an embedded
            ' carriage return 0x0D, before the event is raised.
            strBarcodeData = System.Text.RegularExpressions.Regex.Replace(Trim(strBarcodeData), "[\x01-\x1F]", "")
            m_sScanner.ClearInput()
            RaiseEvent BarcodeScanned(strBarcodeData)
        Catch ex As Exception

        Finally
            ' UnifiedPOS turns DataEventEnabled off each time a data event is delivered, so it is
            ' set back here, even when cleanup or a handler throws, or later scans would stop
            ' arriving.
            m_sScanner.DataEventEnabled = True
        End Try

    End Sub
End Class
