' Stand-in for Microsoft.WindowsCE.Forms.SystemSettings (.NET Compact Framework): the platform is a
' Windows Mobile (Pocket PC) device.
Namespace Microsoft.WindowsCE.Forms
    ''' <summary>
    ''' Settings of the device.
    ''' </summary>
    Public Class SystemSettings
        ''' <summary>
        ''' The Windows CE platform of the device.
        ''' </summary>
        Public Shared ReadOnly Property Platform As WinCEPlatform
            Get
                Return WinCEPlatform.PocketPC
            End Get
        End Property
    End Class
End Namespace
