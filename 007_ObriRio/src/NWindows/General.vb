' A form that runs a routine on a worker thread and collects every exception that thread or the
' user raises. mStart stores the arguments, shows the form and starts mRoutineThread, which calls
' the overridable mRoutine. Subclasses run individual steps through mExecute, which updates a
' State object and records failures in the shared _exceptions list. Once that list is non-empty,
' later steps are skipped by default. The cancel button aborts the thread and reveals the close
' button. Any code on the worker thread that touches controls goes through Invoke.
Imports CyleVo
Imports ValteVio
Imports BRIGHT_Framework.BS_Tools

Imports ObriRio.NControllers
Imports ObriRio.NEnums
Imports ObriRio.NControls

Namespace NWindows
Public Class General

    ''' <summary>
    ''' mStart replaces this list with the caller's list, which may be Nothing, so the steps check
    ''' for Nothing before use.
    ''' </summary>
    Private _arguments As IList(Of String) = New List(Of String)
    ''' <summary>
    ''' Both the UI thread and the worker thread add to this list, each time under a SyncLock on the
    ''' list itself.
    ''' </summary>
    Private _exceptions As IList(Of Exception) = New List(Of Exception)
    Private _cancel As Boolean = False
    ''' <summary>
    ''' Starts True and becomes False only through the close button or the pRunning setter.
    ''' </summary>
    Private _running As Boolean = True
    Private _tests As New Test
    ''' <summary>
    ''' Stays Nothing until mStart runs, which is why hOnCancel checks it before aborting.
    ''' </summary>
    Private _thread As Threading.Thread

    ''' <summary>
    ''' Serves both as the step signature for mExecute and as the callback used to marshal calls
    ''' back to the UI thread.
    ''' </summary>
    Public Delegate Sub dMethod()


#Region "State"

    Public ReadOnly Property pArguments() As IList(Of String)
        Get
            Return _arguments
        End Get
    End Property

    Public ReadOnly Property pExceptions() As IList(Of Exception)
        Get
            Return _exceptions
        End Get
    End Property

    Public Property pRunning() As Boolean
        Get
            Return _running
        End Get
        Set(ByVal value As Boolean)
            _running = value
        End Set
    End Property

    Public ReadOnly Property pTests() As Test
        Get
            Return _tests
        End Get
    End Property

    Public ReadOnly Property pCancel() As Boolean
        Get
            Return _cancel
        End Get
    End Property

#End Region

