''' <summary>
''' Creates and tracks a primary efficiency form and, depending on the secondary display mode, a
''' secondary form placed on the first non-primary monitor found. The constructor turns full screen
''' on and runs ReconfigureScreens. That routine picks the screens, creates or tears down the forms,
''' shows them and sets the secondary form's FullScreen. FormClosed handlers keep the form fields in
''' step with the windows: closing the secondary only clears its field, while closing the primary
''' also closes the secondary and ends the application. Dispose and the finalizer share one teardown
''' routine, which unhooks the handlers before closing each form.
''' </summary>
Public Class clsDisplayManager
    Implements IDisposable

#Region "Members"

    Public Enum ScreenMode
        FullScreen
        ScreenEnableMode
        DisplaySecondaryMode
    End Enum

    Public Enum DisplaySecondaryMode
        Automatic
        Enabled
        Disabled
    End Enum

    Private m_blnDisposed As Boolean
    Private m_frmPrimary As frmProductLineEfficiency
    Private m_frmSecondary As frmProductLineEfficiencySecondary

    Public Property PrimaryScreen As Screen
    Public Property SecondaryScreen As Screen
    Private m_blnFullScreen As Boolean
    ''' <summary>
    ''' Defaults to Enabled, so a secondary form is created at construction even on a single
    ''' monitor, where SecondaryScreen stays Nothing.
    ''' </summary>
    Private m_enmDisplaySecondaryMode As DisplaySecondaryMode = DisplaySecondaryMode.Enabled
#End Region

#Region "Properties"

    Public ReadOnly Property PrimaryForm As frmProductLineEfficiency
        Get
            Return m_frmPrimary
        End Get
    End Property

    Public ReadOnly Property SecondaryForm As frmProductLineEfficiencySecondary
        Get
            Return m_frmSecondary
        End Get
    End Property

#End Region

#Region "Constructor/Destructor"

    Public Sub New()
        m_blnFullScreen = True
        ReconfigureScreens()
    End Sub

    Protected Overrides Sub Finalize()
        Destructor()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' The secondary is torn down before the primary, and each form has its own Try so a failure on
    ''' one still lets the other be released. Handlers are removed before Close so that
    ''' PrimaryFormClosed, which calls Application.Exit, does not run during teardown.
    ''' </summary>
    Private Sub Destructor()
        'Dispose of the display forms
        Try
            If m_frmSecondary IsNot Nothing Then
                RemoveHandler m_frmSecondary.FormClosed, AddressOf SecondaryFormClosed
                m_frmSecondary.Hide()
                m_frmSecondary.Close()
                m_frmSecondary.Dispose()
                m_frmSecondary = Nothing
            End If
        Catch eXcept As Exception
            ' So many unexplained and un-explainable InvalidOperationExceptions thrown on FormClose!
            ' Ignore these for the moment...
        End Try
        Try
            If m_frmPrimary IsNot Nothing Then
                RemoveHandler m_frmPrimary.FormClosed, AddressOf PrimaryFormClosed
                m_frmPrimary.Hide()
                m_frmPrimary.Close()
                m_frmPrimary.Dispose()
                m_frmPrimary = Nothing
            End If
        Catch eXcept As Exception
            ' So many unexplained and un-explainable InvalidOperationExceptions thrown on FormClose!
            ' Ignore these for the moment...
        End Try
    End Sub

