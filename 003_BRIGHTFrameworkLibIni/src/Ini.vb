''' <summary>
''' Static wrappers that build a new NModels.File on each call, so each call rereads the file from
''' disk. mSet always saves. mGet also saves when it stores a supplied default.
''' </summary>
Public Class Ini

	Public Shared Function mGet(ByVal iFile As String, ByVal iSection As String, ByVal iKey As String, Optional ByVal iDefaultValue As String = Nothing) As String
		Dim lValue As String = Nothing

		Dim lFile As New NModels.File(iFile)
		lValue = lFile.mGet(iSection, iKey, iDefaultValue)

		Return lValue
	End Function
	Public Shared Sub mSet(ByVal iFile As String, ByVal iSection As String, ByVal iKey As String, ByVal iValue As String)
		Dim lFile As New NModels.File(iFile)
		lFile.mSet(iSection, iKey, iValue, True)
	End Sub

End Class
