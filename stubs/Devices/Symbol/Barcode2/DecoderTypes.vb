' Stand-in for Symbol.Barcode2.DecoderTypes (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' The symbology of a code.
    ''' </summary>
    Public Enum DecoderTypes
        EAN13
        EAN8
        CODE128
        I2OF5
        CODABAR
        CODE39
        UPCA
        UPCE0
        UPCE1
        CODE93
        CODE11
        MSI
        TRIOPTIC39
    End Enum
End Namespace
