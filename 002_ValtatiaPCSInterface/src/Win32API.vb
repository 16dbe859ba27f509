Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Windows API calls used by the program. Sleep and GetTickCount are the framework's own
''' equivalents, so they also work where kernel32 is not there; the window and cursor functions
''' are user32's and need Windows.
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
    Public Declare Function EnumWindows Lib "user32.dll" (ByVal lpEnumFunc As EnumWindowsProc, ByVal lParam As Integer) As Boolean
    Public Declare Auto Function GetWindowText Lib "user32.dll" (ByVal hWnd As Integer, ByVal lpString As StringBuilder, ByVal nMaxCount As Integer) As Integer
    Public Declare Auto Function GetClassName Lib "user32.dll" (ByVal hWnd As Integer, ByVal lpClassName As StringBuilder, ByVal nMaxCount As Integer) As Integer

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
