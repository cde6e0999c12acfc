' Stand-in for OpenNETCF.Net.RasConnState (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.Net
    ''' <summary>
    ''' State of a dial-up connection.
    ''' </summary>
    Public Enum RasConnState
        Disconnected
        Connected
    End Enum
End Namespace
