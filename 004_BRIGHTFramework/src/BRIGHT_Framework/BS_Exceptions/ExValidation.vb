' Exception that passes a caller-supplied validation message straight through.
Namespace BRIGHT_Framework.BS_Exceptions
	Public Class ExValidation
		Inherits Exception

		Public Sub New(iBericht As String)
			MyBase.New(iBericht)
		End Sub

	End Class

End Namespace
