' Stand-in for OpenNETCF.Net.ConnectionMode (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.Net
    ''' <summary>
    ''' How ConnectionManager.Connect runs: Synchronous returns when the outcome is known.
    ''' </summary>
    Public Enum ConnectionMode
        Synchronous
    End Enum
End Namespace
