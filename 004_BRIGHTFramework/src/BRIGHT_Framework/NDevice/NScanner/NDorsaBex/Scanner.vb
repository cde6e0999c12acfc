' Barcode and RFID drive a reader through the DorsaBex iMan manager and follow the same lifecycle.
' Construction replaces any reader registered at a fixed address with a newly configured one,
' opens it, and turns the scanner on and off once; errors are logged and rethrown. mTurnOn
' attaches a form: KeyDown with key value 115 starts a read and KeyUp stops it. The three reader
' handlers clear _reading, and a received tag other than "NOTAG" is raised as eScanned. Barcode
' waits inside KeyDown until the read ends, while RFID returns at once.
Imports System.Threading
Imports DorsaBex
Imports BRIGHT_Framework.NWindows.NForms
Imports NLog = CyleVo
Imports NTranslation = ValteVio

Namespace BRIGHT_Framework.NDevice.NScanner.NDorsaBex
	Public Class Barcode
		Inherits Scanner

		Private _iMan As iMan
		Private WithEvents _reader As Reader
		''' <summary>
		''' True while a read started by KeyDown is pending. The reader handlers, KeyUp and the
		''' timeout path clear it, and it stops a repeated KeyDown from starting a second read.
		''' </summary>
		Private _reading As Boolean
		Private WithEvents _form As NTemplates.Base
		Private _isTurnedOn As Boolean


		Public Sub New()
			Try
				mInitReader()
				mInitTest()

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
				Throw lEx
			End Try
		End Sub


		Private Sub hOnReaderUpgraded() Handles _reader.ReaderUpgraded
			_reading = False
		End Sub


		Private Sub hOnReadingFailed(sender As Reader, iError As ReadingError) Handles _reader.ReadingFailed
			_reading = False
		End Sub

		''' <summary>
		''' Clears _reading first so that the wait loop in hOnKeyDown ends even for "NOTAG", which
		''' is then dropped. Any other tag is raised with the type GENERAL_UNKNOWN.
		''' </summary>
		Private Sub hOnTagReceived(iSender As Reader, iTag As String) Handles _reader.TagReceived
			_reading = False

			If iTag = "NOTAG" Then
				Exit Sub
			End If

			mRaiseEvent(NTranslation.Language.GENERAL_UNKNOWN, iTag)
		End Sub

		Protected Sub hOnKeyDown(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.KeyEventArgs) Handles _form.KeyDown
			If _isTurnedOn = False Then Return

			If iEventArgs.KeyValue <> 115 Then Return
			If _reading Then Return

			_reading = True

			' The same 300 goes to the reader and also sets a deadline in seconds for the wait
			' loop below.
			Dim lTimeout As Integer = 300
			Dim lEnd As DateTime = DateTime.Now.AddSeconds(lTimeout)

			_reader.StartReadingEID(lTimeout)

			' Blocks the key handler, calling Handler.DoEvents every 50 ms so the reader and KeyUp
			' handlers get a chance to clear _reading. The loop ends when the flag is cleared or
			' the deadline passes.
			While _reading AndAlso DateTime.Compare(DateTime.Now, lEnd) < 0
				Handler.DoEvents()
				Thread.Sleep(50)
			End While

			' Still reading at the deadline: stops the reader and resets the flag so the next key
			' press can start a new read.
			If _reading Then
				_reader.StopReading()
				_reading = False
			End If
		End Sub

		Protected Sub hOnKeyUp(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.KeyEventArgs) Handles _form.KeyUp
			If iEventArgs.KeyValue <> 115 Then Return
			If _reading = False Then Return

			_reading = False
			_reader.StopReading()
		End Sub


		Public Overrides Sub mTurnOn(Optional ByVal iAllDecoders As Boolean = False, Optional ByVal iExecutingForm As NTemplates.Base = Nothing)
			' Assigning the WithEvents field moves the KeyDown and KeyUp handlers to this form;
			' with Nothing, no key events arrive.
			_form = iExecutingForm
			_isTurnedOn = True
		End Sub

		Public Overrides Sub mTurnOff()
			_form = Nothing
			_isTurnedOn = False
		End Sub


		Public Overrides Sub Dispose()
			' Detaches the form, then shuts down the manager's readers and the manager itself.
			' MyBase.Dispose then marks the scanner disposed.
			mTurnOff()

			_iMan.Readers.Disconnect()
			_iMan.Readers.Close()
			_iMan.Readers.Dispose()
			_iMan.Dispose()
			_iMan = Nothing
			MyBase.Dispose()
		End Sub


		Private Sub mInitReader()
			_iMan = DorsaBex.iMan.GetInstance()
			Dim lIndex As Integer = 0

			' Removes every reader already registered at the address used below. The index
			' advances only when nothing was removed, because a removal shifts the later readers
			' down.
			While _iMan.Readers.NumOfReaders - lIndex > 0
				If _iMan.Readers.GetReaderAtIndex(lIndex).Address = &HB0 Then
					_iMan.Readers.RemoveReaderAtIndex(lIndex)
				Else
					lIndex += 1
				End If
			End While

			_reader = New Reader()
			_reader.Type = ReaderType.USB1845_2D_HID
			_reader.Address = &HB0
			' Reader-side notifications are off and ReadKey is None, so reads start only from the
			' form's key handlers.
			_reader.NotificationIcon = False
			_reader.NotificationLED = False
			_reader.NotificationPopUp = False
			_reader.NotificationSounds = False
			_reader.NotificationWedge = False
			_reader.ReadKey = ReadKey.None

			_iMan.Readers.Add(_reader)
			_iMan.Readers.Apply()
			_iMan.Readers.Open()
		End Sub

		Private Sub mInitTest()
			' Turning on without a form and then off exercises both overrides during construction
			' and leaves key handling inactive.
			mTurnOn()
			mTurnOff()
		End Sub

	End Class


	Public Class RFID
		Inherits Scanner

		Private _iMan As iMan
		Private WithEvents _reader As Reader
		Private _reading As Boolean
		Private WithEvents _form As NTemplates.Base
		Private _isTurnedOn As Boolean


		Public Sub New()
			Try
				mInitReader()
				mInitTest()

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
				Throw lEx
			End Try
		End Sub


		Private Sub hOnReaderUpgraded() Handles _reader.ReaderUpgraded
			_reading = False
		End Sub


		Private Sub hOnReadingFailed(sender As Reader, iError As ReadingError) Handles _reader.ReadingFailed
			_reading = False
		End Sub

		Private Sub hOnTagReceived(iSender As Reader, iTag As String) Handles _reader.TagReceived
			_reading = False

			If iTag = "NOTAG" Then
				Exit Sub
			End If

			mRaiseEvent(NTranslation.Language.GENERAL_UNKNOWN, iTag)
		End Sub

		Protected Sub hOnKeyDown(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.KeyEventArgs) Handles _form.KeyDown
			If _isTurnedOn = False Then Return

			If iEventArgs.KeyValue <> 115 Then Return
			If _reading Then Return

			_reading = True
			' Unlike Barcode, this starts an untimed read and returns at once; the read ends
			' through a reader event or KeyUp.
			_reader.StartReadingEID()
		End Sub

		Protected Sub hOnKeyUp(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.KeyEventArgs) Handles _form.KeyUp
			If iEventArgs.KeyValue <> 115 Then Return
			If _reading = False Then Return

			_reading = False
			_reader.StopReading()
		End Sub


		Public Overrides Sub mTurnOn(Optional ByVal iAllDecoders As Boolean = False, Optional ByVal iExecutingForm As NTemplates.Base = Nothing)
			_form = iExecutingForm
			_isTurnedOn = True
		End Sub

		Public Overrides Sub mTurnOff()
			_form = Nothing
			_isTurnedOn = False
		End Sub


		Public Overrides Sub Dispose()
			mTurnOff()

			_iMan.Readers.Disconnect()
			_iMan.Readers.Close()
			_iMan.Readers.Dispose()
			_iMan.Dispose()
			_iMan = Nothing
			MyBase.Dispose()
		End Sub


		Private Sub mInitReader()
			_iMan = DorsaBex.iMan.GetInstance()
			Dim lIndex As Integer = 0

			While _iMan.Readers.NumOfReaders - lIndex > 0
				' Same cleanup as in Barcode, here for address 1.
				If _iMan.Readers.GetReaderAtIndex(lIndex).Address = 1 Then
					_iMan.Readers.RemoveReaderAtIndex(lIndex)
				Else
					lIndex += 1
				End If
			End While

			_reader = New Reader()
			_reader.Type = ReaderType.RFID
			_reader.Address = 1
			_reader.NotificationIcon = False
			_reader.NotificationLED = False
			_reader.NotificationPopUp = False
			_reader.NotificationSounds = False
			_reader.NotificationWedge = False
			_reader.ReadKey = ReadKey.None

			_iMan.Readers.Add(_reader)
			_iMan.Readers.Apply()
			_iMan.Readers.Open()
		End Sub

		Private Sub mInitTest()
			mTurnOn()
			mTurnOff()
		End Sub

	End Class
End Namespace
