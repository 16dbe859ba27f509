' Stand-in for the WScript.Shell COM object: Run starts a command line as a process.
Imports System.Runtime.InteropServices

<ProgId("WScript.Shell"), ComVisible(True)>
Public Class WScriptShell

    ''' <summary>
    ''' Starts strCommand ("program" arguments). With blnWaitOnReturn it waits and returns the exit code,
    ''' otherwise 0. intWindowStyle is kept for the callers; there are no windows to style here.
    ''' </summary>
    Public Function Run(strCommand As String, Optional intWindowStyle As Integer = 1, Optional blnWaitOnReturn As Boolean = False) As Integer
        Dim strProgram As String, strArguments As String
        strCommand = strCommand.Trim()
        If strCommand.StartsWith("""") Then
            Dim intEnd = strCommand.IndexOf(""""c, 1)
            strProgram = strCommand.Substring(1, intEnd - 1)
            strArguments = strCommand.Substring(intEnd + 1).Trim()
        Else
            Dim intSpace = strCommand.IndexOf(" "c)
            strProgram = If(intSpace < 0, strCommand, strCommand.Substring(0, intSpace))
            strArguments = If(intSpace < 0, "", strCommand.Substring(intSpace + 1).Trim())
        End If
        ' Windows paths name the same files here, with the other separator.
        strProgram = strProgram.Replace("\"c, IO.Path.DirectorySeparatorChar)
        ' A path relative to the current folder is taken from there, as Windows does.
        If IO.File.Exists(strProgram) Then strProgram = IO.Path.GetFullPath(strProgram)
        Using p = Process.Start(New ProcessStartInfo(strProgram, strArguments) With {.UseShellExecute = False})
            If blnWaitOnReturn Then
                p.WaitForExit()
                Return p.ExitCode
            End If
        End Using
        Return 0
    End Function

End Class
