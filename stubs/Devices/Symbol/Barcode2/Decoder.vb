' Stand-in for a decoder of Symbol.Barcode2 (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' The decoder of one symbology.
    ''' </summary>
    Public Class Decoder
        ''' <summary>
        ''' Whether codes of this symbology are read.
        ''' </summary>
        Public Property Enabled As Boolean

        Friend Overridable Function mAccepts(iText As String) As Boolean
            Return Enabled
        End Function

        Friend Function mCopy() As Decoder
            Return CType(MemberwiseClone(), Decoder)
        End Function
    End Class
End Namespace
