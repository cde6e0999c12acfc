' Stand-in for OpenNETCF.WindowsMobile.Radios (OpenNETCF Smart Device Framework): the radios of
' this device (Wi-Fi, Bluetooth, phone).
Imports System.Collections

Namespace OpenNETCF.WindowsMobile
    ''' <summary>
    ''' The radios of the device, with the states read when they were fetched or refreshed.
    ''' </summary>
    Public Class Radios
        Implements IEnumerable(Of IRadio)

#Region "Fields"
        Private ReadOnly _radios As New List(Of Radio) From {New Radio(RadioType.WiFi), New Radio(RadioType.Bluetooth), New PhoneRadio()}
#End Region

        Private Sub New()
        End Sub

#Region "Methods"
        ''' <summary>
        ''' Fetches the radios of the device.
        ''' </summary>
        Public Shared Function GetRadios() As Radios
            Return New Radios()
        End Function

        ''' <summary>
        ''' Reads the current state of every radio again.
        ''' </summary>
        Public Sub Refresh()
            For Each lRadio As Radio In _radios
                lRadio.mRefresh()
            Next
        End Sub

        ''' <summary>
        ''' The radios.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator(Of IRadio) Implements IEnumerable(Of IRadio).GetEnumerator
            Return _radios.Cast(Of IRadio)().GetEnumerator()
        End Function

        Private Function mGetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
#End Region
    End Class
End Namespace
