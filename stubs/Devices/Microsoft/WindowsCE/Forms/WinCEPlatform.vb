' Stand-in for Microsoft.WindowsCE.Forms.WinCEPlatform (.NET Compact Framework).
Namespace Microsoft.WindowsCE.Forms
    ''' <summary>
    ''' Kind of Windows CE platform.
    ''' </summary>
    Public Enum WinCEPlatform
        Unknown
        PocketPC
    End Enum
End Namespace
