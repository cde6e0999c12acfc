Namespace BRIGHT_Framework.NDevice.NSounds.NEnums
    ''' <summary>
    ''' The sounds Sounds.mPlay plays (Ok.wav, Warning.wav, Failed.wav).
    ''' </summary>
    Public Enum ESound
        OK = 0
        WARNING = 1
        FAILED = 2
    End Enum
End Namespace
