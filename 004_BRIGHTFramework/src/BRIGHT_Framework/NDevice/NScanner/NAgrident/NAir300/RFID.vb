Imports CyleVo
Imports BRIGHT_Framework.NToolbox
Imports BRIGHT_Framework.NWindows.NForms.NTemplates
Imports PsionTeklogix.Keyboard
Imports Agrident
Namespace BRIGHT_Framework.NDevice.NScanner.NAgrident.NAir300
''' <summary>
''' Drives the reader for continuous reading. Holding a trigger key opens the reader port, and
''' releasing it schedules the port to close TIMEOUT_SCANNER_OFF ms later. Each tag number is
''' reported at most once per RESCAN_AFTER window, using a dictionary of one-shot timers keyed by
''' tag number. When a call arrives off the thread of the form adopted at the first mTurnOn, it is
''' re-invoked on that form. mTurnOn creates and configures the reader once and registers the
''' trigger. mTurnOff cancels a pending off timer, deregisters the trigger and closes the port.
''' </summary>
Public Class RFID : Inherits Scanner
#Region " Variables "
    Private Const TRIGGER_NAME As String = "DalnoRaRfid"
    Private Const TIMEOUT_SCANNER_OFF As Integer = 3000
    Private Const RESCAN_AFTER As Integer = 4000 '4 sec

    Private WithEvents _reader As Agrident.RFIDReader
    Private WithEvents _triggerControl As PsionTeklogix.Trigger.TriggerControl

    Private _triggerKeys() As PsionTeklogix.Keyboard.Key
    Private _triggerFlags As UInt32

    ''' <summary>
    ''' Set while a tag is being handled. A re-entrant call on the form thread during that time
    ''' drops its tag.
    ''' </summary>
    Private _currentScanning As Boolean = False
    ''' <summary>
    ''' Set by the first mTurnOn that passes a form. It is used to marshal reader, timer and
    ''' turn-off calls onto that form's thread.
    ''' </summary>
    Private _form As Windows.Forms.Form = Nothing
    Private WithEvents _timerOff As Threading.Timer = Nothing
    Private _timerOffLock As New Object
    ''' <summary>
    ''' Maps each recently reported tag number to the timer that removes it after RESCAN_AFTER ms.
    ''' </summary>
    Private _scannedNumbers As New Generic.Dictionary(Of String, Threading.Timer)
    ''' <summary>
    ''' Set by trigger key down and cleared by key up or mTurnOff. It decides whether a read
    ''' restarts the off countdown.
    ''' </summary>
    Private _scanButtonPressed As Boolean = False
#End Region

#Region " Constructor "
    ''' <summary>
    ''' Only the trigger is set up here. The reader is created by the first mTurnOn.
    ''' </summary>
    Public Sub New()
        Try
            mInitTrigger()
        Catch ex As Exception
            Log.mWrite(NEnums.EState.FAILED, ex)
            mCleanup()
            Throw ex
        End Try
    End Sub
#End Region

#Region " Trigger "
    Private Sub hOnTrigger(ByVal iSender As Object, ByVal iEventArgs As PsionTeklogix.Trigger.TriggerEvent) Handles _triggerControl.triggerEvent
        ' These are bit tests, so one event carrying both bits runs the key-down branch and then
        ' the key-up branch.
        If (iEventArgs.EventFlags And 2UI) = 2UI Then 'Key Down
            _scanButtonPressed = True
            mTurnScannerOn()
        End If
        If (iEventArgs.EventFlags And 1UI) = 1UI Then 'Key Up
            _scanButtonPressed = False
            mTurnScannerOffTimeout()
        End If
    End Sub
#End Region

