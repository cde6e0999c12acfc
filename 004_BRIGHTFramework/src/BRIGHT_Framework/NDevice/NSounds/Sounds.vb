' Plays embedded wave resources for OK, WARNING and FAILED feedback and exposes the wave-out
' volume as a percentage. mPlay hands each request to a Player on a new thread, so callers are not
' held up, including during the 750 ms pause between the two FAILED plays. pVolume reads and
' writes the volume through waveOutGetVolume and waveOutSetVolume from coredll.
Imports System.Threading
Imports System.IO
Imports System.Media
Imports System.Reflection
Imports NLog = CyleVo

Namespace BRIGHT_Framework.NDevice.NSounds
	Public Class Sounds
		''' <summary>
		''' Holds the chosen sound so that mPlayProcess can run as a parameterless thread start.
		''' </summary>
		Public Class Player
			Private _sound As NEnums.ESound = NEnums.ESound.OK
			
			
			Public Sub New(ByVal iSound As NEnums.ESound)
				_sound = iSound
			End Sub
			
			Public Sub mPlayProcess()
				Dim lStream As Stream = Nothing
				
				Select Case _sound
					Case NEnums.ESound.OK
						mPlayFile("BRIGHT_Framework.Ok.wav")
						
					Case NEnums.ESound.WARNING
						mPlayFile("BRIGHT_Framework.Warning.wav")

					Case NEnums.ESound.FAILED
						mPlayFile("BRIGHT_Framework.Failed.wav")
						Thread.Sleep(750)
						mPlayFile("BRIGHT_Framework.Failed.wav")
				End Select				
			End Sub
	
			Public Sub mPlayFile(ByVal iFileName As String)
				Try
					' Loads the wave by its manifest resource name; any failure is swallowed, so
					' an unknown name plays nothing.
					Dim lStream As Stream = Assembly.GetExecutingAssembly.GetManifestResourceStream(iFileName)
					Dim lPlayer As New SoundPlayer(lStream)
					
					lPlayer.Play()
					
				Catch lEx As Exception
				End Try
			End Sub
		End Class
		
		Public Shared Sub mPlay(ByVal iSound As NEnums.ESound)
			Dim lPlayer As New Player(iSound)
			Dim lThread As New Thread(AddressOf lPlayer.mPlayProcess)
			
			lThread.Start()
		End Sub


		'=============================================================================
		'==  Volume
		'=============================================================================

		Public Shared Property pVolume() As Integer
			Get
				Return mGetValue()
			End Get
			Set(ByVal value As Integer)
				mSetVolume(value)
			End Set
		End Property


		Private Declare Function waveOutSetVolume Lib "coredll" Alias _
		 "waveOutSetVolume" (ByVal hMod As IntPtr, ByVal dwVolume As UInt32) As Integer

		Private Declare Function waveOutGetVolume Lib "coredll" Alias _
		 "waveOutGetVolume" (ByVal hMod As IntPtr, ByRef dwVolume As UInt32) As Integer

		Private Shared Function mGetValue() As Integer
			Dim lVolume As Integer = 0

			Try
				Dim lVolumeLong As UInt32 = 0
				waveOutGetVolume(IntPtr.Zero, lVolumeLong)
				' Keeps the upper 16 bits and scales 0 to 65535 onto 0 to 100; for example, 0x8000
				' gives 32768 / 65535 * 100, about 50.
				lVolumeLong = lVolumeLong >> 16
				lVolume = lVolumeLong / &HFFFF * 100

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
			End Try

			Return lVolume
		End Function

		''' <summary>
		''' Scales the percentage onto 0 to 65535 and copies the result into both 16-bit halves; for
		''' example, 50 becomes 32768 after rounding, and 0x80008000 in total.
		''' </summary>
		Private Shared Sub mSetVolume(ByVal iPercentage As Integer)
			Try
				' calculate the volume setting for the oneLeft channel
				'								0 - 65535								scale to a percentage
				Dim newVolume As UInt32 = 65535 * iPercentage / 100

				' The value passed to the waveOutSetVolume API is sixteen bits 
				' of left-channel data and sixteen bits of right-channel data.
				newVolume += (newVolume << 16)

				' Set the volume
				waveOutSetVolume(IntPtr.Zero, newVolume)

			Catch lEx As Exception
				NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
			End Try
		End Sub

	End Class

End Namespace