#Region "Events"

    Private Sub hOnLoad(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Call mInitVersion()
        Call mInitTranslation()
    End Sub

    ''' <summary>
    ''' Disabling the button first stops a second click. Adding the exception makes any later
    ''' mExecute call with the default iSkipException mark its step FAILED instead of running it.
    ''' </summary>
    Private Sub hOnCancel(ByVal sender As Object, ByVal e As EventArgs) Handles wBtnCancel.Click
        wBtnCancel.Enabled = False
        Call Log.mWrite(CyleVo.NEnums.EState.WARNING, "Process is canceled.")
        SyncLock _exceptions
            _exceptions.Add(New Exception("Process canceled"))
        End SyncLock
        _cancel = True
        If _thread IsNot Nothing Then
            Try
                ' Every exception the abort raises here is swallowed so that cancelling always
                ' goes on to show the close button.
                _thread.Abort()
            Catch ex As Threading.ThreadAbortException

            Catch ex As Threading.ThreadStateException

            Catch ex As Exception

            End Try
        End If
        Call mShowClose()
    End Sub

    Private Sub hOnClose(ByVal sender As Object, ByVal e As EventArgs) Handles wBtnClose.Click
        _running = False
    End Sub

    Private Sub hOnClick(ByVal iSender As Object, ByVal iEventArgs As System.EventArgs) Handles Me.Click
        Call mFocus()
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' DoEvents lets the form paint before the worker starts, so the window is visible while the
    ''' routine runs.
    ''' </summary>
    Public Sub mStart(ByVal iArguments As IList(Of String))
        _arguments = iArguments
        Me.Show()
        Application.DoEvents()
        _thread = New Threading.Thread(AddressOf mRoutineThread)
        _thread.Start()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Empty here. Overrides run on the worker thread, so UI updates must be marshalled the way
    ''' mShowClose does it.
    ''' </summary>
    Protected Overridable Sub mRoutine()

    End Sub

    ''' <summary>
    ''' Example: after one earlier failure, _exceptions.Count is 1, so with iSkipException True the
    ''' step is set to FAILED without iMethod being invoked. Passing False runs it anyway. A thrown
    ''' exception is stored rather than rethrown, so the caller moves on to the next step.
    ''' </summary>
    Protected Overridable Sub mExecute(ByVal iState As State, ByVal iMethod As dMethod,
                              Optional ByVal iSkipException As Boolean = True)
        Try
            If iSkipException = True AndAlso _exceptions.Count > 0 Then
                iState.pState = EState.FAILED
                Exit Sub
            End If
            iState.pState = EState.RUNNING
            iMethod.Invoke()
            iState.pState = EState.COMPLETED
        Catch ex As Exception
            iState.pState = EState.FAILED
            SyncLock _exceptions
                _exceptions.Add(ex)
            End SyncLock
        End Try
    End Sub

    Protected Overridable Sub mStepInitialize()
        ' The list must contain exactly "wifi", and the match is case-sensitive. mStepFinalize
        ' uses the same test, so it turns WiFi off only when this turned it on.
        If _arguments IsNot Nothing AndAlso _arguments.Contains("wifi") Then
            BRIGHT_Framework.NDevice.NConnection.Manager.mTurnWifi(BRIGHT_Framework.NDevice.NConnection.Manager.EState.ON)
        End If
    End Sub

    Protected Overridable Sub mStepFinalize()
        If _arguments IsNot Nothing AndAlso _arguments.Contains("wifi") Then
            BRIGHT_Framework.NDevice.NConnection.Manager.mTurnWifi(BRIGHT_Framework.NDevice.NConnection.Manager.EState.OFF)
        End If
    End Sub

    Protected Sub mShowClose()
        ' When called from the worker thread, this re-invokes itself on the UI thread before
        ' touching the button.
        If Me.InvokeRequired Then
            Me.Invoke(New dMethod(AddressOf Me.mShowClose))
        Else
            wBtnClose.Visible = True
        End If
    End Sub

    Protected Sub mFocus()
        Try
            ' Toggling WindowState and TopMost and then sending the form back and to the front
            ' forces the window to the foreground. Failures are logged, not thrown.
            If Me.InvokeRequired = True Then
                Me.Invoke(New dMethod(AddressOf Me.mFocus))
            Else
                Me.WindowState = Windows.Forms.FormWindowState.Normal
                Me.WindowState = Windows.Forms.FormWindowState.Maximized
                Me.TopMost = False
                Me.TopMost = True
                Me.SendToBack()
                Me.BringToFront()
                Me.Focus()
                wBtnClose.Focus()
            End If
        Catch ex As Exception
            Call Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
        End Try
    End Sub

    Private Sub mInitVersion()
        wLblHeaderRight.Text = BS_System.Application.pVersion
    End Sub

    Private Sub mInitTranslation()
        wLblHeaderCenter.Text = Language.BRIGHT_NET_TITLE
        wBtnCancel.Text = Language.GENERAL_CANCEL
        wBtnClose.Text = Language.GENERAL_EXIT
    End Sub

    Private Sub mRoutineThread()
        ' This catch stores and logs anything mRoutine throws, so the worker thread never ends
        ' with an unhandled exception.
        Try
            mRoutine()
        Catch ex As Exception
            SyncLock _exceptions
                _exceptions.Add(ex)
            End SyncLock
            Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
        End Try
    End Sub

#End Region

End Class
End Namespace
