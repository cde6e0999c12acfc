Namespace BRIGHT_Framework.NTools.NSystem
''' <summary>
''' Monitor semaphoor
''' </summary>
Public Class [Lock]
    Implements IDisposable
    Private _disposed As Boolean = False

    Private _stream As IO.FileStream

    ''' <summary>
    ''' Stel semaphoor in
    ''' </summary>
    Public Sub New()
        mInitStream()
    End Sub

#Region "IDisposable Support"
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Closing the stream releases the lock file for other processes. Later calls do nothing.
        If Not _disposed Then
            If Not _stream Is Nothing Then
                _stream.Close()
                _stream = Nothing
            End If
        End If
        _disposed = True
    End Sub
#End Region
    ''' <summary>
    ''' Open a stream to the file
    ''' This will fail if another process is using the file
    ''' </summary>
    Private Sub mInitStream()
        ' FileShare.None makes the open exclusive within this process, the byte-range lock for
        ' other processes too (Mono enforces share modes only inside one process). A second holder
        ' fails on one of them, the exception is swallowed, and _stream stays Nothing, so pHasLock
        ' is False. pCurrentFolder is concatenated directly, so it must end with a path separator.
        Try
            ' Open the file as a stream
            _stream = New IO.FileStream(BRIGHT_Framework.BS_Tools.BS_System.Application.pCurrentFolder & "lock.dat", IO.FileMode.OpenOrCreate, IO.FileAccess.ReadWrite, IO.FileShare.None)
            _stream.Lock(0, 1)
        Catch ex As System.Exception
            If Not _stream Is Nothing Then _stream.Close()
            _stream = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Check whether we have the lock
    ''' </summary>
    Public ReadOnly Property pHasLock() As Boolean
        Get
            ' If the stream is opened, we have the lock
            Return Not _stream Is Nothing
        End Get
    End Property

End Class
End Namespace
