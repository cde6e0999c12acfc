' Stand-in for a decoder with a length range of Symbol.Barcode2 (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' A decoder that reads only codes of MinLength to MaxLength characters.
    ''' </summary>
    Public Class LengthDecoder
        Inherits Decoder

        ''' <summary>
        ''' Shortest code read.
        ''' </summary>
        Public Property MinLength As Integer

        ''' <summary>
        ''' Longest code read.
        ''' </summary>
        Public Property MaxLength As Integer = Integer.MaxValue

        Friend Overrides Function mAccepts(iText As String) As Boolean
            Return Enabled AndAlso iText.Length >= MinLength AndAlso iText.Length <= MaxLength
        End Function
    End Class
End Namespace
