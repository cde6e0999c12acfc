' Stand-in for Symbol.WPAN.Bluetooth.Bluetooth (Motorola/Symbol WPAN API): the Bluetooth stack
' stays enabled once enabled, for the life of the process; disabled at start.
Namespace Symbol.WPAN.Bluetooth
    ''' <summary>
    ''' The Bluetooth stack of the device.
    ''' </summary>
    Public Class Bluetooth
        Implements IDisposable

#Region "Fields"
        Private Shared _enabled As Boolean
#End Region

        ''' <summary>
        ''' Whether the stack is enabled.
        ''' </summary>
        Public ReadOnly Property IsEnabled As Boolean
            Get
                Return _enabled
            End Get
        End Property

        ''' <summary>
        ''' Enables the stack.
        ''' </summary>
        Public Sub Enable()
            _enabled = True
        End Sub

        ''' <summary>
        ''' Releases the API.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
