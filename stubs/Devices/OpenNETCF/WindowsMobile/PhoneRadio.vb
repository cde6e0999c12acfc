' Stand-in for OpenNETCF.WindowsMobile.PhoneRadio (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.WindowsMobile
    ''' <summary>
    ''' The phone (cellular) radio of the device.
    ''' </summary>
    Public Class PhoneRadio
        Inherits Radio

        Friend Sub New()
            MyBase.New(RadioType.Phone)
        End Sub
    End Class
End Namespace
