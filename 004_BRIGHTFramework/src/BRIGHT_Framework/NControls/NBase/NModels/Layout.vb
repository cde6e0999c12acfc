' Holds one set of display settings (alignment, background, four separate border flags with one
' border colour, font attributes and text formatting options) as plain get/set properties with no
' checks or change events. A caller fills one instance and can take an independent copy through
' mClone, so later edits to the copy leave the source as it was. A new instance starts from the
' declared defaults: left and middle alignment, a black border colour, no border side or font
' style switched on, and no font size, family or format.
Namespace BRIGHT_Framework.NControls.NBase.NModels
    Public Class Layout
        ''' <summary>
        ''' Loại canh lề theo chiều ngang
        ''' </summary>
        Private _alignHorizontal As NEnums.EAlignHorizontal = NEnums.EAlignHorizontal.LEFT
        ''' <summary>
        ''' Defaults to MIDDLE, while horizontal alignment defaults to LEFT, so a new Layout carries
        ''' both without any caller setting them.
        ''' </summary>
        Private _alignVertical As NEnums.EAlignVertical = NEnums.EAlignVertical.MIDDLE
        ''' <summary>
        ''' Left unset, this holds the default Color value, Color.Empty, which is not the same as an
        ''' explicit colour such as Color.Transparent; the font colour below behaves the same way.
        ''' </summary>
        Private _backgroundColor As Color
        ''' <summary>
        ''' Each side has its own flag and all four start False, so a new Layout has no border side
        ''' switched on even though the border colour starts as black.
        ''' </summary>
        Private _borderTopYN As Boolean
        Private _borderRightYN As Boolean
        Private _borderBottomYN As Boolean
        Private _borderLeftYN As Boolean
        ''' <summary>
        ''' Màu của viền
        ''' </summary>
        Private _borderColor As Color = Color.Black
        ''' <summary>
        ''' Nullable so that no size can be told apart from any number; a new Layout holds Nothing
        ''' here, and readers must check HasValue before using Value.
        ''' </summary>
        Private _fontSize As Nullable(Of Int32)
        Private _fontFamily As String
        Private _fontBoldYN As Boolean
        Private _fontItalicYN As Boolean
        Private _fontUnderlineYN As Boolean
        ''' <summary>
        ''' Màu của chữ
        ''' </summary>
        Private _fontColor As Color
        ''' <summary>
        ''' Nothing until set; mClone copies the reference, and the copy stays independent because
        ''' .NET strings are immutable.
        ''' </summary>
        Private _stringFormat As String
        Private _stringEllipsesYN As Boolean

        ''' <summary>
        ''' Builds a new Layout and copies all sixteen fields through their properties. Every field
        ''' is a value type or a string, so the copy shares no mutable state with the source. Being
        ''' Overridable, a derived class can replace it to copy fields of its own, since this
        ''' version always creates a plain Layout. A field added to this class must also be copied
        ''' here, or clones keep that field's default.
        ''' </summary>
        Protected Friend Overridable Function mClone() As Layout
            Dim iLayout As Layout = New Layout
            iLayout.pAlignHorizontal = Me.pAlignHorizontal
            iLayout.pAlignVertical = Me.pAlignVertical
            iLayout.pBackgroundColor = Me.pBackgroundColor
            iLayout.pBorderBottomYN = Me.pBorderBottomYN
            iLayout.pBorderColor = Me.pBorderColor
            iLayout.pBorderLeftYN = Me.pBorderLeftYN
            iLayout.pBorderRightYN = Me.pBorderRightYN
            iLayout.pBorderTopYN = Me.pBorderTopYN
            iLayout.pFontBoldYN = Me.pFontBoldYN
            iLayout.pFontColor = Me.pFontColor
            iLayout.pFontFamily = Me.pFontFamily
            ' The italic property is named pFontItalic, without the YN suffix the other flags use,
            ' but it reads and writes _fontItalicYN.
            iLayout.pFontItalic = Me.pFontItalic
            iLayout.pFontSize = Me.pFontSize
            iLayout.pFontUnderlineYN = Me.pFontUnderlineYN
            iLayout.pStringEllipsesYN = Me.pStringEllipsesYN
            iLayout.pStringFormat = Me.pStringFormat
            Return iLayout
        End Function

#Region "Property"
        Public Property pAlignHorizontal() As NEnums.EAlignHorizontal
            Get
                Return _alignHorizontal
            End Get
            Set(value As NEnums.EAlignHorizontal)
                _alignHorizontal = value
            End Set
        End Property

        Public Property pAlignVertical() As NEnums.EAlignVertical
            Get
                Return _alignVertical
            End Get
            Set(value As NEnums.EAlignVertical)
                _alignVertical = value
            End Set
        End Property

        Public Property pBackgroundColor() As Color
            Get
                Return _backgroundColor
            End Get
            Set(value As Color)
                _backgroundColor = value
            End Set
        End Property

        Public Property pBorderTopYN() As Boolean
            Get
                Return _borderTopYN
            End Get
            Set(value As Boolean)
                _borderTopYN = value
            End Set
        End Property

        Public Property pBorderRightYN() As Boolean
            Get
                Return _borderRightYN
            End Get
            Set(value As Boolean)
                _borderRightYN = value
            End Set
        End Property

        Public Property pBorderBottomYN() As Boolean
            Get
                Return _borderBottomYN
            End Get
            Set(value As Boolean)
                _borderBottomYN = value
            End Set
        End Property

        Public Property pBorderLeftYN() As Boolean
            Get
                Return _borderLeftYN
            End Get
            Set(value As Boolean)
                _borderLeftYN = value
            End Set
        End Property

        Public Property pBorderColor() As Color
            Get
                Return _borderColor
            End Get
            Set(value As Color)
                _borderColor = value
            End Set
        End Property

        Public Property pFontSize() As Nullable(Of Int32)
            Get
                Return _fontSize
            End Get
            Set(value As Nullable(Of Int32))
                _fontSize = value
            End Set
        End Property

        Public Property pFontFamily() As String
            Get
                Return _fontFamily
            End Get
            Set(value As String)
                _fontFamily = value
            End Set
        End Property

        Public Property pFontBoldYN() As Boolean
            Get
                Return _fontBoldYN
            End Get
            Set(value As Boolean)
                _fontBoldYN = value
            End Set
        End Property

        Public Property pFontItalic() As Boolean
            Get
                Return _fontItalicYN
            End Get
            Set(value As Boolean)
                _fontItalicYN = value
            End Set
        End Property

        Public Property pFontUnderlineYN() As Boolean
            Get
                Return _fontUnderlineYN
            End Get
            Set(value As Boolean)
                _fontUnderlineYN = value
            End Set
        End Property

        Public Property pFontColor() As Color
            Get
                Return _fontColor
            End Get
            Set(value As Color)
                _fontColor = value
            End Set
        End Property

        Public Property pStringFormat() As String
            Get
                Return _stringFormat
            End Get
            Set(value As String)
                _stringFormat = value
            End Set
        End Property

        Public Property pStringEllipsesYN() As Boolean
            Get
                Return _stringEllipsesYN
            End Get
            Set(value As Boolean)
                _stringEllipsesYN = value
            End Set
        End Property
#End Region
    End Class
End Namespace
