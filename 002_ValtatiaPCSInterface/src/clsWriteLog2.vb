' Appends timestamped send or receive records to the text file named by the Shared strFilePath.
' Callers set strFilePath, blnIsSender and, for WriteLog, strLogDetails before calling, and every
' instance shares these values.
Imports System.IO

Public Class clsWriteLog2

    Public Shared strLogDetails As String
    Public Shared strFilePath As String
    Public Shared strLogFile As String
    Public Shared blnIsSender As Boolean


    ''' <summary>
    ''' Record layout is separator, direction header, strLogDetails, blank line; exceptions are
    ''' caught and dropped, so a failed write does not reach the caller.
    ''' </summary>
    Public Sub WriteLog()

        Try

            ' Append mode; the file is created if missing.
            Using sw As StreamWriter = New StreamWriter(strFilePath, True)

                sw.WriteLine("--------------------------------------------")
                If blnIsSender Then
                    sw.WriteLine("Sending Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                Else
                    sw.WriteLine("Receiving Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                End If
                sw.WriteLine(strLogDetails)
                sw.WriteLine("")

                ' Close the stream.
                sw.Close()

            End Using

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The header comes before the separator here, and the passed text sits between two separator
    ''' lines.
    ''' </summary>
    Public Sub WriteDataRecieved(ByVal strdata As String)

        Try

            Using sw As StreamWriter = New StreamWriter(strFilePath, True)

                If blnIsSender Then
                    sw.WriteLine("Sending Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                Else
                    sw.WriteLine("Receiving Data ---" & Format(Now, "dd/MM/yyyy HH:mm:ss.ff"))
                End If
                sw.WriteLine("--------------------------------------------")
                sw.WriteLine(strdata)
                sw.WriteLine("--------------------------------------------")
                sw.WriteLine("")

                ' Close the stream.
                sw.Close()

            End Using

        Catch ex As Exception

        End Try

    End Sub

End Class
