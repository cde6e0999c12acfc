' Printer driver that writes a fixed control sequence before the base initialisation and, on its
' first dispose, switches Bluetooth radios off through the connection manager.
Imports BRIGHT_Framework.NWindows.NForms

Namespace BRIGHT_Framework.NDevice.NPrinter.NAble

Public Class AP1300
    Inherits Printer

#Region "Consts"

#End Region

#Region "Fields"
    Private disposedValue As Boolean = False        ' To detect redundant calls

#End Region

#Region "Properties"

#End Region

#Region "Methods"
    Public Sub New(iSerialPortName As String)
        MyBase.New(iSerialPortName)
    End Sub

    ''' <summary>
    ''' The sequence is written as one line ahead of the base class setup.
    ''' </summary>
    Protected Overrides Sub mInit(iSerialStream As System.IO.StreamWriter)
        iSerialStream.WriteLine(ChrW(&H12) & ChrW(&H1B) & ChrW(&H21) & ChrW(1))

        MyBase.mInit(iSerialStream)

    End Sub


    ''' <summary>
    ''' disposedValue makes repeat calls skip the Bluetooth power-off.
    ''' </summary>
    Protected Overrides Sub mDispose(disposing As Boolean)
        If Not Me.disposedValue Then

            If disposing Then
            End If

            NConnection.Manager.mTurnBluetoothOpenNetCf(NConnection.Manager.EState.OFF)

        End If
        Me.disposedValue = True

    End Sub


#End Region

End Class

End Namespace
