Imports System.IO

''' <summary>
''' Shared-only logger that appends to baseName.log and rotates it into numbered history files at
''' the size limit.
''' </summary>
Public Class clsLogging2

    ''' <summary>
    ''' 10 * 1024 * 1024 = 10,485,760 bytes. Size is checked before each write, so one entry can
    ''' take the file past it.
    ''' </summary>
    Private Const MAX_LOG_FILE_SIZE As Integer = 10 * 1024 * 1024
    Private Const NUM_LOG_HISTORY As Integer = 10

    Private Shared m_strLogFilePath As String
    Private Shared m_strLogFileBaseName As String
    Private Shared m_objSyncRoot As Object = New Object

    Private Sub New()

        'do nothing

    End Sub

    ''' <summary>
    ''' Must run before Log; until then the path is Nothing, directory creation throws and every
    ''' entry is dropped.
    ''' </summary>
    Public Shared Sub Initialize(ByVal strLogFilePath As String, ByVal strLogFileBaseName As String)

        m_strLogFilePath = strLogFilePath
        m_strLogFileBaseName = strLogFileBaseName
    End Sub

    Public Shared Sub Log(ByVal strLine As String, Optional ByVal ex As Exception = Nothing)

        Dim lstLines As List(Of String) = New List(Of String)
        ' Taken once so every line of the entry, exception lines included, shares one timestamp.
        Dim strTimestamp As String = DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff")

        BuildLog(lstLines, strTimestamp, strLine)

        If Not ex Is Nothing Then

            BuildException(lstLines, strTimestamp, 0, ex)

        End If

        WriteLogLines(lstLines)

    End Sub

    Private Shared Sub WriteLogLines(ByVal lstLines As List(Of String))

        Dim strLogFile As String
        Dim fi As FileInfo

        ' Rotation and append happen under one lock, so callers in this process never interleave
        ' them.
        SyncLock m_objSyncRoot 'make logging thread-safe

            Try

                strLogFile = GetLogFile(DateTime.Now)
                fi = New FileInfo(strLogFile)

                If Not fi.Directory.Exists Then

                    fi.Directory.Create()

                End If

                ' FileShare.Read lets other readers open the log while it is written.
                Using fs As FileStream = New FileStream(strLogFile, FileMode.Append, FileAccess.Write, FileShare.Read)

                    Using sw As StreamWriter = New StreamWriter(fs)

                        For Each strLine As String In lstLines

                            sw.WriteLine(strLine)

                        Next

                    End Using

                End Using

            Catch ex As Exception

                'don't care...
                'if we can't log... don't crash the app (okay.. it's a design decision)

            End Try

        End SyncLock

    End Sub

    Private Shared Sub BuildLog(ByVal lstLines As List(Of String), strPrefix As String, strText As String)

        AddText(lstLines, strPrefix, 0, strText)

    End Sub

    Private Shared Sub BuildException(ByVal lstLines As List(Of String), strPrefix As String, ByVal intIndentSize As Integer, ByVal ex As Exception)

        ' Each nesting level adds 4 spaces: exception at 0, stack at 4, inner exception at 4, its
        ' stack at 8.
        Dim intStackTraceIndent As Integer = intIndentSize + 4

        AddText(lstLines, strPrefix, intIndentSize, "Exception: " & ex.GetType.Name & ": " & ex.Message)
        AddText(lstLines, strPrefix, intIndentSize, "Message: " & ex.Message)

        If Not String.IsNullOrEmpty(ex.Source) Then

            AddText(lstLines, strPrefix, intIndentSize, "Source:" & ex.Source)

        End If

        If Not String.IsNullOrEmpty(ex.StackTrace) Then

            AddText(lstLines, strPrefix, intIndentSize, "Stack trace:")

            Dim strStackTraceLines As String() = ex.StackTrace.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            For Each strStackTraceLine As String In strStackTraceLines

                AddText(lstLines, strPrefix, intStackTraceIndent, strStackTraceLine)

            Next

        End If

        If Not ex.InnerException Is Nothing Then

            AddText(lstLines, strPrefix, intIndentSize, "Inner exception:")

            BuildException(lstLines, strPrefix, intStackTraceIndent, ex.InnerException)

        End If

    End Sub

    Private Shared Sub AddText(ByVal lstLines As List(Of String), ByVal strPrefix As String, ByVal intIndentSize As Integer, ByVal strText As String)

        ' Only CRLF splits lines and empty pieces are dropped, so an empty string adds nothing.
        Dim strTextLines As String() = strText.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

        For Each strLine As String In strTextLines

            lstLines.Add(strPrefix & ": " & New String(" "c, intIndentSize) & strLine)

        Next

    End Sub

    Private Shared Function GetLogFile(ByVal dtNow As DateTime) As String

        Dim strLogFile As String
        Dim fiLogFile As FileInfo

        If Not Directory.Exists(m_strLogFilePath) Then

            Directory.CreateDirectory(m_strLogFilePath)

        End If

        'the current active log file will always be baseName.log
        strLogFile = Path.Combine(m_strLogFilePath, m_strLogFileBaseName & ".log")

        fiLogFile = New FileInfo(strLogFile)

        If fiLogFile.Exists AndAlso fiLogFile.Length >= MAX_LOG_FILE_SIZE Then

            'when current file exceeds MAX_LOG_FILE_SIZE
            'we need to archive it, and perform log rotation
            'so ...

            'rotate exsiting log files with the same root name...
            'that is any existing file named baseName.log will become baseName (1).log
            'and any existing baseName (1).log will become baseName (2).log
            'and so on up to NUM_LOG_HISTORY
            'any existing baseName (NUM_LOG_HISTORY - 1).log will become baseName (NUM_LOG_HISTORY).log
            'any file beginning with baseName (NUM_LOG_HISTORY).log will be overwritten
            'any file with a matching base name but having an index greater than NUM_LOG_HISTORY will stay where it is

            For i As Integer = NUM_LOG_HISTORY - 1 To 0 Step -1

                ' Counting down copies each file up before its slot is overwritten; with 10, (9)
                ' goes to (10) first, baseName.log to (1) last.
                If i = 0 Then

                    'baseName.log to baseName (1).log
                    File.Copy(Path.Combine(m_strLogFilePath, m_strLogFileBaseName & ".log"),
                              Path.Combine(m_strLogFilePath, m_strLogFileBaseName & " (1).log"), True)

                Else

                    If File.Exists(Path.Combine(m_strLogFilePath, m_strLogFileBaseName & " (" & i & ").log")) Then

                        'baseName (i).log to baseName (i + 1).log
                        File.Copy(Path.Combine(m_strLogFilePath, m_strLogFileBaseName & " (" & i & ").log"),
                                  Path.Combine(m_strLogFilePath, m_strLogFileBaseName & " (" & (i + 1) & ").log"),
                                  True)

                    End If

                End If

            Next

            'delete the current file
            'this will allow logging to carry on into a new file
            fiLogFile.Delete()

        End If

        ' After rotation this names a deleted file, so the append starts a new one.
        Return strLogFile

    End Function

End Class
