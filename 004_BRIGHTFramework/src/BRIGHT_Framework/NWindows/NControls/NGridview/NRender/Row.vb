' Holds one rendered grid row as the list of its cells; the row is either a header or a record row
' bound to one object. The constructor sets colours from the row type and the grid's selection,
' then builds one Cell per grid column in column order. A record row with no object gets no cells
' and instead paints the GENERAL_NONE language text. mUpdateCells relays layout to the cells,
' mUpdateFilter scores the row against the grid filter and sets its visibility, mPaint draws
' visible rows that intersect the scrolled view, and mGetCell hit-tests screen coordinates.
Namespace BRIGHT_Framework.NWindows.NControls.NGridview.NRender
    Public Class Row
        Inherits System.Collections.Generic.List(Of Cell)
        Implements System.IDisposable

#Region "Attributes"

        ' MAIN

        Private _table As Table
        ''' <summary>
        ''' Either HEADER or RECORD; it decides the colours, how cells get their text, filtering and
        ''' scroll culling.
        ''' </summary>
        Private _type As NEnums.ERowType
        ''' <summary>
        ''' Record bound to this row. Nothing on a record row marks the placeholder row, which has
        ''' no cells.
        ''' </summary>
        Private _object As Object
        Private _backgroundColor As System.Drawing.Color
        Private _fontColor As System.Drawing.Color
        ''' <summary>
        ''' Cells copy its Y and height and derive their width from its width.
        ''' </summary>
        Private _rectangle As New System.Drawing.Rectangle()
        Private _visible As Boolean = True
        ''' <summary>
        ''' Written only by mUpdateFilter: 100 means unfiltered, and otherwise it holds the best
        ''' match ratio across the cells.
        ''' </summary>
        Private _filterScore As Decimal = 0
        Private _page As Integer
        Private _disposed As Boolean

#End Region

#Region "Properties"

        Public ReadOnly Property pTable() As Table
            Get
                Return _table
            End Get
        End Property

        Public Property pType() As NEnums.ERowType
            Get
                Return _type
            End Get
            Set(ByVal value As NEnums.ERowType)
                _type = value
            End Set
        End Property

        Public Property pObject() As Object
            Get
                Return _object
            End Get
            Set(ByVal value As Object)
                _object = value
            End Set
        End Property

        Public Property pRectangle() As System.Drawing.Rectangle
            Get
                Return _rectangle
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                _rectangle = value
            End Set
        End Property

        Public Property pBackgroundColor() As System.Drawing.Color
            Get
                Return _backgroundColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _backgroundColor = value
            End Set
        End Property

        Public Property pFontColor() As System.Drawing.Color
            Get
                Return _fontColor
            End Get
            Set(ByVal value As System.Drawing.Color)
                _fontColor = value
            End Set
        End Property

        Public Property pVisible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
            End Set
        End Property

        Public ReadOnly Property pFilterScore() As Decimal
            Get
                Return _filterScore
            End Get
        End Property

        Public Property pPage() As Integer
            Get
                Return _page
            End Get
            Set(ByVal value As Integer)
                _page = value
            End Set
        End Property

#End Region

#Region "Constructors"

        ''' <summary>
        ''' iObject is left Nothing for header rows and for the placeholder record row.
        ''' </summary>
        Public Sub New(ByVal iTable As Table, ByVal iType As NEnums.ERowType, Optional ByVal iObject As Object = Nothing)
            _table = iTable
            _type = iType
            _object = iObject

            mInitMain()
            mInitCells()
        End Sub

#End Region

#Region "Destructors"

        Public Overloads Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
        End Sub

#End Region

