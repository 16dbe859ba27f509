' Stand-in for the MCP2200 USB I/O board behind the SimpleIO stand-in: it keeps the board's pin
' states in the state file (SIMPLEIO_STATE, default <temp>/mcp2200.pins; eight '0'/'1' for GP0..GP7)
' and removes it when it ends, so the board is connected while it runs.
' - Pulses given on the command line (--pulses PIN:COUNT,... with GP numbers) are made one after the
'   other, --after ms after the start (1000): the pin high for --width ms, then low as long.
' Changes of the other pins (the program's outputs, e.g. the alarm) are appended to the output file:
' "PIN <n> <0|1>"; each pulse made is written as "PULSE <n>".
Imports System.IO
Imports System.Threading

Public Class IOBoard

    Public Shared Sub Run(strStateFile As String, strOut As String, strPulses As String, intWidth As Integer, intAfter As Integer)
        File.WriteAllText(strStateFile, "00000000")
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() File.Delete(strStateFile)
        Console.WriteLine("io board state in " & strStateFile & ", writing to " & strOut)
        Dim objLock As New Object
        Dim lstPulsing As New HashSet(Of Integer)
        Dim thPulses As New Thread(
            Sub()
                Thread.Sleep(intAfter)
                For Each strPulse In strPulses.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim arr = strPulse.Split(":"c)
                    Dim intPin = CInt(arr(0))
                    For i = 1 To CInt(arr(1))
                        SyncLock objLock
                            lstPulsing.Add(intPin)
                            SetPin(strStateFile, intPin, "1"c)
                        End SyncLock
                        Thread.Sleep(intWidth)
                        SyncLock objLock
                            SetPin(strStateFile, intPin, "0"c)
                        End SyncLock
                        File.AppendAllLines(strOut, {"PULSE " & intPin})
                        Thread.Sleep(intWidth)
                    Next
                Next
            End Sub) With {.IsBackground = True}
        thPulses.Start()
        Dim strLast = "00000000"
        Do
            Thread.Sleep(50)
            SyncLock objLock
                Dim strNow = ReadState(strStateFile)
                For intPin = 0 To 7
                    If strNow(intPin) <> strLast(intPin) AndAlso Not lstPulsing.Contains(intPin) Then File.AppendAllLines(strOut, {"PIN " & intPin & " " & strNow(intPin)})
                Next
                strLast = strNow
            End SyncLock
        Loop
    End Sub

    Private Shared Function ReadState(strStateFile As String) As String
        For intTry = 1 To 5
            Try
                Return File.ReadAllText(strStateFile).Trim().PadRight(8, "0"c)
            Catch ex As IOException
                Thread.Sleep(10)
            End Try
        Next
        Return "00000000"
    End Function

    Private Shared Sub SetPin(strStateFile As String, intPin As Integer, chrValue As Char)
        Dim arr = ReadState(strStateFile).ToCharArray()
        arr(intPin) = chrValue
        File.WriteAllText(strStateFile, New String(arr))
    End Sub
End Class
