Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.Net
Imports System.Security.Cryptography.X509Certificates
Imports System.Text.RegularExpressions
Imports CyleVo

Namespace NCommunication
Public Class Connection

#Region "declarations"

    ''' <summary>
    ''' Matches four dot-separated groups of one to three digits anywhere in the text, so it checks
    ''' only the shape of an IPv4 address; mInitServer uses it to tell a host name from an address.
    ''' </summary>
    Private Const REGEX_IPADDRESS As String = "\b(\d{1,3}\.\d{1,3}\.\d{1,3}\.\d{1,3})\b"

    Private _serverAddress As String
    Private _serverPort As Integer
    ''' <summary>
    ''' Stays Nothing until a probe in mGetSSL gets an answer; True or False then records which
    ''' scheme answered and drives both the binding security mode and the endpoint scheme.
    ''' </summary>
    Private _serverSSL As Boolean?

    ''' <summary>
    ''' Shared by every service that mGetService creates, and mGetService rewrites its timeouts on
    ''' each call.
    ''' </summary>
    Private _binding As BasicHttpBinding
    Private _endpoint As EndpointAddress

#End Region

#Region "properties"

    ''' <summary>
    ''' True only when some probe succeeded; when False the binding and endpoint still exist but
    ''' fall back to plain http without security.
    ''' </summary>
    Public ReadOnly Property pIsAvailable() As Boolean
        Get
            Return _serverSSL.HasValue
        End Get
    End Property

#End Region

#Region "constructors"

    Public Sub New(ByVal iAddress As String, ByVal iPort As Integer)
        'set parameters
        _serverAddress = iAddress
        _serverPort = iPort

        'init
        mInitCertificate()
        ' The order matters: the certificate policy is installed before mInitServer probes over
        ' https, and mInitBinding and mInitEndpoint both read the address and SSL state that
        ' mInitServer settles.
        mInitServer()
        mInitBinding()
        mInitEndpoint()
    End Sub

#End Region

