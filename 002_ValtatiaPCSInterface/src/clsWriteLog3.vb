' Appends send or receive records with a centisecond timestamp to the file at the Shared
' strFilePath. Because the fields are Shared, strFilePath, blnIsSender and strLogDetails must be
' assigned before a call, and all instances write to one file.
Imports System.IO

Public Class clsWriteLog3

    Public Shared strLogDetails As String
    Public Shared strFilePath As String
    Public Shared strLogFile As String
    Public Shared blnIsSender As Boolean


    ''' <summary>
    ''' Writes the separator first, then the direction header and strLogDetails; any exception is
    ''' swallowed and the record is lost.
    ''' </summary>
    Public Sub WriteLog()

        Try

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
    ''' Unlike WriteLog, the direction header leads and the given data is framed by separators above
    ''' and below.
    ''' </summary>
    Public Sub WriteDataRecieved(ByVal strdata As String)

        Try

            ' Opening with True appends instead of overwriting.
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
