' Resolves the host name ppp_peer and treats its first address as the connected peer.
Imports System.Net.Sockets
Imports System.Net
Imports Microsoft.WindowsMobile.Status
Namespace BRIGHT_Framework.BS_Tools.BS_System
Public Class Cradle

    Public Shared Function mGetHostIp() As IPAddress
        Dim lResult As IPAddress = Nothing
        Try
            Dim ipEntry As IPHostEntry = Dns.GetHostEntry("ppp_peer")
            lResult = ipEntry.AddressList(0)
        Catch ex As Exception
        End Try
        Return lResult
    End Function

    Public Shared ReadOnly Property pIsConnected As Boolean
        Get
            Return (mGetHostIp() IsNot Nothing)
        End Get
    End Property


End Class
End Namespace
