' Stand-in for the configuration of Symbol.Barcode2.Barcode2 (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' Settings of a scanner; the decoders apply when SetAllParameters is called.
    ''' </summary>
    Public Class Config
#Region "Fields"
        Private ReadOnly _scanner As New ScannerSettings()
        Private ReadOnly _decoders As New Decoders()
        Private _applied As New Dictionary(Of DecoderTypes, Decoder)
#End Region

        Friend Sub New()
        End Sub

#Region "Properties"
        ''' <summary>
        ''' Beep, LED and sound on a read.
        ''' </summary>
        Public ReadOnly Property Scanner As ScannerSettings
            Get
                Return _scanner
            End Get
        End Property

        ''' <summary>
        ''' The symbologies the scanner decodes.
        ''' </summary>
        Public ReadOnly Property Decoders As Decoders
            Get
                Return _decoders
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Applies the settings to the scanner.
        ''' </summary>
        Public Sub SetAllParameters()
            _applied = _decoders.mAll().ToDictionary(Function(tPair) tPair.Key, Function(tPair) tPair.Value.mCopy())
        End Sub

        Friend Function mDecodes(iType As DecoderTypes, iText As String) As Boolean
            Return _applied.ContainsKey(iType) AndAlso _applied(iType).mAccepts(iText)
        End Function
#End Region
    End Class
End Namespace
