' Draws multi-line text with its own horizontal and vertical alignment, plus an optional border
' that changes when the control has focus. On each paint, mGetRectangles lays out the lines. It
' splits Text at carriage returns, measures each piece with the paint Graphics and assigns X and
' Y. mPaintText then draws the lines and mPaintBorder draws the frame over them. Setting Text or
' Font, and gaining or losing focus, call Refresh so the layout is redone; the alignment and
' border-colour setters do not. Errors raised while painting are logged, not thrown.
Imports BRIGHT_Framework.NControls

Namespace BRIGHT_Framework.NWindows.NControls

    Partial Public Class Label

        'Declarations
        '----------------------------------------------------------------------------------------------------------------------------------------

        'Properties store
        Private _text As String
        ''' <summary>
        ''' Color.Empty means no border at all. mPaintBorder then draws nothing, not even the focus
        ''' frame, until this is set.
        ''' </summary>
        Private _borderColorRegular As Color = Color.Empty
        ''' <summary>
        ''' Colour of the outer focus frame. It also gives the inner frame's colour, with each
        ''' channel scaled by 1.8 and capped at 255.
        ''' </summary>
        Private _borderColorFocus As Color = Color.FromArgb(62, 117, 166)
        Private _alignHorizontal As NBase.NEnums.EAlignHorizontal = NBase.NEnums.EAlignHorizontal.LEFT
        Private _alignVertical As NBase.NEnums.EAlignVertical = NBase.NEnums.EAlignVertical.MIDDLE
        ''' <summary>
        ''' Returned by the Font override, so layout and drawing use this font rather than the base
        ''' control's font.
        ''' </summary>
        Private _font As New Font("Tahoma", 10, FontStyle.Regular)

        'Class to store line data
        Private Class SLine

            ''' <summary>
            ''' One display line: its text without CR or LF, its measured size rounded to whole
            ''' pixels, and the top-left point that mGetRectangles sets for drawing.
            ''' </summary>
            Public Text As String
            Public Width As Integer
            Public Height As Integer
            Public X As Integer
            Public Y As Integer

        End Class

        'Methods
        '----------------------------------------------------------------------------------------------------------------------------------------

        Protected Sub hOnFocus(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles Me.LostFocus, Me.GotFocus
            ' Redraws so the focus frames appear or disappear, because mPaintBorder reads Focused.
            Me.Refresh()
        End Sub

        ''' <summary>
        ''' Text is drawn before the border, so the frame stays on top of any line that runs into
        ''' the edge.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)
            Try

                'Paint text
                mPaintText(iEventArgs)

                'Paint border
                mPaintBorder(iEventArgs)

            Catch iEx As Exception
                ' Any exception from layout or drawing is logged as FAILED and not rethrown, so a
                ' failed paint ends quietly.
                CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, iEx)
            End Try
        End Sub

        Private Sub mPaintText(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)

            ' One brush in ForeColor serves every line and is disposed after the loop.
            Using iBrush As New SolidBrush(Me.ForeColor)
                ' The layout is rebuilt on every paint, so a change to size, font or alignment
                ' shows at the next redraw.
                For Each iLine As SLine In mGetRectangles(iEventArgs.Graphics)
                    iEventArgs.Graphics.DrawString(iLine.Text, Me.Font, iBrush, iLine.X, iLine.Y)
                Next
            End Using

        End Sub

        Private Sub mPaintBorder(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)
            ' Inner frame colour: each focus channel is multiplied by 1.8 and capped at 255 below.
            ' For example, (62, 117, 166) gives 111.6, 210.6 and 298.8, stored as 112, 211 and
            ' 299, then capped to (112, 211, 255).
            Dim Red As Integer = _borderColorFocus.R * 1.8
            Dim Green As Integer = _borderColorFocus.G * 1.8
            Dim Blue As Integer = _borderColorFocus.B * 1.8

            Dim lDraft As Color = Color.FromArgb(If(Red > 255, 255, Red), If(Green > 255, 255, Green), If(Blue > 255, 255, Blue))

            ' The regular colour acts as a switch. When it is Empty, nothing is drawn whatever the
            ' focus state.
            If _borderColorRegular <> Color.Empty Then

                Using iPenRegular As New Pen(_borderColorRegular)
                    ' Width - 1 and Height - 1 keep the one-pixel outline inside the client area.
                    iEventArgs.Graphics.DrawRectangle(iPenRegular, 0, 0, Me.Width - 1, Me.Height - 1)
                End Using

                ' Only an enabled, focused control with a focus colour gets the focus frame over
                ' the regular one, plus the lighter frame one pixel inside it.
                If Me.Enabled AndAlso Me.Focused AndAlso _borderColorFocus <> Color.Empty Then
                    Using iPenFocus As New Pen(_borderColorFocus)
                        iEventArgs.Graphics.DrawRectangle(iPenFocus, 0, 0, Me.Width - 1, Me.Height - 1)
                    End Using

                    Using iPenDraft As New Pen(lDraft)
                        ' Inset by one pixel on each side, so width and height shrink by 2 more
                        ' than the outer frame's.
                        iEventArgs.Graphics.DrawRectangle(iPenDraft, 1, 1, Me.Width - 3, Me.Height - 3)
                    End Using
                End If

            End If
        End Sub


        ''' <summary>
        ''' Walks up the Parent chain to the nearest ancestor of the framework's Form type. It
        ''' returns Nothing when no such ancestor exists, for example before the label is placed on
        ''' a form.
        ''' </summary>
        Private Function mGetForm() As NWindows.NForms.Form
            Dim iReturn As NWindows.NForms.Form = Nothing
            Dim iControl As Control = Me.Parent

            ' Stops at the first matching ancestor or when the chain runs out.
            While iControl IsNot Nothing AndAlso Not TypeOf iControl Is NWindows.NForms.Form
                iControl = iControl.Parent
            End While

            If iControl IsNot Nothing Then
                iReturn = CType(iControl, NWindows.NForms.Form)
            End If

            Return iReturn
        End Function

        ''' <summary>
        ''' Builds the lines to paint: splits the text, measures each line, stacks the block by
        ''' pAlignVertical and places each line by pAlignHorizontal. The list always has at least
        ''' one entry, since Split returns one element even for empty text, so the Max below always
        ''' has a value.
        ''' </summary>
        Private Function mGetRectangles(ByVal iGraphics As System.Drawing.Graphics) As IList(Of SLine)
            Dim iReturn As New List(Of SLine)

            'Initialize lines
            '---------------------------------------------------------------------------------------------------
            For Each iStringLine As String In (If(Me.Text, "")).Split(Chr(13))
                Dim iLine As New SLine
                ' Splitting only at CR leaves the LF of a CR LF pair at the start of the next
                ' piece, so both are stripped here. Text that uses LF alone stays one line, with
                ' its line feeds removed.
                iLine.Text = iStringLine.Replace(vbCr, "").Replace(vbLf, "")

                iReturn.Add(iLine)
            Next

            For Each iLine As SLine In iReturn
                ' Measured with the same Graphics and Font used to draw, so the positions match
                ' the drawn text.
                Dim iSize As SizeF = iGraphics.MeasureString(iLine.Text, Me.Font)

                iLine.Width = iSize.Width
                iLine.Height = iSize.Height
            Next

            ' Height of the whole block, used to place the block as a unit rather than line by
            ' line.
            Dim iGroupHeight As Integer = iReturn.Select(Function(iLine As SLine) iLine.Height).Sum()
            Dim iMaxHeight As Integer = Me.Height
            Dim iInitialY As Integer = 0

            Dim iInitialHeight As Integer = 0

            Select Case pAlignVertical
                ' NOTSET leaves the block at Y = 0, the same as TOP.
                Case NBase.NEnums.EAlignVertical.NOTSET

                Case NBase.NEnums.EAlignVertical.TOP
                    iInitialY = 0

                Case NBase.NEnums.EAlignVertical.MIDDLE
                    ' Example: a control 40 high with two lines of 16 gives a group of 32, so Y
                    ' starts at 4. A block taller than the control gets a negative start and is
                    ' cut at both the top and the bottom.
                    iInitialY = (iMaxHeight - iGroupHeight) / 2

                Case NBase.NEnums.EAlignVertical.BOTTOM
                    ' The last line ends at the bottom edge. The start is negative when the text
                    ' is taller than the control, so the top lines are cut.
                    iInitialY = iMaxHeight - iGroupHeight

            End Select

            'Set Y for each added line (linear way)
            For Each iLine As SLine In iReturn
                ' Lines stack with no extra spacing; each starts where the previous line's
                ' measured height ends.
                Dim iFinalY As Integer = iInitialY + iInitialHeight

                iLine.Y = iFinalY

                iInitialHeight += iLine.Height
            Next

            'Set X for each added line (based on aligns)
            '---------------------------------------------------------------------------------------------------
            Dim iMaxWidth As Integer = iReturn.Select(Function(iLine As SLine) iLine.Width).Max()
            ' The reference width is the wider of the control and the longest line. A centred or
            ' right-aligned line therefore never starts left of 0; instead the longest line starts
            ' at 0 and runs past the right edge.
            Dim iMaxLabelWidth As Integer = If(Me.Width > iMaxWidth, Me.Width, iMaxWidth)

            For Each iLine As SLine In iReturn
                Dim iFinalX As Integer = 0

                Select Case pAlignHorizontal
                    ' NOTSET keeps X at 0, the same as LEFT.
                    Case NBase.NEnums.EAlignHorizontal.NOTSET

                    Case NBase.NEnums.EAlignHorizontal.LEFT
                        iFinalX = 0

                    Case NBase.NEnums.EAlignHorizontal.CENTER
                        iFinalX = (iMaxLabelWidth - iLine.Width) / 2

                    Case NBase.NEnums.EAlignHorizontal.RIGHT
                        iFinalX = iMaxLabelWidth - iLine.Width

                End Select

                iLine.X = iFinalX
            Next

            Return iReturn
        End Function

        'Properties
        '----------------------------------------------------------------------------------------------------------------------------------------
        Public Property pBorderColorRegular() As Color
            Get
                Return _borderColorRegular
            End Get
            Set(ByVal value As Color)
                _borderColorRegular = value
            End Set
        End Property

        Public Property pBorderColorFocus() As Color
            Get
                Return _borderColorFocus
            End Get
            Set(ByVal value As Color)
                _borderColorFocus = value
            End Set
        End Property

        ''' <summary>
        ''' Changing either alignment does not repaint; the new alignment shows at the next paint.
        ''' </summary>
        Public Property pAlignHorizontal() As NBase.NEnums.EAlignHorizontal
            Get
                Return _alignHorizontal
            End Get
            Set(ByVal value As NBase.NEnums.EAlignHorizontal)
                _alignHorizontal = value
            End Set
        End Property

        Public Property pAlignVertical() As NBase.NEnums.EAlignVertical
            Get
                Return _alignVertical
            End Get
            Set(ByVal value As NBase.NEnums.EAlignVertical)
                _alignVertical = value
            End Set
        End Property

        ''' <summary>
        ''' Text lives in this class's own field, and setting it repaints immediately. No text reads
        ''' as an empty string, as the window is made with it (Mono refuses Nothing).
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Return If(_text, "")
            End Get
            Set(ByVal value As String)
                _text = value
                Me.Refresh()
            End Set
        End Property

        ''' <summary>
        ''' Alias for Text; setting it goes through the Text setter and so repaints.
        ''' </summary>
        Public Property pText() As String
            Get
                Return Me.Text
            End Get
            Set(ByVal value As String)
                Me.Text = value
            End Set
        End Property

        ''' <summary>
        ''' Maps a standard ContentAlignment onto the two alignment fields. The getter returns
        ''' TopLeft whatever was set, and the setter writes the fields directly, so no repaint
        ''' follows.
        ''' </summary>
        Public Shadows Property TextAlign As System.Drawing.ContentAlignment
            Get
                Return ContentAlignment.TopLeft

            End Get
            Set(ByVal value As System.Drawing.ContentAlignment)
                ' Each of the nine values takes its vertical part from its first word and its
                ' horizontal part from its second. Any other value leaves both fields unchanged.
                Select Case value
                    Case ContentAlignment.TopLeft
                        _alignVertical = NBase.NEnums.EAlignVertical.TOP
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.LEFT

                    Case ContentAlignment.TopCenter
                        _alignVertical = NBase.NEnums.EAlignVertical.TOP
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.CENTER

                    Case ContentAlignment.TopRight
                        _alignVertical = NBase.NEnums.EAlignVertical.TOP
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.RIGHT

                    Case ContentAlignment.MiddleLeft
                        _alignVertical = NBase.NEnums.EAlignVertical.MIDDLE
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.LEFT

                    Case ContentAlignment.MiddleCenter
                        _alignVertical = NBase.NEnums.EAlignVertical.MIDDLE
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.CENTER

                    Case ContentAlignment.MiddleRight
                        _alignVertical = NBase.NEnums.EAlignVertical.MIDDLE
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.RIGHT

                    Case ContentAlignment.BottomLeft
                        _alignVertical = NBase.NEnums.EAlignVertical.BOTTOM
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.LEFT

                    Case ContentAlignment.BottomCenter
                        _alignVertical = NBase.NEnums.EAlignVertical.BOTTOM
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.CENTER

                    Case ContentAlignment.BottomRight
                        _alignVertical = NBase.NEnums.EAlignVertical.BOTTOM
                        _alignHorizontal = NBase.NEnums.EAlignHorizontal.RIGHT

                End Select
            End Set
        End Property

        ''' <summary>
        ''' Stored in _font rather than the base property. Setting it repaints, so layout and
        ''' drawing both use the new font.
        ''' </summary>
        Public Overrides Property Font As System.Drawing.Font
            Get
                Return _font
            End Get
            Set(ByVal value As System.Drawing.Font)
                _font = value
                Me.Refresh()
            End Set
        End Property

        Public Property pFont As Font
            Get
                Return Me.Font
            End Get
            Set(ByVal value As Font)
                Me.Font = value
            End Set
        End Property

        ''' <summary>
        ''' Computed on every read by walking the parents, and Nothing when no framework Form
        ''' encloses the label.
        ''' </summary>
        Public ReadOnly Property pForm() As NWindows.NForms.Form
            Get
                Return mGetForm()
            End Get
        End Property

    End Class

End Namespace
