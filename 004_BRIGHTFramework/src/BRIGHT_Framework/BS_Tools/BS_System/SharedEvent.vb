Imports System.Runtime.InteropServices
Imports BRIGHT_Framework.BS_Tools.BS_System
Namespace BRIGHT_Framework.BS_Tools.BS_System
''' <summary>
''' Wraps a named event shared between processes. A background thread polls it every 100 ms and
''' raises HSignaled when it is set.
''' </summary>
Public Class SharedEvent
    Implements IDisposable
    Private Enum EEventState As Integer
        PULSE = 1
        RESET = 2
        [SET] = 3
    End Enum

    Private Const EVENT_ALL_ACCESS As UInt32 = 2031619UI
    Private _thread As Threading.Thread = Nothing
    Private _event As IntPtr = IntPtr.Zero
    Private _afsluiten As Boolean = False

#Region "native.."
    <DllImport("coredll", EntryPoint:="CreateEvent", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function CreateEvent(ByVal lpEventAttributes As IntPtr, _
                    ByVal bManualReset As Boolean, _
                    ByVal bInitialState As Int32, _
                    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpszName As String) As IntPtr

    End Function


    <DllImport("coredll", EntryPoint:="OpenEvent", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function OpenEvent(ByVal dwDesiredAccess As IntPtr, _
            ByVal bInheritHandle As Boolean, _
             <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpName As String) As IntPtr

    End Function

    <DllImport("coredll", EntryPoint:="EventModify", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function EventModify(ByVal hEvent As IntPtr, ByVal dEvent As Int32) As Int32
    End Function

    <DllImport("coredll", EntryPoint:="CloseHandle", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function CloseHandle(ByVal hObject As IntPtr) As Int32
    End Function

    <DllImport("coredll", EntryPoint:="WaitForSingleObject", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
    Private Shared Function WaitForSingleObject(ByVal hHandle As IntPtr, ByVal dwMiliseconds As Int32) As Int32

    End Function
#End Region 'native..

    ''' <summary>
    ''' Opent event (indien deze bestaat)
    ''' </summary>
    ''' <param name="iNaam">Naam van het event</param>
    Public Sub New(ByVal iNaam As String)

        Dim mEventExists As Boolean = mExists(iNaam)
        ' Auto-reset and initially not signalled. With a name, CreateEvent opens the existing
        ' event if another process already made it, so all instances share one object.
        _event = CreateEvent(IntPtr.Zero, False, 0, iNaam)

        'Handler
        _thread = New Threading.Thread(AddressOf mEventHandler)
        _thread.Priority = Threading.ThreadPriority.Lowest
        _thread.IsBackground = True
        _thread.Start()

    End Sub

    ''' <summary>
    ''' Controleert of event bestaat
    ''' </summary>
    ''' <param name="iNaam">Naam van event</param>
    ''' <returns>True als event bestaat</returns>
    Public Shared Function mExists(ByVal iNaam As String)
        Dim mResult As Boolean = False
        Dim mEvent As IntPtr = CreateEvent(IntPtr.Zero, False, 0, iNaam)
        ' Creating an event that already exists sets a non-zero last error. Any non-zero value is
        ' taken as "exists".
        If Marshal.GetLastWin32Error <> 0 Then '0 als het object nieuw is. Anders anders is het reeds aangemaakt
            mResult = True
        End If
        ' The probe handle is closed right away. The event lives on only while other handles to it
        ' remain open.
        CloseHandle(mEvent)
        Return mResult
    End Function

    ''' <summary>
    ''' Stuur een pulse
    ''' </summary>
    Public Sub mRaise()
        If _event <> IntPtr.Zero Then
            ' Because the event is auto-reset, one waiting instance is released per set, so with
            ' several listeners only one of them gets HSignaled.
            EventModify(_event, EEventState.SET)
        End If
    End Sub

    Public Event HSignaled()

    ''' <summary>
    ''' Sluit het event af
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        ' The flag is set and the handler loop is waited for before the handle closes.
        _afsluiten = True
        If _thread IsNot Nothing AndAlso _thread IsNot Threading.Thread.CurrentThread Then
            _thread.Join()
        End If
        CloseHandle(_event)
    End Sub

    Private Sub mEventHandler()
        While Not _afsluiten
            Dim mEventStatus As Integer = WaitForSingleObject(_event, 100) '0 wanneer signaled geworden
            ' _afsluiten is checked again so that no HSignaled is raised once Dispose has begun.
            If mEventStatus = 0 And Not _afsluiten Then
                ' Handlers run on the background polling thread.
                RaiseEvent HSignaled()
            End If
        End While
    End Sub
End Class
End Namespace
