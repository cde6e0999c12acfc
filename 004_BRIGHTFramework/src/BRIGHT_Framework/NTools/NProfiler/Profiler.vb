Namespace BRIGHT_Framework.NTools.NProfiler
''' <summary>
''' Times the span from construction to Dispose and writes the elapsed time and name to debug
''' output. Each line is indented by the nesting depth on the current thread.
''' </summary>
Public Class Profiler
  Implements IDisposable

  ''' <summary>
  ''' Shared by all instances and threads, keyed by ManagedThreadId. Every access is under SyncLock.
  ''' </summary>
  Private Shared TABS As IDictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)

  Public Sub New(iName As String)
    _name = iName
    _stopwatch = New Stopwatch
    _stopwatch.Start()

    mIncrease()
  End Sub

  Private _name As String
  Private _stopwatch As Stopwatch

  Public Sub Dispose() Implements IDisposable.Dispose
    _stopwatch.Stop()
    ' The depth is lowered before the tabs are written, so the outermost profiler prints none and
    ' one nested inside prints one. Dispose must run on the constructing thread.
    Debug.Write(New String(ControlChars.Tab, mDecrease))
    Debug.WriteLine(_stopwatch.Elapsed.ToString & " > " & _name)

    GC.SuppressFinalize(Me)
  End Sub

  ''' <summary>
  ''' Increases the counter for this thread
  ''' </summary>
  Private Sub mIncrease()
    Dim lThreadId As Integer = System.Threading.Thread.CurrentThread.ManagedThreadId
    SyncLock TABS
      If TABS.ContainsKey(lThreadId) Then
        TABS(lThreadId) = TABS(lThreadId) + 1
      Else
        TABS.Add(lThreadId, 1)
      End If
    End SyncLock
  End Sub

  ''' <summary>
  ''' Decreases the counter for this thread
  ''' </summary>
  Private Function mDecrease() As Integer
    Dim lReturn As Integer = 0
    Dim lThreadId As Integer = System.Threading.Thread.CurrentThread.ManagedThreadId
    SyncLock TABS
      ' A thread with no entry gets 0 tabs.
      If TABS.ContainsKey(lThreadId) Then
        TABS(lThreadId) = TABS(lThreadId) - 1
        lReturn = TABS(lThreadId)
      End If
    End SyncLock
    Return lReturn
  End Function

End Class
End Namespace
