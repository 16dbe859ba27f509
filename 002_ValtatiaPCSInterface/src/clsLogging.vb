' Shared file logger. Initialize sets the directory and base name. Each Log call turns a message
' and an optional exception chain into lines that share one timestamp prefix, then appends them to
' <base>.log under a lock. Before each write, a log file at or over the size limit is rotated into
' numbered copies. Errors during rotation or writing are swallowed, and those lines are lost.
Imports System.IO

Public Class clsLogging

    ''' <summary>
    ''' 10 * 1024 * 1024 = 10,485,760 bytes. The size is checked before a write, so a file can pass
    ''' this limit by the size of one batch of lines.
    ''' </summary>
    Private Const MAX_LOG_FILE_SIZE As Integer = 10 * 1024 * 1024
    ''' <summary>
    ''' Total files kept, including the current one: &lt;base&gt;.log plus &lt;base&gt; (1).log
    ''' through &lt;base&gt; (9).log.
    ''' </summary>
    Private Const NUM_LOG_HISTORY As Integer = 10

    ''' <summary>
    ''' Serialises rotation and appends from all threads in this process.
    ''' </summary>
    Private Shared m_objSyncRoot As New Object
    Private Shared m_strLogFilePath As String
    Private Shared m_strLogFileBaseName As String

    ''' <summary>
    ''' Prevent the creation of instances of the class because the class
    ''' only has shared members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>Initialize the log output. This method must be called
    ''' before starting to log any data.</summary>
    ''' <param name="strLogFilePath">Path to the directory where log files
    ''' should be written.</param>
    ''' <param name="strLogFileBaseName">Filename prefix for log files.
    ''' For example, passing "ExLabelClient" results in log files
    ''' "ExLabelClient.log", "ExLabelClient (1).log", etc.</param>
    Public Shared Sub Initialize(
        strLogFilePath As String,
        strLogFileBaseName As String)
        ' Until this runs the path is Nothing. GetLogFile then fails, the catch in WriteLogLines
        ' absorbs the error, and earlier lines are dropped.
        m_strLogFilePath = strLogFilePath
        m_strLogFileBaseName = strLogFileBaseName
    End Sub

    Public Shared Sub Log(strLine As String, Optional ex As Exception = Nothing)
        Dim strLines As New List(Of String)

        ' Taken once, so the message and all of its exception lines carry the same time.
        Dim strDateTime As String =
            DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss.fff")
        BuildLog(strLines, strDateTime, strLine)

        If ex IsNot Nothing Then
            BuildException(strLines, strDateTime, 0, ex)
        End If

        WriteLogLines(strLines)
    End Sub

    Private Shared Sub WriteLogLines(lstLines As List(Of String))
        SyncLock m_objSyncRoot
            Try
                ' Rotation runs inside the lock, so two threads cannot rotate at once.
                Dim strLogFile As String = GetLogFile(Date.Now)
                Dim fiLogFile As New FileInfo(strLogFile)
                If Not fiLogFile.Directory.Exists Then
                    fiLogFile.Directory.Create()
                End If

                ' FileShare.Read lets other processes read the log while it is open for appending.
                Using fs As New FileStream(
                    strLogFile, FileMode.Append, FileAccess.Write, FileShare.Read)

                    Using sw As New StreamWriter(fs)
                        For Each strLine As String In lstLines
                            sw.WriteLine(strLine)
                        Next
                    End Using
                End Using
            Catch

            End Try
        End SyncLock
    End Sub

    Private Shared Sub BuildLog(
        lstLines As List(Of String),
        strPrefix As String,
        strText As String)
        AddText(lstLines, strPrefix, 0, strText)
    End Sub

    Private Shared Sub BuildException(
        lstLines As List(Of String),
        strPrefix As String,
        intIndentSize As Integer,
        ex As Exception)

        ' Stack lines and the inner exception go 4 spaces deeper, so a chain of exceptions nests
        ' by 0, 4, 8 ... spaces.
        Dim intIndentIncrement As Integer = intIndentSize + 4

        AddText(lstLines, strPrefix, intIndentSize,
            "Exception: " & ex.GetType.Name & ": " & ex.Message)
        AddText(lstLines, strPrefix, intIndentSize,
            "Message: " & ex.Message)

        If Not String.IsNullOrEmpty(ex.Source) Then
            AddText(lstLines, strPrefix, intIndentSize,
                "Source:" & ex.Source)
        End If

        If Not String.IsNullOrEmpty(ex.StackTrace) Then
            AddText(lstLines, strPrefix, intIndentSize, "Stack trace:")

            ' Each stack frame becomes its own line.
            For Each strLine As String In ex.StackTrace.Split(
                New String() {vbCrLf},
                StringSplitOptions.RemoveEmptyEntries)
                AddText(lstLines, strPrefix, intIndentIncrement,
                        strLine)
            Next
        End If

        If ex.InnerException IsNot Nothing Then
            AddText(lstLines, strPrefix, intIndentSize,
                "Inner exception:")
            BuildException(lstLines, strPrefix, intIndentIncrement,
                ex.InnerException)
        End If
    End Sub

    Private Shared Sub AddText(
        lstLines As List(Of String),
        strPrefix As String,
        intIndentSize As Integer,
        strText As String)

        ' Splits only on CRLF and drops empty parts: 'a' CRLF CRLF 'b' gives two lines, an empty
        ' text gives none, and a bare LF stays inside its line.
        For Each strLine As String In strText.Split(
            New String() {vbCrLf},
            StringSplitOptions.RemoveEmptyEntries)
            ' Each line reads '<timestamp>: <indent><text>'.
            lstLines.Add(strPrefix & ": " & New String(" "c, intIndentSize) & strLine)
        Next
    End Sub

    Private Shared Function GetLogFile(dtNow As Date) As String
        If Not Directory.Exists(m_strLogFilePath) Then
            Directory.CreateDirectory(m_strLogFilePath)
        End If

        Dim strCurrentLogFile As String =
            System.IO.Path.Combine(m_strLogFilePath, m_strLogFileBaseName & ".log")
        Dim fiLogFile As New FileInfo(strCurrentLogFile)
        ' Rotation starts only once the current file exists and has reached the limit.
        If fiLogFile.Exists AndAlso fiLogFile.Length >= MAX_LOG_FILE_SIZE Then
            ' Perform log file rotation
            For intIndex As Integer = NUM_LOG_HISTORY - 2 To 0 Step -1
                ' Indices run from 8 down to 0 so each file is copied onward before its own slot
                ' is overwritten: (8) to (9), ..., (1) to (2), then the current file to (1). The
                ' old (9) is lost.
                If intIndex = 0 Then
                    File.Copy(
                        System.IO.Path.Combine(
                            m_strLogFilePath, m_strLogFileBaseName & ".log"),
                        System.IO.Path.Combine(
                            m_strLogFilePath, m_strLogFileBaseName & " (1).log"),
                        True)
                Else
                    ' Missing numbers are skipped.
                    If File.Exists(
                        System.IO.Path.Combine(
                            m_strLogFilePath,
                            m_strLogFileBaseName & " (" & intIndex & ").log")) Then
                        File.Copy(
                            System.IO.Path.Combine(
                                m_strLogFilePath,
                                m_strLogFileBaseName & " (" & intIndex & ").log"),
                            System.IO.Path.Combine(
                                m_strLogFilePath,
                                m_strLogFileBaseName & " (" & intIndex + 1 & ").log"),
                            True)
                    End If
                End If
            Next

            ' Delete old log file
            fiLogFile.Delete()
        End If

        ' After a rotation the base file has been deleted, so the append that follows creates it
        ' anew.
        Return strCurrentLogFile
    End Function

End Class
