' Stand-in for Symbol.Fusion.WLAN.Adapter (Motorola/Symbol Fusion WLAN API): the adapter keeps the
' power state it is set to for the life of the process; off at start.
Namespace Symbol.Fusion.WLAN
    ''' <summary>
    ''' A WLAN adapter of the device.
    ''' </summary>
    Public Class Adapter
#Region "Fields"
        Private Shared _powerState As PowerStates = PowerStates.off
#End Region

        Friend Sub New()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Whether the adapter is powered; setting it switches the adapter.
        ''' </summary>
        Public Property PowerState As PowerStates
            Get
                Return _powerState
            End Get
            Set(value As PowerStates)
                _powerState = value
            End Set
        End Property
#End Region

#Region "PowerStates"
        ''' <summary>
        ''' Power state of an adapter.
        ''' </summary>
        Public Enum PowerStates
            off
            [on]
        End Enum
#End Region
    End Class
End Namespace
