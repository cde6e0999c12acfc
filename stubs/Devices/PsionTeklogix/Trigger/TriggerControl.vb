' Stand-in for PsionTeklogix.Trigger.TriggerControl (Psion Teklogix Mobile Devices SDK). The
' trigger service of the device is shared by all controls of the process: consumers are registered
' by name, trigger IDs are mapped to them, and the control that registered a consumer for events
' receives its trigger presses. There are no trigger keys here: a caller presses or releases one
' with TriggerControl.mTrigger (the stand-in for a finger on the trigger).
Namespace PsionTeklogix.Trigger
    ''' <summary>
    ''' Access to the trigger service.
    ''' </summary>
    Public Class TriggerControl
        Implements IDisposable

#Region "Consts"
        ' EventFlags of a press and of a release.
        Private Const FLAG_UP As UInteger = 1UI
        Private Const FLAG_DOWN As UInteger = 2UI
#End Region

#Region "Fields"
        ' Consumer name -> trigger ID -> mapping flags.
        Private Shared ReadOnly _mappings As New Dictionary(Of String, Dictionary(Of Integer, UInteger))
        ' Consumer name -> the control that receives its events.
        Private Shared ReadOnly _listeners As New Dictionary(Of String, TriggerControl)
        Private _initialized As Boolean
#End Region

#Region "Events"
        ''' <summary>
        ''' A mapped trigger of a consumer registered for events by this control was pressed or
        ''' released.
        ''' </summary>
        Public Event triggerEvent(iSender As Object, iEventArgs As Global.PsionTeklogix.Trigger.TriggerEvent)
#End Region

#Region "Methods"
        ''' <summary>
        ''' Connects to the trigger service.
        ''' </summary>
        Public Sub Initialize()
            _initialized = True
        End Sub

        ''' <summary>
        ''' Registers a consumer name.
        ''' </summary>
        Public Sub RegisterConsumer(iName As String)
            SyncLock _mappings
                mCheck()
                If _mappings.ContainsKey(iName) Then Throw New ArgumentException("Consumer already registered: " & iName)
                _mappings.Add(iName, New Dictionary(Of Integer, UInteger))
            End SyncLock
        End Sub

        ''' <summary>
        ''' Maps a trigger to a consumer.
        ''' </summary>
        Public Sub AddMapping(iTriggerId As Integer, iName As String, iFlags As UInteger)
            SyncLock _mappings
                mConsumer(iName)(iTriggerId) = iFlags
            End SyncLock
        End Sub

        ''' <summary>
        ''' Removes the mapping of a trigger to a consumer.
        ''' </summary>
        Public Sub RemoveMapping(iTriggerId As Integer, iName As String)
            SyncLock _mappings
                If Not mConsumer(iName).Remove(iTriggerId) Then Throw New ArgumentException("Trigger not mapped: " & iTriggerId)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Makes this control receive the consumer's trigger events.
        ''' </summary>
        Public Sub RegisterForEvents(iName As String)
            SyncLock _mappings
                mConsumer(iName)
                _listeners(iName) = Me
            End SyncLock
        End Sub

        ''' <summary>
        ''' Stops the consumer's trigger events.
        ''' </summary>
        Public Sub DeregisterFromEvents(iName As String)
            SyncLock _mappings
                mConsumer(iName)
                If Not _listeners.Remove(iName) Then Throw New ArgumentException("Consumer not registered for events: " & iName)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Removes a consumer with its mappings.
        ''' </summary>
        Public Sub DeregisterConsumer(iName As String)
            SyncLock _mappings
                mConsumer(iName)
                _mappings.Remove(iName)
                _listeners.Remove(iName)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Adds the names of the registered consumers to iConsumers.
        ''' </summary>
        Public Sub GetRegisteredConsumers(iConsumers As ArrayList)
            SyncLock _mappings
                mCheck()
                iConsumers.AddRange(_mappings.Keys.ToArray())
            End SyncLock
        End Sub

        ''' <summary>
        ''' Releases the control; its consumers receive no more events.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            SyncLock _mappings
                For Each lName As String In _listeners.Where(Function(tPair) tPair.Value Is Me).Select(Function(tPair) tPair.Key).ToList()
                    _listeners.Remove(lName)
                Next
            End SyncLock
            _initialized = False
        End Sub

        ''' <summary>
        ''' Presses (iDown) or releases the trigger of a key: every consumer that maps its trigger
        ''' ID gets the event on the control registered for its events.
        ''' </summary>
        Public Shared Sub mTrigger(iKey As Global.PsionTeklogix.Keyboard.Key, iDown As Boolean)
            Dim lTriggerId As Integer = Global.PsionTeklogix.Keyboard.Keyboard.TranslateToTriggerID(iKey)
            Dim lControls As List(Of TriggerControl)

            SyncLock _mappings
                lControls = _listeners.Where(Function(tPair) _mappings(tPair.Key).ContainsKey(lTriggerId)).Select(Function(tPair) tPair.Value).ToList()
            End SyncLock

            For Each lControl As TriggerControl In lControls
                lControl.mRaise(New Global.PsionTeklogix.Trigger.TriggerEvent(If(iDown, FLAG_DOWN, FLAG_UP)))
            Next
        End Sub
#End Region

#Region "Private Methods"
        Private Sub mRaise(iEventArgs As Global.PsionTeklogix.Trigger.TriggerEvent)
            RaiseEvent triggerEvent(Me, iEventArgs)
        End Sub

        Private Sub mCheck()
            If Not _initialized Then Throw New InvalidOperationException("TriggerControl is not initialized.")
        End Sub

        Private Function mConsumer(iName As String) As Dictionary(Of Integer, UInteger)
            mCheck()
            If Not _mappings.ContainsKey(iName) Then Throw New ArgumentException("Consumer not registered: " & iName)
            Return _mappings(iName)
        End Function
#End Region
    End Class
End Namespace
