Namespace BRIGHT_Framework.NTools.NThreading
''' <summary>
''' Runs queued tasks on their own threads, at most _max at once. A dispatcher thread started by
''' mStart hands them out.
''' </summary>
Public Class Monitor

    Private _max As Integer
    Private _tasks As IDictionary(Of Task, Boolean)
    Private _thread As Threading.Thread

    ''' <summary>
    ''' Initialiseer monitor
    ''' </summary>
    ''' <param name="iMax">Maximum aantal gelijktijdige threads</param>
    Public Sub New(ByVal iMax As Integer)
        _max = iMax
        ' The value is False while a task waits and True once it has been handed to a thread.
        _tasks = New Dictionary(Of Task, Boolean)
    End Sub

    Private _countAll As Integer
    ''' <summary>
    ''' Aantal aan te starten methods
    ''' </summary>
    Public ReadOnly Property pCountAll() As Integer
        Get
            Return _countAll
        End Get
    End Property

    Public ReadOnly Property pCountOpen() As Integer
        Get
            ' Added minus finished, which includes running tasks. For example, 5 added and 2
            ' finished gives 3.
            Return _countAll - _countReady
        End Get
    End Property

    Private _countRunning As Integer
    ''' <summary>
    ''' Aantal actieve threads.
    ''' Deze dienen gedefinieerd te worden bij Me.New()
    ''' </summary>
    Public ReadOnly Property pCountRunning() As Integer
        Get
            Return _countRunning
        End Get
    End Property

    Private _countReady As Integer
    ''' <summary>
    ''' Aantal tasks die klaar zijn
    ''' </summary>
    Public ReadOnly Property pCountReady() As Integer
        Get
            Return _countReady
        End Get
    End Property

    Public Sub mAdd(ByVal iMethod As Task.DMethod, ByVal ParamArray iParamaters() As Object)
        Dim mTask As New Task(iMethod, iParamaters)

        SyncLock Me
            ' A task added after the dispatcher has exited is only started by another mStart.
            _tasks.Add(mTask, False)
            _countAll += 1
        End SyncLock
    End Sub

    ''' <summary>
    ''' Start meerdere threads asynchroon
    ''' </summary>
    ''' <remarks>Dit valt/staat bij de MaxThreads. Indien deze op 1 staat, zijn er nog altijd 2 threads actief.
    '''          Deze blijft wachten op 100ms en kijkt dan of de &apos;enige&apos; thread afgehandeld is: De Thread injectie.</remarks>
    Public Sub mStart(Optional ByVal iAsync As Boolean = True)
        _thread = New Threading.Thread(AddressOf mExecute)
        _thread.IsBackground = True
        _thread.Priority = Threading.ThreadPriority.BelowNormal
        _thread.Start()

        ' With iAsync False, the caller blocks, polling every 100 ms, until every added task has
        ' released.
        If Not iAsync Then
            While pCountOpen > 0
                Threading.Thread.Sleep(100)
            End While
        End If
    End Sub

    Public Sub mRelease(ByVal iTask As Task)
        ' Called from task threads. The lock keeps the counters consistent with mExecute.
        SyncLock Me
            _countRunning -= 1
            _countReady += 1
        End SyncLock
    End Sub

    ''' <summary>
    ''' Start meerdere threads en blijf wachten tot alles opgehaald is
    ''' </summary>
    Private Sub mExecute()
        While 1 = 1
            Dim mTask As Task = Nothing
            SyncLock Me
                ' At the limit, no task is taken and the dispatcher sleeps 100 ms before checking
                ' again.
                If _countRunning < _max Then
                    mTask = (From mKeyValuePair In _tasks
                             Where Not mKeyValuePair.Value
                             Select mKeyValuePair.Key).FirstOrDefault

                    If mTask Is Nothing Then
                        ' The dispatcher ends once every task has started, not when they have
                        ' finished.
                        Exit While
                    End If

                    ' Marking and counting inside the same lock stops a task being started twice.
                    _tasks(mTask) = True
                    _countRunning += 1
                End If
            End SyncLock

            If Not mTask Is Nothing Then
                mTask.mStart(Me)
            Else
                Threading.Thread.Sleep(100)
            End If
        End While
    End Sub

    ''' <summary>
    ''' Results come in the dictionary's enumeration order. A task that threw or has not finished
    ''' gives Nothing.
    ''' </summary>
    Public Function mGetResults() As IList(Of Object)
        Dim mResult As IList(Of Object) = New List(Of Object)

        SyncLock Me
            For Each mTaskKeyValuePair In _tasks
                mResult.Add(mTaskKeyValuePair.Key.pResult)
            Next
        End SyncLock

        Return mResult
    End Function

End Class
End Namespace
