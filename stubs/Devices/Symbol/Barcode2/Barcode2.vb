' Stand-in for Symbol.Barcode2.Barcode2 (Motorola EMDK barcode API). There is no scan engine here:
' a caller presents a code with Barcode2.mPresent (the stand-in for a barcode in front of the
' scanner); each Barcode2 with a pending Scan whose applied decoders accept the code raises OnScan
' once.
Namespace Symbol.Barcode2
    ''' <summary>
    ''' The barcode scanner of the device.
    ''' </summary>
    Public Class Barcode2
        Implements IDisposable

#Region "Fields"
        ' The scanners with a pending Scan.
        Private Shared ReadOnly _pending As New List(Of Barcode2)
        Private ReadOnly _config As New Config()
#End Region

#Region "Events"
        ''' <summary>
        ''' A pending scan has read a code.
        ''' </summary>
        Public Event OnScan(iScanDataCollection As ScanDataCollection)
#End Region

#Region "Properties"
        ''' <summary>
        ''' The scanner's and decoders' settings; they apply after Config.SetAllParameters.
        ''' </summary>
        Public ReadOnly Property Config As Config
            Get
                Return _config
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' Starts a scan: the next code presented that an applied decoder accepts is read.
        ''' </summary>
        Public Sub Scan()
            SyncLock _pending
                If Not _pending.Contains(Me) Then _pending.Add(Me)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Cancels a pending scan.
        ''' </summary>
        Public Sub ScanCancel()
            SyncLock _pending
                _pending.Remove(Me)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Releases the scanner.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ScanCancel()
        End Sub

        ''' <summary>
        ''' Presents a code of a symbology to the scanner, as a barcode held in front of it.
        ''' </summary>
        Public Shared Sub mPresent(iType As DecoderTypes, iText As String)
            Dim lReaders As List(Of Barcode2)

            SyncLock _pending
                lReaders = _pending.Where(Function(tReader) tReader._config.mDecodes(iType, iText)).ToList()
                _pending.RemoveAll(Function(tReader) lReaders.Contains(tReader))
            End SyncLock

            For Each lReader As Barcode2 In lReaders
                lReader.mRaiseScan(New ScanDataCollection(New ScanData(Results.SUCCESS, iText, iType)))
            Next
        End Sub

        Private Sub mRaiseScan(iScanDataCollection As ScanDataCollection)
            RaiseEvent OnScan(iScanDataCollection)
        End Sub
#End Region
    End Class
End Namespace
