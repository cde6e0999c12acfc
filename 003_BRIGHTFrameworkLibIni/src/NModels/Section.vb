' Holds one INI section: pName is the header text that mSave writes, and the dictionary maps each
' key to its Pair.
Namespace NModels
Public Class Section
    Inherits Dictionary(Of String, Pair)

#Region " Properties "

    Private _name As String = Nothing
    Public Property pName() As String
        Get
            Return Me._name
        End Get
        Set(ByVal iValue As String)
            Me._name = iValue
        End Set
    End Property

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Returns Nothing for a missing key instead of throwing, and File.mGet relies on that.
    ''' </summary>
    Public Function mGet(ByVal iKey As String)
        Dim lValue As Pair = Nothing

        If ContainsKey(iKey) Then
            lValue = Me(iKey)
        End If

        Return lValue
    End Function
    ''' <summary>
    ''' A Nothing value deletes the key. Any other value updates the existing Pair in place or adds
    ''' a new one, so this method never stores a Nothing value.
    ''' </summary>
    Public Sub mSet(ByVal iKey As String, ByVal iValue As String)
        If iValue Is Nothing Then
            If ContainsKey(iKey) Then
                Remove(iKey)
            End If
        End If

        If iValue IsNot Nothing Then
            If ContainsKey(iKey) Then
                Me(iKey).pKey = iKey
                Me(iKey).pValue = iValue
            End If
            If Not ContainsKey(iKey) Then
                Dim lItem As New Pair
                lItem.pKey = iKey
                lItem.pValue = iValue
                Me.Add(iKey, lItem)
            End If
        End If
    End Sub

#End Region

End Class
End Namespace
