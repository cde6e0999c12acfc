' Stand-in for OpenNETCF.Net.RasEntry (OpenNETCF Smart Device Framework): an entry of the RAS
' phone book. This machine has no dial-up device, so dialling fails.
Namespace OpenNETCF.Net
    ''' <summary>
    ''' A dial-up connection of the phone book.
    ''' </summary>
    Public Class RasEntry
#Region "Fields"
        Private ReadOnly _phoneNumber As String
        Private ReadOnly _status As New RasStatus()
#End Region

        Friend Sub New(iPhoneNumber As String)
            _phoneNumber = iPhoneNumber
        End Sub

#Region "Properties"
        ''' <summary>
        ''' The number the entry dials.
        ''' </summary>
        Public ReadOnly Property PhoneNumber As String
            Get
                Return _phoneNumber
            End Get
        End Property

        ''' <summary>
        ''' The state of the connection.
        ''' </summary>
        Public ReadOnly Property Status As RasStatus
            Get
                Return _status
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Dials the entry; fails on a machine without a dial-up device.
        ''' </summary>
        Public Sub Dial(iAsync As Boolean)
            Throw New InvalidOperationException("No dial-up device on this machine.")
        End Sub

        ''' <summary>
        ''' Hangs the connection up.
        ''' </summary>
        Public Sub Hangup()
            _status.State = RasConnState.Disconnected
        End Sub
#End Region
    End Class
End Namespace
