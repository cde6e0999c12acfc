' Keeps a gridview's columns in a list that links each added column back to this collection and
' stores the string from NApplication.Stack.mGetStack at the latest Add.
Namespace BRIGHT_Framework.NWindows.NControls.NGridview.NCollections
    Public Class Columns
        Inherits List(Of NModels.Column)

        Private _gridview As Gridview
        Private _stackAdd As String

        Public Sub New()

        End Sub

        Public Sub New(iGridview As NControls.NGridview.Gridview)
            _gridview = iGridview
        End Sub

        ''' <summary>
        ''' Declared with Shadows, not Overrides, so a call made through a List(Of Column)
        ''' reference, or through Insert or AddRange, skips this code and leaves pCollection and
        ''' pStackAdd unset. A Nothing column is still added.
        ''' </summary>
        Public Shadows Sub Add(iColumn As NModels.Column)
            _stackAdd = BRIGHT_Framework.NTools.NApplication.Stack.mGetStack()

            If iColumn IsNot Nothing Then
                iColumn.pCollection = Me
            End If
            MyBase.Add(iColumn)
        End Sub

#Region "Property"

        Protected Friend Property pGridview As Gridview
            Get
                Return _gridview
            End Get
            Set(value As Gridview)
                _gridview = value
            End Set
        End Property

        Protected Friend ReadOnly Property pStackAdd As String
            Get
                Return _stackAdd
            End Get
        End Property

#End Region
    End Class
End Namespace
