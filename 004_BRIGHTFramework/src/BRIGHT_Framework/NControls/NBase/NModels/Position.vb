' Stores an optional left and top coordinate as nullable decimals and turns them into a drawing
' Point on demand through pPoint.
Namespace BRIGHT_Framework.NControls.NBase.NModels
    Public Class Position
        Private _left As Nullable(Of Decimal)
        Private _top As Nullable(Of Decimal)

        Public Sub New()

        End Sub

        Public Sub New(iLeft As Nullable(Of Decimal), iTop As Nullable(Of Decimal))
            _left = iLeft
            _top = iTop
        End Sub

        ''' <summary>
        ''' A missing coordinate stays 0 because the Point starts as (0,0). A present one goes
        ''' through CInt, which rounds half to even, so left 10.5 and top 11.5 give (10, 12).
        ''' </summary>
        Private Function mGetPoint(iPosition As Position) As Point
            Dim iPoint As Point = Nothing
            If iPosition.pLeft.HasValue Then
                iPoint.X = CInt(iPosition.pLeft.Value)
            End If
            If iPosition.pTop.HasValue Then
                iPoint.Y = CInt(iPosition.pTop.Value)
            End If
            Return iPoint
        End Function

        Public Property pLeft() As Nullable(Of Decimal)
            Get
                Return _left
            End Get
            Set(value As Nullable(Of Decimal))
                _left = value
            End Set
        End Property

        Public Property pTop() As Nullable(Of Decimal)
            Get
                Return _top
            End Get
            Set(value As Nullable(Of Decimal))
                _top = value
            End Set
        End Property

        ''' <summary>
        ''' Computed again on every read, so later changes to pLeft or pTop show up at once.
        ''' </summary>
        Public ReadOnly Property pPoint() As Point
            Get
                Return mGetPoint(Me)
            End Get
        End Property
    End Class
End Namespace
