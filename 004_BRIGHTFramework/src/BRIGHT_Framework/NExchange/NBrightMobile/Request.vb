' Serializable holder for a list of NRequest.RegiGroup items. The constructor starts the list
' empty, and the setter may replace the whole list.
Namespace BRIGHT_Framework.NExchange.NBrightMobile
	<Serializable()>
	Public Class Request
		Private _regiGroups As List(Of NRequest.RegiGroup)


		Public Sub New()
			_regiGroups = New List(Of NRequest.RegiGroup)()
		End Sub

		Public Property pRegiGroups() As List(Of NRequest.RegiGroup)
			Get
				Return _regiGroups
			End Get
			Set(ByVal value As List(Of NRequest.RegiGroup))
				_regiGroups = value
			End Set
		End Property
	End Class

End Namespace
