' Stand-in for the scanner settings of Symbol.Barcode2.Config (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' The feedback of the scanner on a read.
    ''' </summary>
    Public Class ScannerSettings
        ''' <summary>
        ''' Beep frequency in Hz (0: none).
        ''' </summary>
        Public Property DecodeBeepFrequency As Integer

        ''' <summary>
        ''' Beep length in ms.
        ''' </summary>
        Public Property DecodeBeepTime As Integer

        ''' <summary>
        ''' LED time in ms.
        ''' </summary>
        Public Property DecodeLedTime As Integer

        ''' <summary>
        ''' Wave file played on a read (Nothing: none).
        ''' </summary>
        Public Property DecodeWaveFile As String
    End Class
End Namespace
