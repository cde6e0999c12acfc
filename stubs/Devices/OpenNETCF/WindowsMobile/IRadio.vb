' Stand-in for OpenNETCF.WindowsMobile.IRadio (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.WindowsMobile
    ''' <summary>
    ''' A radio of the device.
    ''' </summary>
    Public Interface IRadio
        ''' <summary>
        ''' Wi-Fi, Bluetooth or phone.
        ''' </summary>
        ReadOnly Property RadioType As RadioType

        ''' <summary>
        ''' On or off; setting it switches the radio.
        ''' </summary>
        Property RadioState As RadioState
    End Interface
End Namespace
