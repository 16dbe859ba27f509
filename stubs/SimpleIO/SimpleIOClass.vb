' Stand-in for SimpleIO.SimpleIOClass (MCP2200 USB I/O board). The board is "connected" while the
' I/O board stand-in's state file exists (SIMPLEIO_STATE, default <temp>/mcp2200.pins): eight characters
' '0'/'1' for GP0..GP7. Reads come from the file; SetPin/ClearPin write the output pins into it.
Namespace SimpleIO

    Public NotInheritable Class SimpleIOClass
        Private Shared m_blnInit As Boolean
        Private Shared m_bytInputMask As Byte = &HFF

        Public Shared ReadOnly Property StateFile As String
            Get
                Dim strPath = Environment.GetEnvironmentVariable("SIMPLEIO_STATE")
                Return If(String.IsNullOrEmpty(strPath), IO.Path.Combine(IO.Path.GetTempPath(), "mcp2200.pins"), strPath)
            End Get
        End Property

        ''' <summary>
        ''' The vendor and product IDs are ignored in this stub, and the board counts as present
        ''' whenever the state file exists; the real library looks for a device with those IDs.
        ''' </summary>
        Public Shared Function InitMCP2200(intVendorID As Integer, intProductID As Integer) As Boolean
            m_blnInit = True
            Return IsConnected()
        End Function

        Public Shared Function IsConnected() As Boolean
            Return m_blnInit AndAlso IO.File.Exists(StateFile)
        End Function

        ''' <summary>Bit set: the pin is an input.</summary>
        Public Shared Function ConfigureIO(intInputMask As Integer) As Boolean
            m_bytInputMask = CByte(intInputMask And &HFF)
            Return IsConnected()
        End Function

        Public Shared Function ReadPinValue(intPin As Integer) As Integer
            If Not IsConnected() Then Return &H8000
            Return If(ReadState()(intPin) = "1"c, 1, 0)
        End Function

        Public Shared Function SetPin(intPin As Integer) As Boolean
            Return WritePin(intPin, "1"c)
        End Function

        Public Shared Function ClearPin(intPin As Integer) As Boolean
            Return WritePin(intPin, "0"c)
        End Function

        Private Shared Function ReadState() As Char()
            For intTry = 1 To 5
                Try
                    Return IO.File.ReadAllText(StateFile).Trim().PadRight(8, "0"c).ToCharArray()
                Catch ex As IO.IOException
                    Threading.Thread.Sleep(10)
                End Try
            Next
            Return "00000000".ToCharArray()
        End Function

        Private Shared Function WritePin(intPin As Integer, chrValue As Char) As Boolean
            If Not IsConnected() OrElse intPin < 0 OrElse intPin > 7 Then Return False
            Dim arr = ReadState()
            arr(intPin) = chrValue
            IO.File.WriteAllText(StateFile, New String(arr))
            Return True
        End Function
    End Class

End Namespace
