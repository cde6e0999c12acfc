' Exception for a missing file: its message quotes the given name, and pFileName returns that name
' unchanged.
Namespace BRIGHT_Framework.BS_Exceptions
	Public Class ExFileNotFound
		Inherits Exception

		Private _fileName As String = Nothing

		Public Sub New(ByVal iFileName As String)
			MyBase.New("File '" & iFileName & "' not found!")

			_fileName = iFileName
		End Sub


		Public ReadOnly Property pFileName() As String
			Get
				Return _fileName
			End Get
		End Property

	End Class

End Namespace
