' Stand-in for PsionTeklogix.Keyboard.Key (Psion Teklogix Mobile Devices SDK): a key code of the
' device; callers give the codes as numbers.
Namespace PsionTeklogix.Keyboard
    ''' <summary>
    ''' A key of the device by its code.
    ''' </summary>
    Public Enum Key
        None = 0
    End Enum
End Namespace
