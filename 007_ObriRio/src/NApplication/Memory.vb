' Keeps one shared server client for the whole process, built from the settings on first use and
' reconnected whenever it is read while disconnected. After a successful connect, the GUID the
' client reports is written back to Settings.ini, so clients created later, in this run or the
' next, pass that GUID in.
Imports PeltaTix.NCommunication
Namespace NApplication
Public Class Memory

#Region "Fields - Private"

    Private Shared _client As Client

#End Region

#Region "Methods - Private"

    Private Shared Function mGetClient() As Client
        Dim result As Client = Nothing

        If _client Is Nothing Then
            _client = New Client(Settings.pServerAddress,
                                 Settings.pServerPort,
                                 Settings.pCredentailsUsername,
                                 Settings.pCredentailsPassword,
                                 Settings.pClientGUID,
                                 Settings.pClientDealer,
                                 Settings.pClientLicense,
                                 Settings.pClientProduct,
                                 Settings.pClientVersion)
        End If

        ' Every read of pClient may block on a connection attempt, and a failed attempt still
        ' returns the disconnected client.
        If _client.pIsConnected = False Then
            If _client.mConnect Then
                Settings.pClientGUID = _client.pClientGUID
            End If
        End If

        result = _client

        Return result
    End Function

#End Region

#Region "Properties - Public"

    Public Shared ReadOnly Property pClient As Client
        Get
            Return mGetClient()
        End Get
    End Property

#End Region

End Class
End Namespace