#End Region

    Public Sub StartAdverts()
        If m_frmSecondary Is Nothing Then Exit Sub
    End Sub


    Public Sub ShowPrimaryForm(frmPrimaryForm As frmProductLineEfficiency)
        If m_frmPrimary Is Nothing Then Exit Sub
    End Sub

    Public Sub ShowSecondaryForm(frmSecondaryForm As Form)
        If m_frmSecondary Is Nothing Then Exit Sub
    End Sub

    Public Sub UpdateStatusDisplay()

    End Sub

    Public Sub LockScreen()

    End Sub

    Public Sub UnlockScreen()

    End Sub

    Private Sub EventHandlerAppConfigChanged()
        ReconfigureScreens()
    End Sub

    ''' <summary>
    ''' Also called on configuration changes, so it must tolerate repeated calls. Forms are created
    ''' only when their field is Nothing, and existing ones are reused, so a second call does not
    ''' attach extra FormClosed handlers.
    ''' </summary>
    Private Sub ReconfigureScreens()
        Try
            PrimaryScreen = Screen.PrimaryScreen
            SecondaryScreen = Nothing
            ' Takes the first non-primary screen in AllScreens order. With three monitors only one
            ' extra is used; with one monitor SecondaryScreen remains Nothing.
            For Each oScreen As Screen In Screen.AllScreens
                If Not oScreen.Primary Then
                    SecondaryScreen = oScreen
                    Exit For
                End If
            Next
        Catch eXcept As Exception
            Throw
        End Try

        Try
            If m_frmPrimary Is Nothing Then
                m_frmPrimary = New frmProductLineEfficiency
                AddHandler m_frmPrimary.FormClosed, AddressOf PrimaryFormClosed
            End If
            Select Case m_enmDisplaySecondaryMode
                ' Automatic follows the hardware. If the second monitor is unplugged and screens
                ' are reconfigured, the secondary form is disposed; if it is plugged back in, a
                ' new one is created.
                Case DisplaySecondaryMode.Automatic
                    If SecondaryScreen IsNot Nothing Then
                        If m_frmSecondary Is Nothing Then
                            m_frmSecondary = New frmProductLineEfficiencySecondary
                            AddHandler m_frmSecondary.FormClosed, AddressOf SecondaryFormClosed
                        End If
                    Else
                        ' The handler is removed before Close so SecondaryFormClosed does not also
                        ' dispose and clear the field mid-sequence.
                        If m_frmSecondary IsNot Nothing Then
                            RemoveHandler m_frmSecondary.FormClosed, AddressOf SecondaryFormClosed
                            m_frmSecondary.Close()
                            m_frmSecondary.Dispose()
                            m_frmSecondary = Nothing
                        End If
                    End If

                Case DisplaySecondaryMode.Enabled
                    If m_frmSecondary Is Nothing Then
                        m_frmSecondary = New frmProductLineEfficiencySecondary
                        AddHandler m_frmSecondary.FormClosed, AddressOf SecondaryFormClosed
                    End If
                Case DisplaySecondaryMode.Disabled
                    If m_frmSecondary IsNot Nothing Then
                        RemoveHandler m_frmSecondary.FormClosed, AddressOf SecondaryFormClosed
                        m_frmSecondary.Close()
                        m_frmSecondary.Dispose()
                        m_frmSecondary = Nothing
                    End If
            End Select
        Catch eXcept As Exception
            Throw
        End Try

        Try
            ' The primary is shown unconditionally, because the creation step above guarantees
            ' m_frmPrimary is set by this point.
            m_frmPrimary.Show()
            If m_frmSecondary IsNot Nothing Then m_frmSecondary.Show()
        Catch eXcept As Exception
            Throw
        End Try
        If m_blnFullScreen Then
            If m_frmSecondary IsNot Nothing Then
                m_frmSecondary.FullScreen = SecondaryScreen
            End If
        Else
            If m_frmSecondary IsNot Nothing Then
                m_frmSecondary.FullScreen = Nothing
            End If
        End If
        If m_frmSecondary IsNot Nothing Then m_frmSecondary.FullScreen = SecondaryScreen
    End Sub

    ''' <summary>
    ''' Closing the primary ends the application. The secondary is closed first, which raises
    ''' SecondaryFormClosed to dispose it and clear its field before Application.Exit runs.
    ''' </summary>
    Private Sub PrimaryFormClosed(sender As Object, e As FormClosedEventArgs)
        If m_frmSecondary IsNot Nothing Then
            m_frmSecondary.Close()
        End If

        If m_frmPrimary IsNot Nothing Then
            RemoveHandler m_frmPrimary.FormClosed, AddressOf PrimaryFormClosed
            m_frmPrimary.Dispose()
            m_frmPrimary = Nothing
        End If

        Application.Exit()

    End Sub

    ''' <summary>
    ''' Only the secondary is released here and the primary keeps running. A later
    ''' ReconfigureScreens in Enabled or Automatic mode creates a fresh secondary form.
    ''' </summary>
    Private Sub SecondaryFormClosed(sender As Object, e As FormClosedEventArgs)
        If m_frmSecondary IsNot Nothing Then
            RemoveHandler m_frmSecondary.FormClosed, AddressOf SecondaryFormClosed
            m_frmSecondary.Dispose()
            m_frmSecondary = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The flag turns repeated Dispose calls into no-ops, and SuppressFinalize stops the finalizer
    ''' from running Destructor a second time.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not m_blnDisposed Then
            Destructor()
            GC.SuppressFinalize(Me)
            m_blnDisposed = True
        End If
    End Sub

End Class
