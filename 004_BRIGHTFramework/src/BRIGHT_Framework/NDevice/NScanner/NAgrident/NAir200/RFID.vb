Imports CyleVo
Imports BRIGHT_Framework.NWindows.NForms.NTemplates
Imports PsionTeklogix.Keyboard
Imports Agrident
Namespace BRIGHT_Framework.NDevice.NScanner.NAgrident.NAir200
''' <summary>
''' Wraps the reader as a Scanner that reads one tag per trigger press. The constructor builds the
''' reader and trigger control, then runs one turn-on and turn-off cycle, which leaves the trigger
''' unregistered. mTurnOn maps the trigger keys to TRIGGER_NAME, and trigger events then open or
''' close the reader port. A received message deregisters the trigger, closes the port and passes
''' the tag type and number to mRaiseEvent, so a further read needs another mTurnOn.
''' </summary>
Public Class RFID : Inherits Scanner
#Region " Variables "
    Private Const TRIGGER_NAME As String = "DalnoRaRfid"

    Private WithEvents _reader As Agrident.RFIDReader
    Private WithEvents _triggerControl As PsionTeklogix.Trigger.TriggerControl

    Private _triggerKeys() As PsionTeklogix.Keyboard.Key
    Private _triggerFlags As UInt32
#End Region

#Region " Constructor "
    Public Sub New()
        Try
            ' The trigger control must exist before mInitTest, because mTurnOn and mTurnOff use
            ' it.
            mInitReader()
            mInitTrigger()
            mInitTest()
        Catch ex As Exception
            ' mCleanup releases whichever of the two objects was created before the failure, and
            ' the exception then leaves the constructor.
            Log.mWrite(NEnums.EState.FAILED, ex)
            mCleanup()
            Throw ex
        End Try
    End Sub
#End Region

#Region " Trigger "
    Private Sub hOnTrigger(ByVal iSender As Object, ByVal iEventArgs As PsionTeklogix.Trigger.TriggerEvent) Handles _triggerControl.triggerEvent
        ' The flags are compared for equality: exactly 2 opens the port and exactly 1 closes it.
        ' Any other value, including a combination of both bits, changes nothing.
        If iEventArgs.EventFlags = 2UI Then _reader.PortOpen = True
        If iEventArgs.EventFlags = 1UI Then _reader.PortOpen = False
    End Sub
#End Region

#Region " Reader "
    Private Sub hOnScan() Handles _reader.MsgReceived
        ' Deregistering before closing the port stops further trigger presses from reopening it
        ' while the tag is reported.
        mTriggerDeRegister()
        _reader.PortOpen = False
        mRaiseEvent(_reader.TagTypeString, _reader.TagNumberString)
    End Sub
#End Region

#Region " Methods "
    Public Overrides Sub mTurnOn(Optional ByVal iAllDecoders As Boolean = False, Optional ByVal iExecutingForm As Base = Nothing)
        ' Both parameters are ignored.
        mTriggerRegister()
    End Sub

    Public Overrides Sub mTurnOff()
        mTriggerDeRegister()
    End Sub
#End Region

#Region " Init Reader "
    Private Sub mInitReader()
        _reader = New Agrident.RFIDReader(CType(1, Agrident.RFIDReader.ReaderModelId))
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
            ' Clearing the existing consumers first keeps a repeated mTurnOn from registering
            ' twice.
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
    ''' <summary>
    ''' Every consumer the control reports is removed, not only TRIGGER_NAME. Each step has its own
    ''' Try, so one failure does not skip the remaining steps.
    ''' </summary>
    Private Sub mTriggerDeRegister()
        Try
            Dim vConsumers = New ArrayList()
            _triggerControl.GetRegisteredConsumers(vConsumers)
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
    ''' <summary>
    ''' The null checks let this run from the constructor when only some objects were created.
    ''' </summary>
    Private Sub mCleanup()
        If _triggerControl IsNot Nothing Then
            _triggerControl.Dispose()
            _triggerControl = Nothing
        End If

        If _reader IsNot Nothing Then
            _reader.Clear()
            _reader = Nothing
        End If
    End Sub
#End Region

End Class
End Namespace
