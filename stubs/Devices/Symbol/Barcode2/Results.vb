' Stand-in for Symbol.Barcode2.Results (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' Outcome of a read.
    ''' </summary>
    Public Enum Results
        SUCCESS
    End Enum
End Namespace
