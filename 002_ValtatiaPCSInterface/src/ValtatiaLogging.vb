Namespace Global.Valtatia.Logging

    Public Enum LogLevel
        Debug
        Info
        Warning
        [Error]
    End Enum

    ''' <summary>
    ''' Receives the log entries at or above its level.
    ''' </summary>
    Public MustInherit Class LogListener
        Public ReadOnly Property Level As LogLevel

        Protected Sub New(objLevel As LogLevel)
            Level = objLevel
        End Sub

        Public MustOverride Sub Write(objLevel As LogLevel, strMessage As String, ex As Exception)
    End Class

    ''' <summary>
    ''' Writes the entries to "&lt;prefix&gt;.log" in a folder, through clsLogging (which keeps the
    ''' older files as "&lt;prefix&gt; (1).log" ...).
    ''' </summary>
    Public Class FileLogListener
        Inherits LogListener

        Public Sub New(objLevel As LogLevel, strFolder As String, strFilePrefix As String)
            MyBase.New(objLevel)
            Global.Valtatia.PCSInterface.clsLogging.Initialize(strFolder, strFilePrefix)
        End Sub

        Public Overrides Sub Write(objLevel As LogLevel, strMessage As String, ex As Exception)
            Global.Valtatia.PCSInterface.clsLogging.Log(objLevel.ToString().ToUpper() & " " & strMessage, ex)
        End Sub
    End Class

    ''' <summary>
    ''' The program's log: entries go to every listener added; with none they are dropped.
    ''' </summary>
    Public NotInheritable Class Log
        Private Shared ReadOnly m_lstListeners As New List(Of LogListener)

        Public Shared Sub AddListener(objListener As LogListener)
            SyncLock m_lstListeners
                m_lstListeners.Add(objListener)
            End SyncLock
        End Sub

        Public Shared Sub LogInfo(strMessage As String)
            Write(LogLevel.Info, strMessage, Nothing)
        End Sub

        Public Shared Sub LogError(strMessage As String, Optional ex As Exception = Nothing)
            Write(LogLevel.Error, strMessage, ex)
        End Sub

        Private Shared Sub Write(objLevel As LogLevel, strMessage As String, ex As Exception)
            SyncLock m_lstListeners
                For Each objListener In m_lstListeners
                    If objLevel >= objListener.Level Then objListener.Write(objLevel, strMessage, ex)
                Next
            End SyncLock
        End Sub
    End Class

End Namespace