#Region " Reader "
    Private Sub hOnScan(ByVal tagInfo As RFIDReader.TAGINFOPTYPE) Handles _reader.TagdataReceived
        If _form IsNot Nothing AndAlso _form.InvokeRequired Then
            ' Re-enters this same handler on the form thread with the same tag data.
            _form.Invoke(New RFIDReader.TagdataReceivedEventHandler(AddressOf hOnScan), New Object() {tagInfo})
        Else
            If _currentScanning Then Exit Sub
            _currentScanning = True
            'Get tag info
            Dim vTagType As String = NToolbox.[Enum].mGetName(Of RFIDReader.TransponderType)(CType(tagInfo.TagType, RFIDReader.TransponderType))
            Dim vTagNumber As String = tagInfo.TagNumberString

            'Check timout
            SyncLock _scannedNumbers
                ' A duplicate is dropped. For example, a tag reported at 0 s is ignored at 2 s and
                ' reported again once its timer fires at 4 s.
                If (_scannedNumbers.ContainsKey(vTagNumber)) Then
                    _currentScanning = False
                    Exit Sub
                End If
                'Add tag to list
                Dim vTimer As New Threading.Timer(AddressOf hTimeoutRemove, vTagNumber, RESCAN_AFTER, Threading.Timeout.Infinite)
                _scannedNumbers.Add(vTagNumber, vTimer)
            End SyncLock

            mRaiseEvent(vTagType, vTagNumber)
            ' While the key is released, each read restarts the 3000 ms countdown. While the key
            ' is held, the port stays open.
            If _scanButtonPressed = False Then mTurnScannerOffTimeout()
            _currentScanning = False
        End If
    End Sub

    ''' <summary>
    ''' Any sound other than OK or FAILED plays nothing.
    ''' </summary>
    Public Overrides Sub mPlaySound(ByVal iSound As ESound)
        Select Case iSound
            Case ESound.OK
                _reader.PlaySound(CByte(1))
            Case ESound.FAILED
                _reader.PlaySound(CByte(2))
        End Select
    End Sub

    ''' <summary>
    ''' Runs on a pool thread. The ContainsKey check covers a tag that is no longer in the
    ''' dictionary, for example after mTurnScannerOn replaced it.
    ''' </summary>
    Private Sub hTimeoutRemove(ByVal iTag As Object)
        SyncLock _scannedNumbers
            If _scannedNumbers.ContainsKey(CStr(iTag)) Then
                _scannedNumbers(CStr(iTag)).Dispose()
                _scannedNumbers.Remove(CStr(iTag))
            End If
        End SyncLock
    End Sub

    Private Sub hTimerOff(ByVal iTimer As Object)
        ' Runs on a pool thread with the timer that fired: one that has been cancelled or replaced
        ' meanwhile does nothing.
        SyncLock _timerOffLock
            If _timerOff IsNot iTimer Then Exit Sub
            _timerOff.Dispose()
            _timerOff = Nothing
        End SyncLock
        ' This is called outside the lock. Invoke waits for the form thread, which could itself be
        ' waiting for _timerOffLock in mTurnOff or mTurnScannerOn.
        mTurnScannerOff()
    End Sub
#End Region

#Region " Methods "
    Public Overrides Sub mTurnOn(Optional ByVal iAllDecoders As Boolean = False, Optional ByVal iExecutingForm As Base = Nothing)
        Try
            If _form IsNot Nothing AndAlso _form.InvokeRequired Then
                ' Re-invokes this method on the form thread with both arguments boxed.
                _form.Invoke(New Action(Of Boolean, Base)(AddressOf mTurnOn), New Object() {iAllDecoders, iExecutingForm})
            Else
                ' An open port means the scanner is already on, so a repeated call does nothing.
                If _reader IsNot Nothing AndAlso _reader.PortOpen Then Exit Sub
                ' The first form passed stays in use until mCleanup clears it.
                If _form Is Nothing Then _form = iExecutingForm
                mInitReader()
                mTriggerRegister()
            End If
        Catch ex As Exception
            Log.mWrite(NEnums.EState.FAILED, ex)
            ' Any failure here releases the timer, trigger and reader, then rethrows.
            mCleanup()
            Throw ex
        End Try
    End Sub

    Public Overrides Sub mTurnOff()
        If _form IsNot Nothing AndAlso _form.InvokeRequired Then
            _form.Invoke(New Action(AddressOf mTurnOff))
        Else
            SyncLock _timerOffLock
                ' Cancels a pending off timer so that it cannot fire after the scanner is turned
                ' off.
                If _timerOff IsNot Nothing Then _timerOff.Dispose() : _timerOff = Nothing
            End SyncLock
            _scanButtonPressed = False
            mTriggerDeRegister()
            mTurnScannerOff()
        End If
    End Sub

    Public Overrides Function mContiniousReading() As Boolean
        Return True
    End Function
#End Region

#Region " Init Reader "
    Private Sub mInitReader()
        If _form IsNot Nothing AndAlso _form.InvokeRequired Then
            _form.Invoke(New Action(AddressOf mInitReader))
        Else
            ' The reader is created once and reused by later mTurnOn calls.
            If _reader IsNot Nothing Then Exit Sub
            _reader = New Agrident.RFIDReader(CType(8661, Agrident.RFIDReader.ReaderModelId), CType(1, Agrident.RFIDReader.ConnectionTypes))
            Dim verr As Integer = _reader.REG_check_registry_entries_AIR300()
            ' A non-zero check result leads to creating the entries. If that fails, it is only
            ' logged and setup continues.
            If verr <> 0 Then
                If _reader.REG_create_registry_entries_AIR300() = False Then Log.mWrite(NEnums.EState.FAILED, "Kan register instellingen voor AIR300 niet aanmaken")
            End If

            ' The port is opened just around reading configuration entry 51, which is written only
            ' when it differs from 14, and then closed again.
            _reader.PortOpen = True
            Dim vCurTriggerTimeout As Byte = 0
            _reader.GetCfg(CByte(51), vCurTriggerTimeout)
            If vCurTriggerTimeout <> 14 Then _reader.SetCfg(CByte(51), CByte(14), False)
            _reader.PortOpen = False
            mTurnScannerOff()
        End If
    End Sub
#End Region

#Region " Scanner On/Off "
    Private Sub mTurnScannerOn()
        If _form IsNot Nothing AndAlso _form.InvokeRequired Then
            _form.Invoke(New Action(AddressOf mTurnScannerOn))
        Else
            SyncLock _timerOffLock
                ' The key-down handler sets _scanButtonPressed before calling this, so an off
                ' countdown left over from the previous release is cancelled.
                If _scanButtonPressed AndAlso _timerOff IsNot Nothing Then _timerOff.Dispose() : _timerOff = Nothing
            End SyncLock
            SyncLock _scannedNumbers
                ' A fresh dictionary on each press lets a tag read during the previous press be
                ' reported again at once.
                _scannedNumbers = New Generic.Dictionary(Of String, Threading.Timer)
            End SyncLock
            _reader.PortOpen = True
        End If
    End Sub

    Private Sub mTurnScannerOff()
        If _form IsNot Nothing AndAlso _form.InvokeRequired Then
            _form.Invoke(New Action(AddressOf mTurnScannerOff))
        Else
            ' The port is closed on a separate thread. This one polls every 10 ms and pumps
            ' messages for at most 300 ms, so if closing takes longer it returns while the close
            ' thread is still running.
            Dim vThread As New Threading.Thread(AddressOf mTurnScannerOffThread)
            vThread.Start()
            Dim vTimeout As Date = Now.AddMilliseconds(300)
            While Not vThread.Join(10) AndAlso Date.Now < vTimeout
                NWindows.NForms.Handler.DoEvents()
            End While
        End If
    End Sub

    Private Sub mTurnScannerOffThread()
        If _reader IsNot Nothing AndAlso _reader.PortOpen Then _reader.PortOpen = False
    End Sub

    ''' <summary>
    ''' Each call replaces any pending timer, restarting the countdown. For example, a release at 0
    ''' s followed by a read at 2 s closes the port at 5 s.
    ''' </summary>
    Private Sub mTurnScannerOffTimeout()
        SyncLock _timerOffLock
            If _timerOff IsNot Nothing Then _timerOff.Dispose() : _timerOff = Nothing
            ' This constructor hands the timer itself to hTimerOff.
            _timerOff = New Threading.Timer(New Threading.TimerCallback(AddressOf hTimerOff))
            ' Arms the timer once, with no repeat.
            _timerOff.Change(TIMEOUT_SCANNER_OFF, Threading.Timeout.Infinite)
        End SyncLock
    End Sub
#End Region

#Region " Init Trigger "
    Private Sub mInitTrigger()
        'Init
        _triggerKeys = New PsionTeklogix.Keyboard.Key() {CType(90, PsionTeklogix.Keyboard.Key), CType(94, PsionTeklogix.Keyboard.Key), CType(95, PsionTeklogix.Keyboard.Key), CType(92, PsionTeklogix.Keyboard.Key), CType(93, PsionTeklogix.Keyboard.Key), CType(91, PsionTeklogix.Keyboard.Key)}
        _triggerFlags = 1794UI
        _triggerControl = New PsionTeklogix.Trigger.TriggerControl()
        _triggerControl.Initialize()
    End Sub
#End Region

#Region " Init Test "
    Private Sub mInitTest()
        mTurnOn()
        mTurnOff()
    End Sub
#End Region

#Region " Trigger Register "
    Private Sub mTriggerRegister()
        Try
            ' Clearing the existing consumers first keeps a repeated registration from adding
            ' duplicate mappings.
            mTriggerDeRegister()
            _triggerControl.RegisterConsumer(TRIGGER_NAME)
            For Each vKey In _triggerKeys
                _triggerControl.AddMapping(PsionTeklogix.Keyboard.Keyboard.TranslateToTriggerID(vKey), TRIGGER_NAME, _triggerFlags)
            Next
            _triggerControl.RegisterForEvents(TRIGGER_NAME)
        Catch ex As Exception
            Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
    End Sub
#End Region

#Region " Trigger De-Register "
    Private Sub mTriggerDeRegister()
        Try
            Dim vConsumers = New ArrayList()
            _triggerControl.GetRegisteredConsumers(vConsumers)
            ' Every registered consumer is removed, and each call is guarded on its own so one
            ' failure does not stop the rest.
            For Each vConsumer In vConsumers
                Try : _triggerControl.DeregisterFromEvents(CStr(vConsumer)) : Catch ex As Exception : End Try
                For Each vKey In _triggerKeys
                    Try : _triggerControl.RemoveMapping(PsionTeklogix.Keyboard.Keyboard.TranslateToTriggerID(vKey), CStr(vConsumer)) : Catch ex As Exception : End Try
                Next
                Try : _triggerControl.DeregisterConsumer(CStr(vConsumer)) : Catch ex As Exception : End Try
            Next
        Catch ex As Exception
            Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
    End Sub
#End Region

#Region " Cleanup "
    Private Sub mCleanup()
        If _form IsNot Nothing AndAlso _form.InvokeRequired Then
            _form.Invoke(New Action(AddressOf mCleanup))
        Else
            ' Clearing _form lets the next mTurnOn adopt its own executing form.
            If _form IsNot Nothing Then _form = Nothing
            If _timerOff IsNot Nothing Then _timerOff.Dispose() : _timerOff = Nothing
            If _triggerControl IsNot Nothing Then
                _triggerControl.Dispose()
                _triggerControl = Nothing
            End If
            If _reader IsNot Nothing Then
                _reader.Clear()
                _reader = Nothing
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
