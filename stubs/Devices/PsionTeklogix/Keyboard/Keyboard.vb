' Stand-in for PsionTeklogix.Keyboard.Keyboard (Psion Teklogix Mobile Devices SDK).
Namespace PsionTeklogix.Keyboard
    ''' <summary>
    ''' The keyboard of the device.
    ''' </summary>
    Public Class Keyboard
        ''' <summary>
        ''' The trigger ID of a key: its key code.
        ''' </summary>
        Public Shared Function TranslateToTriggerID(iKey As Key) As Integer
            Return CInt(iKey)
        End Function
    End Class
End Namespace
