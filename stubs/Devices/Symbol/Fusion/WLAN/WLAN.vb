' Stand-in for Symbol.Fusion.WLAN.WLAN (Motorola/Symbol Fusion WLAN API): the device's one WLAN
' adapter.
Namespace Symbol.Fusion.WLAN
    ''' <summary>
    ''' Access to the WLAN adapters of the device.
    ''' </summary>
    Public Class WLAN
        Implements IDisposable

#Region "Fields"
        Private ReadOnly _adapters As Adapter() = {New Adapter()}
#End Region

#Region "Properties"
        ''' <summary>
        ''' The WLAN adapters of the device.
        ''' </summary>
        Public ReadOnly Property Adapters As Adapter()
            Get
                Return _adapters
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Releases the API.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
