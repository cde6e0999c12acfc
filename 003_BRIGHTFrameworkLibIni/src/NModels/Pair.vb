' Holds one key/value entry of a Section; pKey repeats the Section's dictionary key and is what
' mSave writes before the "=".
Namespace NModels
Public Class Pair

#Region " Properties "

    Private _key As String
    Public Property pKey() As String
        Get
            Return Me._key
        End Get
        Set(ByVal iValue As String)
            Me._key = iValue
        End Set
    End Property

    Private _value As String
    Public Property pValue() As String
        Get
            Return Me._value
        End Get
        Set(ByVal iValue As String)
            Me._value = iValue
        End Set
    End Property

#End Region

End Class
End Namespace