#Region "InternalMethods"

        ''' <summary>
        ''' Cells are updated in list order because each cell places itself after the previous one.
        ''' </summary>
        Protected Friend Sub mUpdateCells()
            For Each lCell As Cell In Me
                lCell.mUpdate()
            Next
        End Sub

        ''' <summary>
        ''' Resets visibility on every call, so clearing the filter shows every row again.
        ''' </summary>
        Protected Friend Sub mUpdateFilter()
            Dim lFilter As String = _table.pGridview.pFilter
            _visible = True
            _filterScore = 100

            ' Header rows, and any row when the filter is empty, stay visible with a score of 100.
            If (_type <> NEnums.ERowType.RECORD) Then
            ElseIf (String.IsNullOrEmpty(lFilter)) Then
            Else
                _filterScore = 0

                For Each lCell As Cell In Me
                    ' Filter 
                    Dim lText As String = lCell.pText
                    ' Matching is a case-insensitive substring test on each cell's displayed text;
                    ' Nothing texts are skipped.
                    If (lText Is Nothing) OrElse Not (lText.ToLower().Contains(lFilter.ToLower())) Then Continue For

                    ' The score is the filter length over the matched text length, so a tighter
                    ' match ranks higher: filter "ab" in "abcd" scores 0.5, and an exact match
                    ' scores 1. The text contains the non-empty filter, so its length is never
                    ' zero.
                    Dim lScore As Decimal = CType(lFilter.Length / lText.Length, Decimal)
                    If (lScore > _filterScore) Then _filterScore = lScore
                Next

                ' When no cell matches, the score stays 0 and the row is hidden. A placeholder row
                ' has no cells, so it is hidden whenever a filter is set.
                If (_filterScore = 0) Then
                    _visible = False
                End If
            End If
        End Sub

        Protected Friend Sub mPaint(ByVal iGrahpics As System.Drawing.Graphics)
            Try
                ' Filter
                If Not (_visible) Then Return

                ' InRange
                If Not (mIsInRange()) Then Return

                ' Line
                Using lPenBorder As New System.Drawing.Pen(System.Drawing.Color.Black)
                    ' The bottom border lies just below the area the background fill covers, so
                    ' the fill does not paint over it.
                    iGrahpics.DrawLine(lPenBorder, _rectangle.X, _rectangle.Y + _rectangle.Height, _rectangle.X + _rectangle.Width, _rectangle.Y + _rectangle.Height)
                End Using

                ' Background - Calculate 
                If (_type = NEnums.ERowType.RECORD) Then
                    ' The record background is recomputed on every paint by a reference comparison
                    ' with the selected object, so selection changes show without rebuilding rows.
                    ' Header rows keep pBackgroundColor as it was set.
                    If (_table.pGridview.pSelected(True) IsNot _object) Then
                        _backgroundColor = System.Drawing.Color.FromArgb(255, 255, 255)
                    Else
                        _backgroundColor = System.Drawing.Color.FromArgb(93, 176, 249)
                    End If
                End If

                ' Background - Paint 
                Using lSolidBrushBackground As New System.Drawing.SolidBrush(_backgroundColor)
                    iGrahpics.FillRectangle(lSolidBrushBackground, _rectangle)
                End Using

                ' Text 
                If ((_type = NEnums.ERowType.RECORD) AndAlso (_object Is Nothing)) Then
                    ' The placeholder row draws its text in the grid's font, in italic. The text
                    ' is light grey, or black when the selection is Nothing.
                    Dim lFont As New System.Drawing.Font(CType(pTable.pGridview, System.Windows.Forms.Control).Font.Name, CType(pTable.pGridview, System.Windows.Forms.Control).Font.Size, System.Drawing.FontStyle.Italic)

                    Dim lSolidBrush As New System.Drawing.SolidBrush(System.Drawing.Color.LightGray())
                    If (_table.pGridview.pSelected(True) Is _object) Then lSolidBrush.Color = System.Drawing.Color.Black()

                    Dim lText As String = " " & ValteVio.Language.GENERAL_NONE
                    Dim lTextIterator As Integer = lText.Length
                    ' Characters are dropped from the end until the text fits the row width.
                    While (iGrahpics.MeasureString(lText.Substring(0, lTextIterator), lFont).Width > Me._rectangle.Width)
                        lTextIterator -= 1
                    End While
                    lText = lText.Substring(0, lTextIterator)

                    iGrahpics.DrawString(lText, lFont, lSolidBrush, Me._rectangle.X, Me._rectangle.Y)
                    lSolidBrush.Dispose()
                    lFont.Dispose()
                End If

                ' Cells
                For Each lCell As Cell In Me
                    ' Cells paint after the background so their borders and text sit on top.
                    lCell.mPaint(iGrahpics)
                Next
            Catch lException As Exception
                CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, lException)
            End Try
        End Sub

        ''' <summary>
        ''' iX and iY are screen coordinates. Each cell rectangle is shifted by the screen origin of
        ''' the header control for header rows, or of the content control otherwise. Returns the
        ''' first cell that contains the point, or Nothing.
        ''' </summary>
        Protected Friend Function mGetCell(ByVal iX As Integer, ByVal iY As Integer) As Cell
            Dim lCellAsReturn As Cell = Nothing
            Dim lPosition As System.Drawing.Point = If(_type <> NEnums.ERowType.HEADER, _table.pContent.PointToScreen(New System.Drawing.Point(0, 0)), _table.pHeader.PointToScreen(New System.Drawing.Point(0, 0)))

            For Each lCell As Cell In Me
                Dim lRectangle As System.Drawing.Rectangle = lCell.pRectangle
                lRectangle.X += lPosition.X
                lRectangle.Y += lPosition.Y

                If Not (lRectangle.Contains(iX, iY)) Then
                    Continue For
                End If

                lCellAsReturn = lCell
                Exit For
            Next

            Return lCellAsReturn
        End Function

#End Region

#Region "ProtectedInternalMethods"

        Protected Overridable Overloads Sub Dispose(ByVal iDisposing As Boolean)
            If (Not Me._disposed) Then
                If (iDisposing) Then
                    _table = Nothing
                    _object = Nothing

                    ' Each cell is disposed and then the list is emptied.
                    If (Me.Count > 0) Then
                        For Each lCell As Cell In Me
                            lCell.Dispose()
                        Next
                        Me.Clear()
                    End If
                End If
            End If
            Me._disposed = True
        End Sub

#End Region

#Region "PrivateMethods"

        Private Sub mInitMain()
            Select Case _type
                Case NEnums.ERowType.HEADER
                    _fontColor = System.Drawing.Color.White
                Case NEnums.ERowType.RECORD
                    ' The initial background uses Equals against the selection: white when
                    ' unselected and blue when selected. mPaint recomputes it on every paint.
                    If (_table.pGridview.pSelected(True) Is Nothing) OrElse (Not _table.pGridview.pSelected(True).Equals(Me._object)) Then
                        _backgroundColor = System.Drawing.Color.FromArgb(255, 255, 255)
                    Else
                        _backgroundColor = System.Drawing.Color.FromArgb(93, 176, 249)
                    End If
                    _fontColor = System.Drawing.Color.Black
            End Select
        End Sub

        Private Sub mInitCells()
            ' A placeholder record row without an object gets no cells.
            If (_type = NEnums.ERowType.RECORD AndAlso _object Is Nothing) Then Return

            For Each lColumn As NModels.Column In _table.pGridview.pColumns
                ' Using Me.Count as the index gives each cell its column position, which
                ' Cell.mUpdateSize uses to find its left neighbour.
                Me.Add(New Cell(Me, lColumn, Me.Count))
            Next
        End Sub

        ''' <summary>
        ''' Only record rows are culled. The view spans from the scroll offset to that offset plus
        ''' the height of the content panel's parent; AutoScrollPosition is negative, hence the Abs.
        ''' For example, scrolled by 200 with a 300-pixel viewport, the view runs from 200 to 500,
        ''' so a row with Top 520 or Bottom 190 is skipped.
        ''' </summary>
        Private Function mIsInRange() As Boolean
            Dim lIsInRange As Boolean = True

            If (_type = NEnums.ERowType.RECORD) Then
                Dim lTopScroll As Integer = Math.Abs(CType(_table.pContentPanel.Parent, System.Windows.Forms.Panel).AutoScrollPosition().Y)
                Dim lBottomScroll As Integer = lTopScroll + CType(_table.pContentPanel.Parent, System.Windows.Forms.Panel).Height()

                If (lTopScroll > Me._rectangle.Bottom) OrElse (lBottomScroll < Me._rectangle.Top) Then
                    lIsInRange = False
                End If
            End If

            Return lIsInRange
        End Function

#End Region

    End Class
End Namespace
