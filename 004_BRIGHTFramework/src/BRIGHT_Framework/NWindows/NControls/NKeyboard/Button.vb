' Draws one on-screen keyboard key as a rounded rectangle with a centred caption, chosen from four
' texts by mode and caps state. Mouse down darkens the fill to half the base colour and mouse up
' restores it, each repainting at once. OnPaint picks the caption and writes it into Text, so any
' value assigned to Text from outside is replaced at the next paint. Setting colour, mode, caps or
' captions does not repaint; the change appears when the key is next painted.
Imports System.Drawing

Namespace BRIGHT_Framework.NWindows.NControls.NKeyboard

    Public Class Button
        Inherits Control

        'Const
        Const DIAMETER As Integer = 10

        'Properties store
        Private _color As Color = Color.LightGray
        ''' <summary>
        ''' Current fill colour. It is Empty until the first paint, which sets it to the base
        ''' colour.
        ''' </summary>
        Private _button As Color = Color.Empty
        Private _mode As EMode
        Private _caps As Boolean
        Private _textAlphaRegular As String
        Private _textAlphaCaps As String
        Private _textNumericRegular As String
        Private _textNumericCaps As String
        Private _isChar As Boolean = True

        ''' <summary>
        ''' A key takes no focus, so the text box it types into keeps it (Mono focuses a clicked
        ''' control that can be selected).
        ''' </summary>
        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
        End Sub

        'Methods
        Protected Sub hOnMouseDown() Handles Me.MouseDown

            ' Pressed shade: each channel is halved and rounded down. For example, LightGray (211,
            ' 211, 211) becomes (105, 105, 105).
            _button = Color.FromArgb(Math.Floor(_color.R * 0.5), Math.Floor(_color.G * 0.5), Math.Floor(_color.B * 0.5))
            Refresh()

        End Sub

        Protected Sub hOnMouseUp() Handles Me.MouseUp

            ' Release returns to the base colour as it is now, not to the colour from before the
            ' press.
            _button = _color
            Refresh()

        End Sub

        Protected Overrides Sub OnPaint(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)

            ' Only the first paint takes the base colour here; after that the mouse handlers set
            ' this field.
            If _button = Color.Empty Then _button = _color

            ' The same colour fills and outlines the key, inset by one pixel from the left and top
            ' edges and ending one pixel before the right and bottom.
            Draw.FillRoundedRectangle(iEventArgs.Graphics, _button, _button, New Rectangle(1, 1, Me.Width - 2, Me.Height - 2), DIAMETER)

            'here we select the relevant text
            '------------------------------------------------------------------------------------------------
            Me.Text = ""

            ' Select Case True runs the first case whose condition holds. NUMERIC and
            ' NUMERIC_SYMBOL (the "123" mode) both show the numeric captions.
            Select Case True
                Case _mode = EMode.ALPHA AndAlso _caps = False
                    Me.Text = _textAlphaRegular

                Case _mode = EMode.ALPHA AndAlso _caps = True
                    Me.Text = _textAlphaCaps

                Case _mode <> EMode.ALPHA AndAlso _caps = False
                    Me.Text = _textNumericRegular

                Case _mode <> EMode.ALPHA AndAlso _caps = True
                    Me.Text = _textNumericCaps

            End Select

            'send to draw text
            '------------------------------------------------------------------------------------------------
            Dim font As New Font(FontFamily.GenericSerif, 10, FontStyle.Regular)
            ' A new font and brush are made on every paint and disposed at its end.
            Dim brush As New SolidBrush(Color.Black)

            ' measure the string to see how big the rectangle should be
            Dim sizeF As SizeF = iEventArgs.Graphics.MeasureString(Me.Text, font)

            ' center the string inside the client rectangle
            Dim point As Point = New Point(((Me.Width - sizeF.Width) / 2), ((Me.Height - sizeF.Height) / 2))

            ' The centre offset is converted to whole pixels with rounding to even. Example: a key
            ' 50 wide and text 21 wide give 14.5, which becomes 14.
            iEventArgs.Graphics.DrawString(Me.Text, font, brush, point.X, point.Y)
            brush.Dispose()
            font.Dispose()

        End Sub


        ''' <summary>
        ''' After the first paint, the fill follows this value only from the next mouse press or
        ''' release.
        ''' </summary>
        Public Property pColor() As Color
            Get
                Return _color
            End Get
            Set(ByVal value As Color)
                _color = value
            End Set
        End Property

        ''' <summary>
        ''' Any mode other than ALPHA shows the numeric captions.
        ''' </summary>
        Public Property pMode() As EMode
            Get
                Return _mode
            End Get
            Set(ByVal value As EMode)
                _mode = value
            End Set
        End Property

        ''' <summary>
        ''' Chooses between the regular and caps caption of the current mode.
        ''' </summary>
        Public Property pCaps() As Boolean
            Get
                Return _caps
            End Get
            Set(ByVal value As Boolean)
                _caps = value
            End Set
        End Property

        Public Property pTextAlphaRegular() As String
            Get
                Return _textAlphaRegular
            End Get
            Set(ByVal value As String)
                _textAlphaRegular = value
            End Set
        End Property

        Public Property pTextAlphaCaps() As String
            Get
                Return _textAlphaCaps
            End Get
            Set(ByVal value As String)
                _textAlphaCaps = value
            End Set
        End Property

        Public Property pTextNumericRegular() As String
            Get
                Return _textNumericRegular
            End Get
            Set(ByVal value As String)
                _textNumericRegular = value
            End Set
        End Property

        Public Property pTextNumericCaps() As String
            Get
                Return _textNumericCaps
            End Get
            Set(ByVal value As String)
                _textNumericCaps = value
            End Set
        End Property

        Public Property pIsChar() As Boolean
            Get
                Return _isChar
            End Get
            Set(ByVal value As Boolean)
                _isChar = value
            End Set
        End Property

    End Class

End Namespace
