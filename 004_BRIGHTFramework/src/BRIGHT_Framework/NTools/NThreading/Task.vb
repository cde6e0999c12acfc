' Runs one delegate on its own background thread and keeps its return value or exception for later
' reading. Monitor calls mStart and passes itself. When the delegate finishes, whether it succeeds
' or fails, mExecute reports back through Monitor.mRelease, which updates the monitor's counters.
Namespace BRIGHT_Framework.NTools.NThreading
Public Class Task
    Public Delegate Function DMethod(ByVal iObjects As Object()) As Object 'Prototype

    Private _method As DMethod
    Private _paramaters As Object()
    Private _monitor As Monitor
    Private _thread As Threading.Thread
    Private _result As Object
    Private _exception As Exception

    Public Sub New(ByVal iMethod As DMethod, ByVal ParamArray iParamaters() As Object)
        _method = iMethod
        _paramaters = iParamaters
    End Sub

    Public Sub mStart(ByVal iMonitor As Monitor)
        _monitor = iMonitor
        _thread = New Threading.Thread(AddressOf mExecute)
        _thread.IsBackground = True
        _thread.Priority = Threading.ThreadPriority.BelowNormal
        _thread.Start()
    End Sub

    Private Sub mExecute()
        Try
            ' An exception is stored in _exception instead of being thrown, so the release below
            ' still runs, and after a failure pResult stays Nothing.
            _result = _method.Invoke(_paramaters)
        Catch ex As Exception
            _exception = ex
        End Try

        _monitor.mRelease(Me)
    End Sub

    Public ReadOnly Property pResult() As Object
        Get
            Return _result
        End Get
    End Property

    Public ReadOnly Property pException() As Exception
        Get
            Return _exception
        End Get
    End Property

End Class
End Namespace
