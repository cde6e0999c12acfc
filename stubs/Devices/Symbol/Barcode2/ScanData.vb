' Stand-in for Symbol.Barcode2.ScanData (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' A code read by the scanner.
    ''' </summary>
    Public Class ScanData
#Region "Fields"
        Private ReadOnly _result As Results
        Private ReadOnly _text As String
        Private ReadOnly _type As DecoderTypes
#End Region

        Friend Sub New(iResult As Results, iText As String, iType As DecoderTypes)
            _result = iResult
            _text = iText
            _type = iType
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Outcome of the read.
        ''' </summary>
        Public ReadOnly Property Result As Results
            Get
                Return _result
            End Get
        End Property

        ''' <summary>
        ''' The code.
        ''' </summary>
        Public ReadOnly Property Text As String
            Get
                Return _text
            End Get
        End Property

        ''' <summary>
        ''' Its symbology.
        ''' </summary>
        Public ReadOnly Property Type As DecoderTypes
            Get
                Return _type
            End Get
        End Property
#End Region
    End Class
End Namespace
