Imports System.Data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Scratch databases on the SQL Server stand-in (started by the test command), made from the
''' shipped base-table scripts.
''' </summary>
Public Module TestDatabase
    Public Function ConnectionString(strDatabase As String) As String
        Return "Data Source=127.0.0.1," & If(Environment.GetEnvironmentVariable("SQLSERVER_PORT"), "1433") & ";Initial Catalog=" & strDatabase & ";User ID=pcs;Password=pcs;"
    End Function

    Public Sub Execute(strDatabase As String, strSql As String)
        Using cn As New SqlConnection(ConnectionString(strDatabase)), cmd As New SqlCommand(strSql, cn)
            cn.Open()
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Function Scalar(strDatabase As String, strSql As String) As Object
        Using cn As New SqlConnection(ConnectionString(strDatabase)), cmd As New SqlCommand(strSql, cn)
            cn.Open()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>A new, empty database; with strScript, made from that shipped script (PCS or SMS).</summary>
    Public Function Create(strDatabase As String, Optional strScript As String = Nothing) As String
        Execute("mysql", "DROP DATABASE IF EXISTS " & strDatabase)
        Execute("mysql", "CREATE DATABASE " & strDatabase)
        If strScript IsNot Nothing Then Execute(strDatabase, File.ReadAllText(Path.Combine(LabelFiles.Folder, strScript & ".sql")))
        Return ConnectionString(strDatabase)
    End Function
End Module

''' <summary>
''' Answers the program's modal messages while a test's action runs: each message's text is kept
''' and the message closed with its first button.
''' </summary>
Public Class MessageCatcher
    Implements IDisposable

    Public ReadOnly Property Messages As New List(Of String)
    Private WithEvents m_tmr As New Timer With {.Interval = 100}

    Public Sub New()
        m_tmr.Start()
    End Sub

    Private Sub m_tmr_Tick(sender As Object, e As EventArgs) Handles m_tmr.Tick
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) TypeOf x Is Valtatia.PCSInterface.frmShowMessage).ToList()
            Messages.Add(f.Controls("lblMessage").Text)
            f.DialogResult = If(f.Controls.ContainsKey("btnYes"), DialogResult.Yes, DialogResult.OK)
        Next
        ' The framework's own message box (MessageBox.Show) is a form too: caption and text are kept, a question is answered Yes (or OK).
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(f)))
            f.DialogResult = If(f.Controls.OfType(Of Button)().Any(Function(b) b.Text = "Yes"), DialogResult.Yes, DialogResult.OK)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmr.Dispose()
    End Sub
End Class

''' <summary>
''' Answers each dialog the program opens while a test's action runs, once, with the given action.
''' </summary>
Public Class DialogDriver
    Implements IDisposable

    Private ReadOnly m_actAnswer As Action(Of Form)
    Private ReadOnly m_lstAnswered As New List(Of Form)
    Private WithEvents m_tmr As New Timer With {.Interval = 200}

    Public Sub New(actAnswer As Action(Of Form))
        m_actAnswer = actAnswer
        m_tmr.Start()
    End Sub

    Private Sub m_tmr_Tick(sender As Object, e As EventArgs) Handles m_tmr.Tick
        ' Only the topmost dialog takes input: one that opens another while loading is answered after it.
        Dim f = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.Modal AndAlso x.Visible)
        If f Is Nothing OrElse m_lstAnswered.Contains(f) Then Return
        m_lstAnswered.Add(f)
        m_actAnswer(f)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_tmr.Dispose()
    End Sub
End Class