#Region "public methods"

    ''' <summary>
    ''' Timeouts are given in seconds, and a missing value takes a default of one minute, or ten
    ''' minutes for receive. For example, iTimeoutSend = 30 gives a 30 second send timeout, which
    ''' replaces the five minutes set in mInitBinding.
    ''' </summary>
    Public Function mGetService(ByVal iTimeoutOpen As Integer?,
                                ByVal iTimeoutReceive As Integer?,
                                ByVal iTimeoutSend As Integer?,
                                ByVal iTimeoutClose As Integer?) As NService.Service
        Dim service As NService.Service = Nothing

        'set timeouts
        _binding.OpenTimeout = If(Not iTimeoutOpen.HasValue, New TimeSpan(0, 1, 0), New TimeSpan(0, 0, iTimeoutOpen))
        _binding.ReceiveTimeout = If(Not iTimeoutReceive.HasValue, New TimeSpan(0, 10, 0), New TimeSpan(0, 0, iTimeoutReceive))
        _binding.SendTimeout = If(Not iTimeoutSend.HasValue, New TimeSpan(0, 1, 0), New TimeSpan(0, 0, iTimeoutSend))
        _binding.CloseTimeout = If(Not iTimeoutClose.HasValue, New TimeSpan(0, 1, 0), New TimeSpan(0, 0, iTimeoutClose))

        'create webservice
        service = New NService.Service(_binding, _endpoint)

        'return
        Return service
    End Function

#End Region

#Region "private methods"

    Private Sub mInitCertificate()
        Policy.mInit()
    End Sub

    Private Sub mInitServer()
        Try
            'talk to ppp_peer
            If mIsIp(_serverAddress, "0.0.0.0") Then _serverAddress = "ppp_peer"

            'get ssl
            _serverSSL = mGetSSL(_serverAddress, _serverPort)
            ' Stop at the first round that answers; only an address that is not in dotted form
            ' gets a second round through DNS.
            If _serverSSL.HasValue Then Exit Sub

            'determine whether url instead of ipaddress was used
            ' - then resolve the ip address and retry to get ssl; a name that resolves to no ipv4
            '   address is kept
            If Not Regex.Match(_serverAddress, REGEX_IPADDRESS).Success Then
                ' mGetIP returns Nothing when DNS fails or lists no IPv4 address, so in that case
                ' the name is kept and probed again.
                _serverAddress = If(mGetIP(_serverAddress), _serverAddress)
                _serverSSL = mGetSSL(_serverAddress, _serverPort)
            End If

        Catch ex As Exception
            ' On any error the exception is logged and the constructor goes on with whatever
            ' address and SSL state were set so far.
            Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
    End Sub

    Private Sub mInitBinding()
        'init binding
        _binding = New BasicHttpBinding

        'set properties
        _binding.Security.Mode = If(_serverSSL.HasValue AndAlso _serverSSL, BasicHttpSecurityMode.Transport, BasicHttpSecurityMode.None)
        ' Security is Transport only when a probe succeeded over https; a failed or plain http
        ' probe leaves the binding without security.
        _binding.SendTimeout = New TimeSpan(0, 5, 0)
        ' About 600 MB; MaxBufferSize must equal MaxReceivedMessageSize in the default buffered
        ' transfer mode.
        _binding.MaxReceivedMessageSize = 600000000
        _binding.MaxBufferPoolSize = 600000000
        _binding.MaxBufferSize = 600000000

    End Sub

    Private Sub mInitEndpoint()
        Dim endpointuri As String = ""

        'add schema
        endpointuri &= If(_serverSSL.HasValue AndAlso _serverSSL, "https://", "http://")

        'add server and port       
        endpointuri &= _serverAddress & ":" & _serverPort & "/"

        'create endpointaddress
        _endpoint = New EndpointAddress(endpointuri)
    End Sub

    ''' <summary>
    ''' Resolves a host name through DNS and returns the last entry whose text contains a dot, which
    ''' is how IPv4 entries are told apart from IPv6 ones.
    ''' </summary>
    Private Function mGetIP(ByVal iAddress As String) As String
        Dim dnsinfo As IPHostEntry
        Dim ipaddress As IPAddress
        Dim ipactual As String
        Dim result As String = Nothing

        Try
            'get dns information based on address
            dnsinfo = System.Net.Dns.GetHostEntry(iAddress)

            'select last address with ipv4 format
            For Each ipaddress In dnsinfo.AddressList
                ipactual = ipaddress.ToString
                If Not ipactual.Contains(".") Then Continue For
                result = ipactual
            Next

        Catch ex As Exception
            ' Lookup failures are logged and yield Nothing.
            Log.mWrite(NEnums.EState.FAILED, ex)
        End Try

        'return
        Return result
    End Function

    ''' <summary>
    ''' Tries the stored preference and its opposite in turn, three times each, so there are six
    ''' probes at most. The first state that answers wins and is written back to
    ''' Settings.pSSLEnabled, so later connections start with it. If every probe times out, this
    ''' takes about a minute.
    ''' </summary>
    Private Function mGetSSL(ByVal iAddress As String, ByVal iPort As Integer) As Boolean?
        Dim result As Boolean? = Nothing
        Dim ssllist As IList(Of Boolean)
        Dim sslstate As Boolean

        'set list of sslstates to try
        ssllist = New List(Of Boolean)
        ssllist.Add(Settings.pSSLEnabled)
        ssllist.Add(Not Settings.pSSLEnabled)
        ssllist.Add(Settings.pSSLEnabled)
        ssllist.Add(Not Settings.pSSLEnabled)
        ssllist.Add(Settings.pSSLEnabled)
        ssllist.Add(Not Settings.pSSLEnabled)

        'test sslstates
        For Each sslstate In ssllist
            'method for retieving if ssl is enabled
            If Not mIsAvailable(iAddress, iPort, sslstate) Then Continue For

            'update result
            result = sslstate
            Exit For
        Next

        'update setting
        If result.HasValue Then Settings.pSSLEnabled = result

        'return
        Return result
    End Function

    ''' <summary>
    ''' Reports whether a GET to the server root returned a successful response; an error status,
    ''' timeout or bad URI raises an exception that is logged and leaves False.
    ''' </summary>
    Private Function mIsAvailable(ByVal iAddress As String, ByVal iPort As Integer, ByVal iSSL As Boolean) As Boolean
        Dim result As Boolean = False
        Dim uri As String
        Dim request As HttpWebRequest
        Dim response As HttpWebResponse

        Try
            'create uri
            uri = If(iSSL, "https://", "http://")
            uri &= iAddress & ":" & iPort & "/"

            'create web-request
            request = HttpWebRequest.Create(uri)
            ' Ten seconds per attempt, given in milliseconds.
            request.Timeout = 10000

            'get response
            response = request.GetResponse
            Using response
                response.Close()
            End Using

            'success
            result = True

        Catch ex As UriFormatException
            Log.mWrite(NEnums.EState.FAILED, ex)
        Catch ex As WebException
            Log.mWrite(NEnums.EState.FAILED, ex)
        Catch ex As Exception
            Log.mWrite(NEnums.EState.FAILED, ex)
        End Try

        'return
        Return result
    End Function

    ''' <summary>
    ''' True only when both strings parse as IP addresses and are equal; any parse error gives
    ''' False.
    ''' </summary>
    Private Function mIsIp(ByVal iValueA As String, ByVal iValueB As String) As Boolean
        Dim result As Boolean = False

        Try
            'convert
            Dim ipA As IPAddress = IPAddress.Parse(iValueA)
            Dim ipB As IPAddress = IPAddress.Parse(iValueB)

            'compare
            result = ipA.Equals(ipB)

        Catch ex As Exception
            'do nothing
        End Try

        'return
        Return result
    End Function

#End Region

End Class
End Namespace
