' Stand-in for OpenNETCF.WindowsMobile.RadioState (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.WindowsMobile
    ''' <summary>
    ''' State of a radio.
    ''' </summary>
    Public Enum RadioState
        Off
        [On]
    End Enum
End Namespace
