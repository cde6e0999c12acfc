' Renders one grid cell: it takes its text from the column when built, lays itself out next to the
' preceding cell in its row, and paints a left border and text trimmed to fit. Row builds cells in
' column order and calls mUpdate on each in list order; this recomputes the rectangle and clears
' the paint cache. mPaint then rebuilds the cached pen, font, brush, trimmed text and text
' position once before drawing. Text is fixed at construction, so a changed record needs a new
' Cell. Dispose releases the cached drawing objects and drops the row and column references.
Namespace BRIGHT_Framework.NWindows.NControls.NGridview.NRender
    Public Class Cell
        Implements System.IDisposable

#Region "Attributes"

        ''' <summary>
        ''' Position within the row; mUpdateSize reads the cell at _index - 1 to place this one.
        ''' </summary>
        Private _index As Integer = 0
        Private _row As Row
        Private _column As NModels.Column
        ''' <summary>
        ''' Uses the same coordinates as the row rectangle; set by mUpdateSize.
        ''' </summary>
        Private _rectangle As System.Drawing.Rectangle = New System.Drawing.Rectangle()
        Private _text As String
        ''' <summary>
        ''' Cleared by mUpdate. While it is True, mUpdatePaint reuses the cached paint objects
        ''' below.
        ''' </summary>
        Private _paintInitialized As Boolean = False
        Private _paintBorderPen As System.Drawing.Pen
        Private _paintTextFont As System.Drawing.Font
        Private _paintTextBrush As System.Drawing.Brush
        Private _paintTextPosition As System.Drawing.Point
        Private _paintTextValue As String
        Private _disposed As Boolean

#End Region

#Region "Properties"

        Public ReadOnly Property pRow() As Row
            Get
                Return _row
            End Get
        End Property

        Public Property pColumn() As NModels.Column
            Get
                Return _column
            End Get
            Set(ByVal value As NModels.Column)
                _column = value
            End Set
        End Property

        Public ReadOnly Property pRectangle() As System.Drawing.Rectangle
            Get
                Return _rectangle
            End Get
        End Property

        Public ReadOnly Property pText() As String
            Get
                Return _text
            End Get
        End Property

#End Region

#Region "Constructors"

        ''' <summary>
        ''' The row must already have its type and object set, because mInitText reads them right
        ''' away.
        ''' </summary>
        Public Sub New(ByVal iRow As Row, ByVal iColumn As NModels.Column, ByVal iIndex As Integer)
            _row = iRow
            _column = iColumn
            _index = iIndex

            mInitText()
        End Sub

#End Region

#Region "Destructors"

        Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
            Me.Dispose(True)
        End Sub

#End Region

#Region "InternalMethods"

        ''' <summary>
        ''' Must run before mPaint after any resize. It recomputes the geometry and forces the paint
        ''' objects and trimmed text to be rebuilt for the new width.
        ''' </summary>
        Protected Friend Sub mUpdate()
            _paintInitialized = False

            mUpdateSize()
        End Sub

        ''' <summary>
        ''' Paint failures are logged and swallowed, so the row still goes on to paint its remaining
        ''' cells.
        ''' </summary>
        Protected Friend Sub mPaint(ByVal iGrahpics As System.Drawing.Graphics)
            Try
                mUpdatePaint()

                ' Init
                If (_row.IndexOf(Me) <> 0) Then
                    ' The first cell gets no separator. Every later cell draws a vertical line on
                    ' its own left edge, which is the right edge of its neighbour.
                    Using lPenBorder As New System.Drawing.Pen(System.Drawing.Color.Black)
                        iGrahpics.DrawLine(lPenBorder, _rectangle.X, _rectangle.Y, _rectangle.X, _rectangle.Y + _rectangle.Height)
                    End Using
                End If

                ' _paintTextValue stays Nothing when the cell text is Nothing, and trimming can
                ' leave it empty; in both cases nothing is drawn.
                If Not (String.IsNullOrEmpty(_paintTextValue)) Then
                    iGrahpics.DrawString(_paintTextValue, _paintTextFont, _paintTextBrush, _paintTextPosition.X, _paintTextPosition.Y)
                End If
            Catch lException As Exception
                CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, lException)
            End Try
        End Sub

#End Region

#Region "ProtectedInternalMethods"

        ''' <summary>
        ''' The paint pen, font and brush are disposed and references are dropped here. The second
        ''' and later calls do nothing.
        ''' </summary>
        Protected Overridable Overloads Sub Dispose(ByVal iDisposing As Boolean)
            If (Not Me._disposed) Then
                If (iDisposing) Then
                    ' Set large fields to null.

                    _row = Nothing
                    _column = Nothing
                    _text = Nothing
                    If Not (_paintBorderPen Is Nothing) Then _paintBorderPen.Dispose()
                    _paintBorderPen = Nothing
                    If Not (_paintTextFont Is Nothing) Then _paintTextFont.Dispose()
                    _paintTextFont = Nothing
                    If Not (_paintTextBrush Is Nothing) Then _paintTextBrush.Dispose()
                    _paintTextBrush = Nothing
                    _paintTextPosition = Nothing
                    _paintTextValue = Nothing
                End If
            End If
            Me._disposed = True
        End Sub

#End Region

