' Stand-in for the decoder settings of Symbol.Barcode2.Config (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' One decoder per symbology.
    ''' </summary>
    Public Class Decoders
#Region "Properties"
        ''' <summary>EAN-13.</summary>
        Public ReadOnly Property EAN13 As New Decoder()
        ''' <summary>EAN-8.</summary>
        Public ReadOnly Property EAN8 As New Decoder()
        ''' <summary>Code 128.</summary>
        Public ReadOnly Property CODE128 As New Decoder()
        ''' <summary>Interleaved 2 of 5, with a length range.</summary>
        Public ReadOnly Property I2OF5 As New LengthDecoder()
        ''' <summary>Codabar.</summary>
        Public ReadOnly Property CODABAR As New Decoder()
        ''' <summary>Code 39.</summary>
        Public ReadOnly Property CODE39 As New Decoder()
        ''' <summary>UPC-A.</summary>
        Public ReadOnly Property UPCA As New Decoder()
        ''' <summary>UPC-E0.</summary>
        Public ReadOnly Property UPCE0 As New Decoder()
        ''' <summary>UPC-E1.</summary>
        Public ReadOnly Property UPCE1 As New Decoder()
        ''' <summary>Code 93.</summary>
        Public ReadOnly Property CODE93 As New Decoder()
        ''' <summary>Code 11.</summary>
        Public ReadOnly Property CODE11 As New Decoder()
        ''' <summary>MSI.</summary>
        Public ReadOnly Property MSI As New Decoder()
        ''' <summary>Trioptic Code 39.</summary>
        Public ReadOnly Property TRIOPTIC39 As New Decoder()
#End Region

#Region "Methods"
        ''' <summary>
        ''' Disables every decoder.
        ''' </summary>
        Public Sub DisableAll()
            For Each lDecoder As Decoder In mAll().Values
                lDecoder.Enabled = False
            Next
        End Sub

        Friend Function mAll() As Dictionary(Of DecoderTypes, Decoder)
            Return New Dictionary(Of DecoderTypes, Decoder) From {
                {DecoderTypes.EAN13, EAN13}, {DecoderTypes.EAN8, EAN8}, {DecoderTypes.CODE128, CODE128},
                {DecoderTypes.I2OF5, I2OF5}, {DecoderTypes.CODABAR, CODABAR}, {DecoderTypes.CODE39, CODE39},
                {DecoderTypes.UPCA, UPCA}, {DecoderTypes.UPCE0, UPCE0}, {DecoderTypes.UPCE1, UPCE1},
                {DecoderTypes.CODE93, CODE93}, {DecoderTypes.CODE11, CODE11}, {DecoderTypes.MSI, MSI},
                {DecoderTypes.TRIOPTIC39, TRIOPTIC39}}
        End Function
#End Region
    End Class
End Namespace
