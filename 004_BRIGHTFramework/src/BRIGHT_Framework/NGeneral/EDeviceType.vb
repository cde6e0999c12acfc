Namespace BRIGHT_Framework.NGeneral
    ''' <summary>
    ''' The kind of device the framework runs on.
    ''' </summary>
    Public Enum EDeviceType
        MOBILE = 0
    End Enum
End Namespace
