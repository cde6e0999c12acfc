' Stand-in for the radio classes of OpenNETCF.WindowsMobile (OpenNETCF Smart Device Framework): a
' radio keeps the state it is switched to for the life of the process; all radios are off at start.
Namespace OpenNETCF.WindowsMobile
    ''' <summary>
    ''' A radio of the device.
    ''' </summary>
    Public Class Radio
        Implements IRadio

#Region "Fields"
        ' The switched state of each radio of the device.
        Private Shared ReadOnly _device As New Dictionary(Of RadioType, RadioState)
        Private ReadOnly _type As RadioType
        Private _state As RadioState
#End Region

        Friend Sub New(iType As RadioType)
            _type = iType
            mRefresh()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Wi-Fi, Bluetooth or phone.
        ''' </summary>
        Public ReadOnly Property RadioType As RadioType Implements IRadio.RadioType
            Get
                Return _type
            End Get
        End Property

        ''' <summary>
        ''' The state read at the last fetch or refresh; setting it switches the radio.
        ''' </summary>
        Public Property RadioState As RadioState Implements IRadio.RadioState
            Get
                Return _state
            End Get
            Set(value As RadioState)
                SyncLock _device
                    _device(_type) = value
                End SyncLock
                _state = value
            End Set
        End Property
#End Region

        Friend Sub mRefresh()
            SyncLock _device
                If Not _device.TryGetValue(_type, _state) Then _state = RadioState.Off
            End SyncLock
        End Sub
    End Class
End Namespace
