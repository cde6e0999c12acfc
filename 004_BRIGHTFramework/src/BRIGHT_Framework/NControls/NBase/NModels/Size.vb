' Holds an optional width and height as nullable decimals and converts both ways to the drawing
' SizeF. Both operators are Widening, so the conversions happen implicitly wherever one type is
' given in place of the other.
Namespace BRIGHT_Framework.NControls.NBase.NModels
    Public Class Size
        Private _width As Nullable(Of Decimal)
        Private _height As Nullable(Of Decimal)

        Public Sub New()

        End Sub

        Public Sub New(iWidth As Nullable(Of Decimal), iHeight As Nullable(Of Decimal))
            _width = iWidth
            _height = iHeight
        End Sub

        ''' <summary>
        ''' An unset side becomes 0 in the result. A set side is narrowed from Decimal to Single, so
        ''' digits beyond Single precision are lost.
        ''' </summary>
        Public Shared Widening Operator CType(iSize As Size) As SizeF
            Dim iSizeF As SizeF = Nothing
            If iSize.pWidth.HasValue Then
                iSizeF.Width = iSize.pWidth.Value
            End If
            If iSize.pHeight.HasValue Then
                iSizeF.Height = iSize.pHeight.Value
            End If
            Return iSizeF
        End Operator

        Public Shared Widening Operator CType(iSizeF As SizeF) As Size
            Dim iSize As Size = New Size
            ' Only a SizeF whose width and height are both 0 counts as empty and leaves both sides
            ' Nothing; otherwise both are set. So Size(Nothing, 5) becomes SizeF(0, 5) and comes
            ' back as Size(0, 5).
            If Not (iSizeF.IsEmpty) Then
                iSize.pHeight = iSizeF.Height
                iSize.pWidth = iSizeF.Width
            End If
            Return iSize
        End Operator

        Public Property pHeight() As Nullable(Of Decimal)
            Get
                Return _height
            End Get
            Set(value As Nullable(Of Decimal))
                _height = value
            End Set
        End Property

        Public Property pWidth() As Nullable(Of Decimal)
            Get
                Return _width
            End Get
            Set(value As Nullable(Of Decimal))
                _width = value
            End Set
        End Property

        Public ReadOnly Property pSizeF() As SizeF
            Get
                Return CType(Me, SizeF)
            End Get
        End Property
    End Class
End Namespace
