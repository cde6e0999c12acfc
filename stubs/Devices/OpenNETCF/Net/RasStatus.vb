' Stand-in for the status of an OpenNETCF.Net.RasEntry (OpenNETCF Smart Device Framework).
Namespace OpenNETCF.Net
    ''' <summary>
    ''' The state of a dial-up connection.
    ''' </summary>
    Public Class RasStatus
        ''' <summary>
        ''' Connected or not.
        ''' </summary>
        Public Property State As RasConnState = RasConnState.Disconnected
    End Class
End Namespace
