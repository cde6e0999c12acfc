' Keeps one shared scanner instance per concrete type, so repeated requests reuse the same device
' object. mGet creates the instance through Activator on the first request and returns the cached
' one afterwards; a null type or a failed creation yields Nothing, and creation errors are logged.
' mCleanup disposes and removes every cached instance, so a later mGet builds a fresh one.
Imports NLog = CyleVo

Namespace BRIGHT_Framework.NDevice.NScanner
	Public Class Factory
		Private Shared _scanners As IDictionary(Of Type, Scanner) = New Dictionary(Of Type, Scanner)


		Public Shared Function mGet(ByVal iType As Type) As Scanner
			Dim lResult As Scanner = Nothing

			If iType IsNot Nothing Then
				Try
					If _scanners.ContainsKey(iType) = False Then _scanners.Add(iType, Activator.CreateInstance(iType))
					lResult = _scanners(iType)

				Catch lEx As Exception
					NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
				End Try
			End If

			Return lResult
		End Function

		Public Shared Function mGet(Of GType)() As Scanner
			Dim lResult As Scanner = Nothing

			lResult = mGet(GetType(GType))

			Return lResult
		End Function


		Public Shared Sub mCleanup()
			For Each lKeyValuePair As KeyValuePair(Of Type, Scanner) In _scanners.ToArray
				Try
					lKeyValuePair.Value.Dispose()
					_scanners.Remove(lKeyValuePair.Key)

				Catch lEx As Exception
					NLog.Log.mWrite(NLog.NEnums.EState.FAILED, lEx)
				End Try
			Next
		End Sub

	End Class
End Namespace
