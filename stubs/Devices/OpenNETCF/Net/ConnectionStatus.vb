' Stand-in for OpenNETCF.Net.ConnectionStatus (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.Net
    ''' <summary>
    ''' State of a ConnectionManager.
    ''' </summary>
    Public Enum ConnectionStatus
        Unknown
        Connected
        ConnectionFailed
    End Enum
End Namespace
