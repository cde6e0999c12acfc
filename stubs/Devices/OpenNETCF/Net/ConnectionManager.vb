' Stand-in for OpenNETCF.Net.ConnectionManager (OpenNETCF Smart Device Framework): maps an address
' to a destination and connects to it with a real TCP connection.
Imports System.Net.Sockets

Namespace OpenNETCF.Net
    ''' <summary>
    ''' Connects the device to the host of an address.
    ''' </summary>
    Public Class ConnectionManager
#Region "Fields"
        Private _status As ConnectionStatus = ConnectionStatus.Unknown
#End Region

#Region "Properties"
        ''' <summary>
        ''' The outcome of the last Connect.
        ''' </summary>
        Public ReadOnly Property Status As ConnectionStatus
            Get
                Return _status
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' The destination of an address: a URL, or a host name (then http, port 80).
        ''' </summary>
        Public Function MapUrl(iUrl As String) As Uri
            If iUrl.Contains("://") Then Return New Uri(iUrl)
            Return New Uri("http://" & iUrl)
        End Function

        ''' <summary>
        ''' Opens a TCP connection to the destination's host and port; Status tells the outcome.
        ''' </summary>
        Public Sub Connect(iDestination As Uri, iExclusive As Boolean, iMode As ConnectionMode)
            Try
                Using lClient As New TcpClient()
                    lClient.Connect(iDestination.Host, iDestination.Port)
                End Using
                _status = ConnectionStatus.Connected
            Catch lEx As SocketException
                _status = ConnectionStatus.ConnectionFailed
            End Try
        End Sub
#End Region
    End Class
End Namespace