#Region "PrivateMethods"

        ''' <summary>
        ''' Header rows show the column title and record rows show the column's formatted value for
        ''' the row object. Other row types leave _text as Nothing.
        ''' </summary>
        Private Sub mInitText()
            Select Case _row.pType
                Case NEnums.ERowType.HEADER
                    _text = _column.pHeaderTitle
                Case NEnums.ERowType.RECORD
                    _text = CStr(_column.mGetRecordVisible(Me.pRow.pObject))
            End Select
        End Sub

        Private Sub mUpdateSize()
            ' The column width rule is resolved against the row width less 15 pixels.
            _rectangle.Width = _column.pWidth.mGet(_row.pRectangle.Width - 15)
            _rectangle.Height = _row.pRectangle.Height
            _rectangle.Y = _row.pRectangle.Y

            ' X accumulates from the neighbour, so the previous cell must already be updated. For
            ' example, widths of 100, 80 and 60 give X values of 0, 100 and 180.
            _rectangle.X = 0
            Dim lCellBefore As Cell = If(_index > 0, _row.Item(_index - 1), Nothing)
            If Not (lCellBefore Is Nothing) Then
                _rectangle.X += (lCellBefore.pRectangle.X + lCellBefore.pRectangle.Width)
            End If
        End Sub

        Private Sub mUpdatePaint()
            Try
                ' The flag is set before the work, so a failure is logged once and is not retried
                ' until the next mUpdate.
                If (_paintInitialized) Then Return
                _paintInitialized = True

                If Not (_paintBorderPen Is Nothing) Then _paintBorderPen.Dispose()
                _paintBorderPen = New System.Drawing.Pen(System.Drawing.Color.Black)

                If Not (_text Is Nothing) Then
                    ' The bitmap only supplies a Graphics object for MeasureString; its size does
                    ' not limit the measurement.
                    Using lBitmap As New System.Drawing.Bitmap(100, 100)
                        Using lGraphics As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(lBitmap)
                            If Not (_paintTextFont Is Nothing) Then _paintTextFont.Dispose()
                            ' The font is always Tahoma 12 regular, not the control's font. It is
                            ' disposed and recreated on each rebuild.
                            _paintTextFont = New System.Drawing.Font("Tahoma", 12, System.Drawing.FontStyle.Regular)

                            If Not (_paintTextBrush Is Nothing) Then _paintTextBrush.Dispose()
                            ' Text colour comes from the row: white for header rows and black for
                            ' record rows, as set by Row.mInitMain.
                            _paintTextBrush = New System.Drawing.SolidBrush(Me.pRow.pFontColor)

                            Dim lPaintTextValue As String = Me._text
                            Dim lSizeFParent As System.Drawing.SizeF

                            Dim lToggle As Boolean = False
                            ' The OrElse makes the body run at least once, so empty text is still
                            ' measured. The measurement covers the trimmed string itself.
                            Do While (lPaintTextValue.Length > 0 OrElse lSizeFParent.IsEmpty())
                                lSizeFParent = lGraphics.MeasureString(lPaintTextValue, _paintTextFont)
                                ' Trims one character per pass until the measured width fits the
                                ' cell width.
                                If (lSizeFParent.Width <= _rectangle.Width) Then
                                    Exit Do
                                End If

                                Select Case _column.pRecordAlignHorizontal
                                    ' NOTSET keeps the whole text even when it overflows.
                                    Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.NOTSET
                                        Exit Do
                                    Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.LEFT
                                        lPaintTextValue = lPaintTextValue.Substring(0, lPaintTextValue.Length - 1)
                                    ' Centre trimming alternates ends, starting at the front:
                                    ' "abcdef" becomes "bcdef", then "bcde", then "cde".
                                    Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.CENTER
                                        If (lToggle) Then
                                            lPaintTextValue = lPaintTextValue.Substring(0, lPaintTextValue.Length - 1)
                                        Else
                                            lPaintTextValue = lPaintTextValue.Substring(1)
                                        End If

                                        lToggle = Not lToggle
                                    Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.RIGHT
                                        lPaintTextValue = lPaintTextValue.Substring(1)
                                End Select
                            Loop

                            ' The offset uses the width of the final trimmed text. For example, a
                            ' 100-pixel cell with 60-pixel text is shifted by 20 when centred and
                            ' by 40 when right aligned. The Single result is rounded into the
                            ' Integer coordinate.
                            Dim lPaintTextPosition As New System.Drawing.Point(_rectangle.X, _rectangle.Y)
                            Select Case _column.pRecordAlignHorizontal
                                Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.LEFT
                                    lPaintTextPosition.X += 0
                                Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.CENTER
                                    lPaintTextPosition.X += (_rectangle.Width - lSizeFParent.Width) / 2
                                Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignHorizontal.RIGHT
                                    lPaintTextPosition.X += (_rectangle.Width - lSizeFParent.Width)
                            End Select
                            Select Case _column.pRecordAlignVertical
                                Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical.TOP
                                    lPaintTextPosition.Y += 0
                                ' Vertical placement works the same way, measured against the row
                                ' height.
                                Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical.MIDDLE
                                    lPaintTextPosition.Y += (_rectangle.Height - lSizeFParent.Height) / 2
                                Case BRIGHT_Framework.NControls.NBase.NEnums.EAlignVertical.BOTTOM
                                    lPaintTextPosition.Y += (_rectangle.Height - lSizeFParent.Height)
                            End Select

                            _paintTextPosition = lPaintTextPosition
                            _paintTextValue = lPaintTextValue
                        End Using
                    End Using
                End If
            Catch lException As Exception
                CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, lException)
            End Try
        End Sub

#End Region

    End Class
End Namespace
