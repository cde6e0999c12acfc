' Stand-in for Symbol.Barcode2.ScanDataCollection (Motorola EMDK barcode API).
Namespace Symbol.Barcode2
    ''' <summary>
    ''' The results of one scan.
    ''' </summary>
    Public Class ScanDataCollection
#Region "Fields"
        Private ReadOnly _items As New List(Of ScanData)
#End Region

        Friend Sub New(iFirst As ScanData)
            _items.Add(iFirst)
        End Sub

        ''' <summary>
        ''' The first result.
        ''' </summary>
        Public Function GetFirst() As ScanData
            Return _items(0)
        End Function
    End Class
End Namespace
