' Stand-in for PsionTeklogix.Trigger.TriggerEvent (Psion Teklogix Mobile Devices SDK).
Namespace PsionTeklogix.Trigger
    ''' <summary>
    ''' A trigger press (EventFlags 2) or release (EventFlags 1).
    ''' </summary>
    Public Class TriggerEvent
        Inherits EventArgs

#Region "Fields"
        Private ReadOnly _eventFlags As UInteger
#End Region

        Friend Sub New(iEventFlags As UInteger)
            _eventFlags = iEventFlags
        End Sub

        ''' <summary>
        ''' What happened to the trigger.
        ''' </summary>
        Public ReadOnly Property EventFlags As UInteger
            Get
                Return _eventFlags
            End Get
        End Property
    End Class
End Namespace
