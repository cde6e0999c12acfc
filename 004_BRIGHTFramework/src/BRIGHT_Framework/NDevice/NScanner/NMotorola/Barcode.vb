' Wraps a Symbol.Barcode2 scanner as a Scanner. Construction silences the device's own beep, LED
' and wave feedback, enables the default decoder set, and arms and then cancels a scan as a check.
' mTurnOn arms a scan, first reconfiguring the decoders when the requested set differs from the
' current one. Each successful, non-empty read plays the OK sound and is raised as eScanned with
' its symbology name.
Imports Symbol.Barcode2
Imports BRIGHT_Framework.NWindows.NForms
Imports NLog = CyleVo

Namespace BRIGHT_Framework.NDevice.NScanner.NMotorola
	Public Class Barcode
		Inherits Scanner

		Private WithEvents _reader As Barcode2
		''' <summary>
		''' Records which decoder set is active, so that mTurnOn reconfigures only when the request
		''' changes.
		''' </summary>
		Private _allDecoders As Boolean = False


		Public Sub New()
			Try
				mInitReader()
				mInitTest()

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
				Throw lEx
			End Try
		End Sub

		Private Sub hOnScan(ByVal iScanCollection As ScanDataCollection) Handles _reader.OnScan
			' Only the first item of the collection is read; failed results and empty text are
			' dropped silently.
			Dim lScanData As ScanData = iScanCollection.GetFirst

			If lScanData.Result <> Results.SUCCESS Then Exit Sub
			If lScanData.Text Is Nothing OrElse lScanData.Text.Length = 0 Then Exit Sub

			NSounds.Sounds.mPlay(NSounds.NEnums.ESound.OK)
			mRaiseEvent(lScanData.Type.ToString, lScanData.Text)
		End Sub


		Public Overrides Sub mTurnOn(Optional ByVal iAllDecoders As Boolean = False, Optional ByVal iExecutingForm As NTemplates.Base = Nothing)
			If _reader Is Nothing Then Throw New Exception("Reader is not available")

			' Example: after construction _allDecoders is False, so mTurnOn(True) cancels the
			' pending scan, enables the 13 wider decoders and then arms a scan. A second
			' mTurnOn(True) only arms the scan.
			If _allDecoders <> iAllDecoders Then
				mTurnOff()
				mUpdateDecoders(iAllDecoders)
			End If

			_reader.Scan()
		End Sub

		Public Overrides Sub mTurnOff()
			If _reader Is Nothing Then Throw New Exception("Reader is not available")

			_reader.ScanCancel()
		End Sub

		Public Overrides Sub Dispose()
			' The base Dispose runs first and calls mTurnOff while _reader is still set. Errors
			' while disposing the reader are logged, not thrown.
			MyBase.Dispose()

			Try
				_reader.Dispose()
				_reader = Nothing

				GC.SuppressFinalize(Me)

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
			End Try
		End Sub


		#Region "Init"

		Private Sub mInitReader()
			_reader = New Barcode2

			' Device feedback is zeroed because hOnScan plays the OK sound itself.
			_reader.Config.Scanner.DecodeBeepFrequency = 0
			_reader.Config.Scanner.DecodeBeepTime = 0
			_reader.Config.Scanner.DecodeLedTime = 0
			_reader.Config.Scanner.DecodeWaveFile = Nothing

			mUpdateDecoders(False)
		End Sub


		Private Sub mInitTest()
			mTurnOn()
			mTurnOff()
		End Sub

		#End Region


		#Region "Decoders"

		Private Sub mUpdateDecoders(ByVal iAllDecoders As Boolean)
			' Starts with every decoder disabled, so only the decoders enabled below are active.
			' The default set has 5 decoders and the wider set 13; both accept I2OF5 lengths from
			' 1 to 24.
			_reader.Config.Decoders.DisableAll()

			If iAllDecoders = False Then
				_reader.Config.Decoders.EAN13.Enabled = True
				_reader.Config.Decoders.CODE128.Enabled = True
				_reader.Config.Decoders.I2OF5.Enabled = True
				_reader.Config.Decoders.I2OF5.MinLength = 1
				_reader.Config.Decoders.I2OF5.MaxLength = 24
				_reader.Config.Decoders.CODABAR.Enabled = True
				_reader.Config.Decoders.CODE39.Enabled = True
			End If

			If iAllDecoders Then
				_reader.Config.Decoders.UPCA.Enabled = True
				_reader.Config.Decoders.UPCE0.Enabled = True
				_reader.Config.Decoders.UPCE1.Enabled = True
				_reader.Config.Decoders.EAN13.Enabled = True
				_reader.Config.Decoders.EAN8.Enabled = True
				_reader.Config.Decoders.I2OF5.Enabled = True
				_reader.Config.Decoders.I2OF5.MinLength = 1
				_reader.Config.Decoders.I2OF5.MaxLength = 24
				_reader.Config.Decoders.CODE39.Enabled = True
				_reader.Config.Decoders.CODABAR.Enabled = True
				_reader.Config.Decoders.CODE128.Enabled = True
				_reader.Config.Decoders.CODE93.Enabled = True
				_reader.Config.Decoders.CODE11.Enabled = True
				_reader.Config.Decoders.MSI.Enabled = True
				_reader.Config.Decoders.TRIOPTIC39.Enabled = True
			End If

			' Pushes the configuration to the device before the new state is recorded.
			_reader.Config.SetAllParameters()
			_allDecoders = iAllDecoders
		End Sub

		#End Region

	End Class
End Namespace
