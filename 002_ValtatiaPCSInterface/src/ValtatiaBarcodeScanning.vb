Namespace Global.Valtatia.BarcodeScanning

    ''' <summary>
    ''' Carries the scanned text to BarcodeScanner's subscribers.
    ''' </summary>
    Public Class BarcodeScannedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Barcode As String

        Public Sub New(strBarcode As String)
            Barcode = strBarcode
        End Sub
    End Class

    ''' <summary>
    ''' A POS scanner, found by its service object name, through clsScannerOPOS; each scan raises
    ''' BarcodeScanned while DeviceEnabled is set.
    ''' </summary>
    Public Class BarcodeScanner
        Implements IDisposable

        ''' <summary>
        ''' Declared WithEvents so the Handles clause below receives the scanner's BarcodeScanned.
        ''' </summary>
        Private WithEvents m_scScanner As Global.Valtatia.PCSInterface.clsScannerOPOS
        Private m_blnDeviceEnabled As Boolean

        Public Event BarcodeScanned(sender As Object, e As BarcodeScannedEventArgs)

        ''' <summary>Opens and claims the scanner; throws with the scanner's message when that fails.</summary>
        Public Sub New(strScannerName As String, Optional intClaimTimeout As Integer = 2000)
            m_scScanner = New Global.Valtatia.PCSInterface.clsScannerOPOS(strScannerName)
            ' Load returns the error text, or an empty string on success.
            Dim strError As String = m_scScanner.Load(intClaimTimeout)
            If strError <> "" Then Throw New InvalidOperationException(strError)
            ' The starting state follows whether the claim succeeded; the field is set directly,
            ' so Enable is not called here.
            m_blnDeviceEnabled = m_scScanner.IsClaim()
        End Sub

        Public Property DeviceEnabled As Boolean
            Get
                Return m_blnDeviceEnabled
            End Get
            Set(value As Boolean)
                ' The field is set before Enable or Disable runs, so it already holds the new
                ' value if that call throws.
                m_blnDeviceEnabled = value
                If value Then m_scScanner.Enable() Else m_scScanner.Disable()
            End Set
        End Property

        Private Sub m_scScanner_BarcodeScanned(strBarcodeData As String) Handles m_scScanner.BarcodeScanned
            ' Me is the sender, so subscribers see this wrapper rather than clsScannerOPOS.
            RaiseEvent BarcodeScanned(Me, New BarcodeScannedEventArgs(strBarcodeData))
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Releases the scanner through Unload.
            m_scScanner.Unload()
        End Sub
    End Class

End Namespace
