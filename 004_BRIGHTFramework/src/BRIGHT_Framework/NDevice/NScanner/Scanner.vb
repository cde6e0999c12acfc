' Abstract base for scanner devices: subclasses implement mTurnOn and mTurnOff and report reads
' through mRaiseEvent, which raises eScanned. Dispose turns the scanner off once and marks it
' disposed; later calls do nothing.
Imports BRIGHT_Framework.NWindows.NForms
Imports NLog = CyleVo

Namespace BRIGHT_Framework.NDevice.NScanner
	Public MustInherit Class Scanner
		Implements IDisposable

		Public Enum ESound
			OK
			FAILED
		End Enum

		Public Event eScanned(ByVal iType As String, ByVal iBarcode As String)

		Private _disposed As Boolean

		''' <summary>
		''' Returns False unless a subclass overrides it.
		''' </summary>
		Public Overridable Function mContiniousReading() As Boolean
			Dim lResult As Boolean = False

			Return lResult
		End Function

		Public Overridable Sub Dispose() Implements IDisposable.Dispose
			If _disposed Then Exit Sub

			mTurnOff()

			_disposed = True
			GC.SuppressFinalize(Me)
		End Sub

		Public MustOverride Sub mTurnOn(Optional ByVal iAllDecoders As Boolean = False, Optional ByVal iExecutingForm As NTemplates.Base = Nothing)
		Public MustOverride Sub mTurnOff()

		Public Overridable Sub mPlaySound(ByVal iSound As ESound)
			Select Case iSound
				Case ESound.OK
					NSounds.Sounds.mPlay(NSounds.NEnums.ESound.OK)
				Case ESound.FAILED
					NSounds.Sounds.mPlay(NSounds.NEnums.ESound.FAILED)
			End Select
		End Sub

		''' <summary>
		''' Exceptions from eScanned subscribers are caught here, logged and shown in a critical
		''' message box, so they do not reach the device handler that reported the scan.
		''' </summary>
		Protected Sub mRaiseEvent(ByVal iType As String, ByVal iBarcode As String)
			Try
				RaiseEvent eScanned(iType, iBarcode)

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
				MsgBox("Failed raising eScanned", MsgBoxStyle.Critical)
			End Try
		End Sub

		Protected ReadOnly Property pDisposed() As Boolean
			Get
				Return _disposed
			End Get
		End Property
	End Class

End Namespace
