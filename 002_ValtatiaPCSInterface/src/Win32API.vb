Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Windows API calls used by the program. Sleep and GetTickCount are the framework's own
''' equivalents, so they also work where kernel32 is not there; the window enumeration falls back
''' to the running processes where user32 is not there; FindWindow, SetWindowPos and ShowCursor need Windows.
''' </summary>
Public NotInheritable Class Win32API

    Public Delegate Function EnumWindowsProc(ByVal hWnd As Integer, ByVal lParam As Integer) As Boolean

    Public Shared Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>Milliseconds since the system started.</summary>
    Public Shared Function GetTickCount() As Long
        Return Environment.TickCount And Integer.MaxValue
    End Function

    Public Declare Auto Function FindWindow Lib "user32.dll" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Public Declare Function SetWindowPos Lib "user32.dll" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function ShowCursor Lib "user32.dll" (ByVal bShow As Integer) As Integer
    Private Declare Function NativeEnumWindows Lib "user32.dll" Alias "EnumWindows" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Boolean
    Private Declare Auto Function NativeGetWindowText Lib "user32.dll" Alias "GetWindowText" (ByVal hWnd As Integer, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Private Declare Auto Function NativeGetClassName Lib "user32.dll" Alias "GetClassName" (ByVal hWnd As Integer, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer

    Private Shared Function NoUser32(ex As Exception) As Boolean
        Return TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
    End Function

    ''' <summary>
    ''' Calls lpEnumFunc for each top-level window. Where user32 is not there (Mono on Linux) each
    ''' running process stands for its window, with the process ID as the handle.
    ''' </summary>
    Public Shared Function EnumWindows(ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Boolean
        Try
            Return NativeEnumWindows(lpEnumFunc, lParam)
        Catch ex As Exception When NoUser32(ex)
            For Each p In Process.GetProcesses()
                If Not lpEnumFunc(p.Id, lParam) Then Exit For
            Next
            Return True
        End Try
    End Function

    ''' <summary>The window's caption; without user32, the process's window title or else its name.</summary>
    Public Shared Function GetWindowText(ByVal hWnd As Integer, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
        Try
            Return NativeGetWindowText(hWnd, lpString, nMaxCount)
        Catch ex As Exception When NoUser32(ex)
            Dim strTitle As String = ""
            Try
                Using p = Process.GetProcessById(hWnd)
                    strTitle = If(String.IsNullOrEmpty(p.MainWindowTitle), p.ProcessName, p.MainWindowTitle)
                End Using
            Catch exProcess As ArgumentException
            End Try
            strTitle = Left(strTitle, Math.Max(0, nMaxCount - 1))
            lpString.Append(strTitle)
            Return strTitle.Length
        End Try
    End Function

    ''' <summary>The window's class name; without user32 there are no window classes and it is empty.</summary>
    Public Shared Function GetClassName(ByVal hWnd As Integer, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer
        Try
            Return NativeGetClassName(hWnd, lpClassName, nMaxCount)
        Catch ex As Exception When NoUser32(ex)
            Return 0
        End Try
    End Function

End Class

Public NotInheritable Class clsWin32

    <StructLayout(LayoutKind.Sequential)>
    Private Structure RECT
        Public Left As Integer
        Public Top As Integer
        Public Right As Integer
        Public Bottom As Integer
    End Structure

    <DllImport("user32.dll", EntryPoint:="GetWindowRect")>
    Private Shared Function NativeGetWindowRect(ByVal hWnd As IntPtr, ByRef lpRect As RECT) As Boolean
    End Function

    ''' <summary>The window's bounds on the screen, its frame included.</summary>
    Public Shared Function GetWindowRect(ByVal hWnd As IntPtr) As Rectangle
        Dim rct As RECT
        If Not NativeGetWindowRect(hWnd, rct) Then Throw New ComponentModel.Win32Exception()
        Return Rectangle.FromLTRB(rct.Left, rct.Top, rct.Right, rct.Bottom)
    End Function

End Class
