' Stand-in for OpenNETCF.WindowsMobile.RadioType (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.WindowsMobile
    ''' <summary>
    ''' Kind of radio.
    ''' </summary>
    Public Enum RadioType
        WiFi
        Bluetooth
        Phone
    End Enum
End Namespace
