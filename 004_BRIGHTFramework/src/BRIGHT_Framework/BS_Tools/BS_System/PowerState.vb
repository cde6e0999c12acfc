' Listens for Windows CE power notifications through coredll: the constructor creates a message
' queue, registers it for every power notification kind and starts a lowest-priority background
' thread. That thread polls the queue every 100 ms, reads each message, decodes the 32-bit value
' at byte offset 4 and raises the matching POWER_ event. The events therefore fire on that
' background thread, not on the caller's. Dispose stops the thread first and only then unregisters
' and closes the queue, so no read runs on a released handle.
Imports System.Runtime.InteropServices
Namespace BRIGHT_Framework.BS_Tools.BS_System
Public Class PowerState
    Implements IDisposable
    'See msgq.h in Platform - programming api includes for Windows Mobile
    Private Structure MsgQOptions
        ''' <summary>
        ''' The field order and types must match the native queue-options layout, because
        ''' CreateMsgQueue reads this structure by reference; dwSize is filled in from
        ''' Marshal.SizeOf of the structure.
        ''' </summary>
        Dim dwSize As UInt32
        Dim dwFlags As UInt32
        Dim dwMaxMessages As UInt32
        Dim cbMaxMessage As UInt32
        Dim bReadAccess As Boolean
    End Structure

    'Request callbacks for power notifications - example code
    Const POWER_NOTIFY_ALL = -1 'All posible power notifications
    ''' <summary>
    ''' mExecute compares these values for equality against the decoded message value, so a message
    ''' matches an event only when it carries exactly one of these bits.
    ''' </summary>
    Const POWER_NOTIFY_ON = &H10000 'System on notification
    Const POWER_NOTIFY_OFF = &H20000 'System off notification
    Const POWER_NOTIFY_CRITICAL = &H40000 'System critical off notification
    Const POWER_NOTIFY_BOOT = &H80000 'System boot notification
    Const POWER_NOTIFY_IDLE = &H100000 'System idle notification
    Const POWER_NOTIFY_SUSPEND = &H200000 'System suspend notification
    Const POWER_NOTIFY_RESET = &H800000 'System reset notification
    Dim _queue As IntPtr = IntPtr.Zero 'Power message queue
    Dim _notifications As IntPtr = IntPtr.Zero 'Power notification registration
    Dim _thread As Threading.Thread = Nothing 'Listen thread
    ''' <summary>
    ''' Dispose sets this flag, which the listener loop reads without locking; Dispose also aborts
    ''' the thread, so shutdown does not rest on the flag alone.
    ''' </summary>
    Dim _done As Boolean = False 'Flag set to true to stop listening
    Public Event POWER_ON()
    Public Event POWER_OFF()
    Public Event POWER_CRITICAL()
    Public Event POWER_BOOT()
    Public Event POWER_IDLE()
    Public Event POWER_SUSPEND()
    Public Event POWER_RESET()

    <DllImport("coredll", EntryPoint:="RequestPowerNotifications", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function RequestPowerNotifications(ByVal hMsgQ As IntPtr, ByVal Flags As Integer) As IntPtr
    End Function

    <DllImport("coredll", EntryPoint:="StopPowerNotifications", ExactSpelling:=True, SetLastError:=True)> _
    Private Shared Function StopPowerNotifications(ByVal hNotif As IntPtr) As Boolean
    End Function

    <DllImport("coredll", EntryPoint:="CloseMsgQueue", ExactSpelling:=True, SetLastError:=True)> _
    Private Shared Function CloseMsgQueue(ByVal hMsgQ As IntPtr) As Boolean
    End Function

    <DllImport("coredll", EntryPoint:="WaitForSingleObject", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function WaitForSingleObject(ByVal hHandle As IntPtr, ByVal wait As Integer) As UInt32
    End Function

    <DllImport("coredll", EntryPoint:="CreateMsgQueue", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function CreateMsgQueue(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef name As String, ByRef options As MsgQOptions) As IntPtr
    End Function

    <DllImport("coredll", EntryPoint:="ReadMsgQueue", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function ReadMsgQueue(ByVal hMsgQ As IntPtr, ByVal lpBuffer As Byte(), ByVal cbBufSize As UInt32, ByRef lpNumRead As UInt32, ByVal dwTimeout As Int32, ByRef pdwFlags As UInt32) As [Boolean]
    End Function

    Public Sub New()
        'Set up Messaage queue
        Dim power_queue_options As MsgQOptions = New MsgQOptions()
        power_queue_options.dwFlags = 0
        power_queue_options.dwMaxMessages = 20
        power_queue_options.cbMaxMessage = 10000
        power_queue_options.bReadAccess = True
        power_queue_options.dwSize = CType(Marshal.SizeOf(power_queue_options), UInt32)
        ' bReadAccess True gives this process the read end that mExecute polls, and
        ' RequestPowerNotifications then has the system post its power messages into that same
        ' queue.
        _queue = CreateMsgQueue("Power", power_queue_options)
        'Set up power notifications
        _notifications = RequestPowerNotifications(_queue, POWER_NOTIFY_ALL)
        'Call code to listen on queue and execute proper callbacks on delegate
        _thread = New Threading.Thread(AddressOf mExecute)
        ' As a background thread at lowest priority, the listener never keeps the process alive
        ' and yields to other work.
        _thread.Priority = Threading.ThreadPriority.Lowest
        _thread.IsBackground = True
        _thread.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _done = True
        ' Abort reaches a thread blocked in ReadMsgQueue's unlimited wait, which _done alone
        ' cannot end; Join then makes sure the thread has left the queue before the handles below
        ' are closed.
        _thread.Abort()
        _thread.Join()
        If _notifications <> IntPtr.Zero Then
            StopPowerNotifications(_notifications)
            _notifications = IntPtr.Zero
        End If
        If _queue <> IntPtr.Zero Then
            CloseMsgQueue(_queue)
            _queue = IntPtr.Zero
        End If
    End Sub

    Private Sub mExecute()
        ' data(10000) holds 10001 bytes, one more than cbMaxMessage, so any queued message fits.
        Dim data(10000) As Byte
        Dim flags As UInt32 = 0
        Dim realcount As UInt32 = 0
        Dim result As UInt32 = 0
        Dim PowerState As UInt32
        Try
            While (Not _done)
                ' The 100 ms timeout lets the loop re-check _done; a result of 0 means a message
                ' is waiting.
                result = WaitForSingleObject(_queue, 100)
                If result = 0 Then
                    ' The timeout of -1 waits without limit, but the wait above has already
                    ' signalled a message, so the read returns at once; realcount and flags are
                    ' not checked.
                    ReadMsgQueue(_queue, data, CType(data.Length, UInt32), realcount, -1, flags)
                    ' Bytes 4 to 7 of the message are taken as the notification value, and bytes 0
                    ' to 3 are skipped.
                    PowerState = ConvertByteArray(data, 4)
                    Select Case PowerState
                        Case POWER_NOTIFY_ON
                            RaiseEvent POWER_ON()
                        Case POWER_NOTIFY_OFF
                            RaiseEvent POWER_OFF()
                        Case POWER_NOTIFY_CRITICAL
                            RaiseEvent POWER_CRITICAL()
                        Case POWER_NOTIFY_BOOT
                            RaiseEvent POWER_BOOT()
                        Case POWER_NOTIFY_IDLE
                            RaiseEvent POWER_IDLE()
                        Case POWER_NOTIFY_SUSPEND
                            RaiseEvent POWER_SUSPEND()
                        Case POWER_NOTIFY_RESET
                            RaiseEvent POWER_RESET()
                    End Select
                End If
            End While
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Little-endian decode: the bytes 01 02 00 00 at the offset give 1 + 2*256 = 513. The caller
    ''' must make sure that offset+3 lies inside the array.
    ''' </summary>
    Private Function ConvertByteArray(ByVal iBytes As Byte(), ByVal iOffset As Integer) As UInt32
        Dim result As UInt32 = 0
        result += iBytes(iOffset)
        result += iBytes(iOffset + 1) * 256
        result += iBytes(iOffset + 2) * 65536
        result += iBytes(iOffset + 3) * 16777216
        Return result
    End Function
End Class
End Namespace
