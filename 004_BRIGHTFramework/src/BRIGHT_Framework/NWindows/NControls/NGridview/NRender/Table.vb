#Region "Imports"

Imports System.ComponentModel
Imports System.Linq
Imports System.Windows.Forms

Imports BRIGHT_Framework.NWindows.NControls.NGridview.NEnums
Imports BRIGHT_Framework.NWindows.NControls.NGridview.NProperties

Imports CyleVo

#End Region

#Region "BRIGHT_Framework.NWindows.NControls.NGridview.NRender"

Namespace BRIGHT_Framework.NWindows.NControls.NGridview.NRender

    '''****************************************************************************
    ''' <summary>
    ''' Contains the visual representation to show the data in tabular form.
    ''' </summary>
    ''' <remarks>
    ''' This class represents all control to use the component.
    ''' </remarks>
    '''****************************************************************************
    Public Class Table
        Inherits Panel

#Region "Attributes"

        '''****************************************************************************
        ''' <summary>
        ''' The current form used to validate if form is active.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private WithEvents _form As Form

        '''****************************************************************************
        ''' <summary>
        ''' The current gridview which has this visual representation.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _gridview As Gridview

        '''****************************************************************************
        ''' <summary>
        ''' The visual panel to show the headers of the datasource.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private WithEvents _header As Panel

        '''****************************************************************************
        ''' <summary>
        ''' The rows created to represent the headers to show.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _headerRows As IList(Of Row)

        '''****************************************************************************
        ''' <summary>
        ''' The content of the table to show the data.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _contentHolder As Panel

        '''****************************************************************************
        ''' <summary>
        ''' The visual panel to show the data of the datasource.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private WithEvents _content As Panel

        '''****************************************************************************
        ''' <summary>
        ''' The rows created to represent the data to show
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _contentRows As IList(Of Row)

        '''****************************************************************************
        ''' <summary>
        ''' The visual panel to show the page controls. 
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _footer As Panel

        '''****************************************************************************
        ''' <summary>
        ''' The visual button to go down on the table
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private WithEvents _footerDown As Button

        '''****************************************************************************
        ''' <summary>
        ''' The visual button to go up on the table
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private WithEvents _footerUp As Button

        '''****************************************************************************
        ''' <summary>
        ''' The flag to check if events have been attached.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _eventsAttached As Boolean

        '''****************************************************************************
        ''' <summary>
        ''' The height of the gridview of the last update.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _lastHeight As Integer

        '''****************************************************************************
        ''' <summary>
        ''' The width of the gridview of the last update.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _lastWidth As Integer

        '''****************************************************************************
        ''' <summary>
        ''' The datasource of the gridview of the last update.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _lastDataSource As System.Collections.IList

        '''****************************************************************************
        ''' <summary>
        ''' The filter of the gridview of the last update.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _lastFilter As String

        '''****************************************************************************
        ''' <summary>
        ''' The selected of the gridview of the last update.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _lastSelected As Object

        '''****************************************************************************
        ''' <summary>
        ''' The page index of the gridview of the last update.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _lastPage As Integer

        '''****************************************************************************
        ''' <summary>
        ''' The page index of the gridview.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _pageCurrent As Integer

        '''****************************************************************************
        ''' <summary>
        ''' The page index of the last page.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private _pageMaximum As Integer

#End Region

#Region "Delegate"

        '''****************************************************************************
        ''' <summary>
        ''' The delegate which represents the click event.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public Delegate Sub eClickEventHandler(ByVal iSender As Object, ByVal iEventArgs As EventArgs)

#End Region

#Region "Event"

        '''****************************************************************************
        ''' <summary>
        ''' The event which is raise when click on the rendering.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public Event eClick As eClickEventHandler

#End Region

#Region "Constructor"

        '''****************************************************************************
        ''' <summary>
        ''' The default constructor of the class which sets all data to represent the grid.
        ''' </summary>
        ''' <param name="iGridview">The current gridview with data</param>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public Sub New(ByVal iGridview As Gridview)
            MyBase.new()

            _gridview = iGridview
            ' Order matters: mInitMain creates the panels that the later steps use, and
            ' mInitFooter adds its buttons to _footer.
            Me.mInitMain()
            Me.mInitForm()
            Me.mInitHeader()
            Me.mInitContent()
            Me.mInitFooter()
        End Sub

#End Region

#Region "Public Method"

        '''****************************************************************************
        ''' <summary>
        ''' Refresh all data on the gridview and prepare the component to be visualized.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Friend Sub mUpdate()
            Try
                ' When size, data source, filter, selected item and page all match the last
                ' snapshot, only the snapshot is skipped. Exit Try jumps past the Catch, so the
                ' header, content and footer are still laid out. The filter uses VB string
                ' equality, so Nothing and an empty string count as equal; the data source and
                ' selected item are compared by reference.
                If Me._lastWidth = Me.Width AndAlso Me._lastHeight = Me.Height AndAlso Object.ReferenceEquals(Me._lastDataSource, Me._gridview.pDataSource) AndAlso Me._lastFilter = Me._gridview.pFilter AndAlso Me._lastSelected Is Me._gridview.pSelected(True) AndAlso Me._lastPage = Me._pageCurrent Then Exit Try

                ' Only a change of size, data source reference or filter resets the page to 0. A
                ' new selection or a page change alone keeps the current page.
                If Me._lastWidth <> Me.Width OrElse Me._lastHeight <> Me.Height Then
                ElseIf Not Object.ReferenceEquals(Me._lastDataSource, Me._gridview.pDataSource) Then
                ElseIf Not Me._lastFilter = Me._gridview.pFilter Then
                Else
                    GoTo Set_Page_Current
                End If

                ' Reached when size, data source or filter changed.
                Go_To_Set_Page_Touched:
                Me._pageCurrent = 0
                GoTo Set_Page_Current
                Set_Page_Current:

                ' The snapshot records the state this call lays out, so the next call compares
                ' against it.
                Me._lastWidth = Me.Width
                Me._lastHeight = Me.Height
                Me._lastDataSource = Me._gridview.pDataSource
                Me._lastFilter = Me._gridview.pFilter
                Me._lastSelected = Me._gridview.pSelected(True)
                Me._lastPage = Me._pageCurrent

            Catch ex As Exception
                Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
            End Try

            ' These run on every call, even when the snapshot matched or the comparison threw.
            ' mUpdateContent reassigns the page of every visible row and the content height.
            Me.mUpdateHeader()
            Me.mUpdateContent()
            Me.mUpdateFooter()
            Return
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Event fired when it. "Pinta"
        ''' </summary>
        ''' <param name="iSender">The object which calls the event.</param>
        ''' <param name="iEventArgs">The arguments sent in the event.</param>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Sub hOnPaint(ByVal iSender As Object, ByVal iEventArgs As PaintEventArgs) Handles _header.Paint, _content.Paint
            Dim lRows As IList(Of Row) = If(iSender Is Me._header, Me._headerRows, Me._contentRows)

            ' Each page restarts at Y 0, so rows of different pages share the same Y range. Only
            ' visible rows of the current page are painted; header rows are all painted.
            If Not iSender Is Me._header Then
                lRows = (From lRow As Row In lRows
                         Where lRow.pVisible _
                         AndAlso lRow.pPage = _pageCurrent
                         Select lRow).ToList
            End If

            For Each lRow As Row In lRows
                lRow.mPaint(iEventArgs.Graphics)
            Next
            Return
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Event to click once
        ''' </summary>
        ''' <param name="iSender">The object which call the event.</param>
        ''' <param name="iEventArgs">The arguments sent in the event.</param>
        ''' <remarks>When recibied it, raises the event Click of the class.</remarks>
        '''****************************************************************************
        Protected Sub hOnClick(ByVal iSender As Control, ByVal iEventArgs As EventArgs) Handles _header.Click, _content.Click
            Dim lMouseEventArgs As MouseEventArgs = Nothing

            Try
                ' The header sits in this table and the content in the scrolling holder, both of
                ' them Panels. A tap is not reported while that parent's pScrollExecuted is True.
                If Not iSender Is Me._header AndAlso Not iSender Is Me._content Then Exit Try
                If Not TypeOf iSender.Parent Is Panel Then Exit Try
                If DirectCast(iSender.Parent, Panel).pScrollExecuted = True Then Exit Try

                lMouseEventArgs = Nothing
                If TypeOf iEventArgs Is MouseEventArgs Then
                    ' The desktop's Click carries the point in the panel: it is moved onto the
                    ' screen, the space mGetRow tests against.
                    lMouseEventArgs = DirectCast(iEventArgs, MouseEventArgs)
                    Dim lPoint As Point = iSender.PointToScreen(lMouseEventArgs.Location)
                    lMouseEventArgs = New MouseEventArgs(lMouseEventArgs.Button, lMouseEventArgs.Clicks, lPoint.X, lPoint.Y, 0)
                Else
                    ' A Click without mouse data becomes a left single click at MousePosition,
                    ' which is in screen coordinates, the same space mGetRow tests against.
                    lMouseEventArgs = New MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, MousePosition.X, MousePosition.Y, 0)
                End If
                RaiseEvent eClick(iSender, lMouseEventArgs)
            Catch ex As Exception
                Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
            End Try
            Return
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Event fired to go down or up between the painted data and this is fired on click of the control to go up or down.
        ''' </summary>
        ''' <param name="iSender">The object from which the event receives the update</param>
        ''' <param name="iEventArgs">The parameters sent aunt to this event</param>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Sub hOnPage(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles _footerDown.Click, _footerUp.Click
            Dim lRow As Row

            ' Page steps read and set the scroll position of the content's parent, so that parent
            ' must be a Panel.
            If Not TypeOf Me._content.Parent Is Panel Then Exit Sub

            ' Update the location on the current page.
            Dim lRowsCurrent As IList(Of Row) =
                    (From lRowCurrent As Row In Me._contentRows
                     Where lRowCurrent.pVisible _
                     AndAlso lRowCurrent.pPage = _pageCurrent
                     Select lRowCurrent).ToList()

            ' AutoScrollPosition reads back as negative offsets but is set with positive ones,
            ' hence Math.Abs here and the positive point assigned at the end. The horizontal
            ' offset is kept across the page step.
            Dim lAutoScrollPosition As Point = DirectCast(Me._content.Parent, Panel).AutoScrollPosition
            Dim lX As Integer = Math.Abs(lAutoScrollPosition.X)
            Dim lY As Integer = 0

            Select Case iSender Is Me._footerUp
                Case True
                    ' Up steps back one viewport height. The page changes only when that step
                    ' would pass the top.
                    lY = Math.Abs(lAutoScrollPosition.Y) - Me._content.Parent.Height
                    If 0 > lY Then
                        Me._pageCurrent = Me._pageCurrent - 1
                        Dim lRowsLast As IList(Of Row) =
                                (From lRowLast As Row In Me._contentRows
                                 Where lRowLast.pVisible _
                                 AndAlso lRowLast.pPage = _pageCurrent
                                 Select lRowLast).ToList()
                        ' Rows on a page are stacked from Y 0 with a 1 pixel gap, so the sum of
                        ' Height + 1 over the visible rows of the page being entered equals that
                        ' page's content height, its end. For example, three rows of height 20 give 63.
                        If lRowsLast.Count > 0 Then lY = (From lRowLast As Row In lRowsLast Select lRowLast.pRectangle.Height + 1).Sum
                    End If
                Case False
                    Select Case iSender Is Me._footerDown
                        Case True
                            ' Down steps forward one viewport height. If the last visible row of
                            ' the current page already ends above that point, the next page is
                            ' shown from its top.
                            lY = Math.Abs(lAutoScrollPosition.Y) + Me._content.Parent.Height
                            lRow = lRowsCurrent.LastOrDefault
                            If lRow IsNot Nothing AndAlso lRow.pRectangle.Bottom < lY Then
                                Me._pageCurrent = Me._pageCurrent + 1
                                lY = 0
                            End If
                        Case False
                    End Select
            End Select

            ' Keeps the page within 0 to _pageMaximum, the range mUpdateContent last computed.
            If _pageCurrent < 0 Then
                _pageCurrent = 0
            ElseIf _pageCurrent > _pageMaximum Then
                _pageCurrent = _pageMaximum
            End If

            ' The new page must be laid out before the scroll position is set. AutoScrollPosition
            ' is limited by the holder's scroll range, and that range follows the content height
            ' set in mUpdateContent.
            Me.mUpdate()
            Me.Refresh()

            Dim lPanel As Panel = DirectCast(Me._content.Parent, Panel)
            Dim lPoint As New Point(lX, lY)
            lPanel.AutoScrollPosition = lPoint
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Event fired to activate the component.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Sub hOnActivated() Handles _form.Activated
            Try
                ' Same colour as the initial header colour set in mInitMain. Failures are ignored,
                ' since only a colour changes.
                Me._header.BackColor = Color.FromArgb(62, 117, 166)
            Catch ex As Exception
                ' Nothing to indicate.
            End Try
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Event fired to deactivate the component.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Sub hOnDeactivate() Handles _form.Deactivate
            Try
                ' The header turns gray while the form is inactive; failures are ignored as on
                ' activation.
                Me._header.BackColor = Color.Gray
            Catch ex As Exception
                ' Nothing to indicate.
            End Try
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Return the row which found in the location corresponding to the sender.
        ''' </summary>
        ''' <param name="iSender">Object where the location will be obtained.</param>
        ''' <param name="iX">Horizontal coordinate to check where is located the given row.</param>
        ''' <param name="iY">Vertical coordinate to check where is located the given row.</param>
        ''' <returns>
        ''' Return the row which found in the location corresponding to the sender.
        ''' </returns>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Friend Function mGetRow(ByVal iSender As Object, ByVal iX As Integer, ByVal iY As Integer) As Row
            Dim lRectangle As Rectangle
            Dim lLocation As Point
            Dim lReturn As Row = Nothing
            Dim lRows As IList(Of Row) = If(iSender Is Me._header, Me._headerRows, Me._contentRows)

            If iSender Is Me._header Then
                ' iX and iY are screen coordinates, so each row rectangle is shifted by the
                ' panel's screen origin before the hit test. The content panel moves when its
                ' holder scrolls, so its origin already includes the scroll offset.
                lLocation = Me._header.PointToScreen(New Point(0, 0))
            Else
                lLocation = Me._content.PointToScreen(New Point(0, 0))
            End If

            For Each lRow As Row In lRows
                ' Content rows of other pages share the Y range of the current page, so they
                ' are skipped.
                If Not lRow.pVisible OrElse (iSender IsNot Me._header AndAlso lRow.pPage <> Me._pageCurrent) Then Continue For

                lRectangle = lRow.pRectangle
                lRectangle.X += lLocation.X
                lRectangle.Y += lLocation.Y
                ' The first visible row in list order that contains the point is returned. Nothing
                ' is returned when no row contains the point.
                If Not lRectangle.Contains(iX, iY) Then Continue For
                lReturn = lRow

                Exit For
            Next

            Return lReturn
        End Function

        '''****************************************************************************
        ''' <summary>
        ''' Scroll the panel to be able to see the given row.
        ''' </summary>
        ''' <param name="iRow">The row to see in the control.</param>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Friend Sub mScrollTo(ByVal iRow As Row)
            Dim lY1, lY2 As Integer
            Dim lPoint As Point

            Try
                ' A Nothing row is ignored.
                If iRow Is Nothing Then Exit Try
                ' A row on another page first switches the page and lays it out. The row's
                ' rectangle and the holder's scroll range then belong to that page before
                ' scrolling.
                If Not Me._pageCurrent = iRow.pPage Then
                    Me._pageCurrent = iRow.pPage
                    Call Me.mUpdate()
                    Call Me.Refresh()
                End If

                lPoint = Me._contentHolder.AutoScrollPosition
                lY1 = Math.Abs(lPoint.Y)
                lY2 = lY1 + Me._contentHolder.ClientRectangle.Height
                ' Scrolls only when the row's top lies above the viewport or below its bottom
                ' edge; in both cases the row's top becomes the scroll offset. A row whose top is
                ' visible but whose bottom is cut off is left as it is.
                If lY1 > iRow.pRectangle.Top Then
                    lPoint = New Point(0, iRow.pRectangle.Top)
                    Me._contentHolder.AutoScrollPosition = lPoint
                ElseIf lY2 < iRow.pRectangle.Top Then
                    lPoint = New Point(0, iRow.pRectangle.Bottom - iRow.pRectangle.Height)
                    Me._contentHolder.AutoScrollPosition = lPoint
                End If
            Catch ex As Exception
                Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
            End Try
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Overrides the dispose method to clean resources of this class.
        ''' </summary>
        ''' <param name="disposing"></param>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                ' Assigning Nothing to a WithEvents field removes its Handles handlers. After
                ' this, Activated and Deactivate no longer reach this table, and the same holds
                ' below for the header, content and footer buttons.
                Me._form = Nothing
                Me._gridview = Nothing
                If Not Me._header Is Nothing Then
                    Me._header.Dispose()
                    Me._header = Nothing
                End If
                If Not Me._headerRows Is Nothing Then
                    For Each lRow As Row In Me._headerRows
                        lRow.Dispose()
                    Next
                    Me._headerRows.Clear()
                    Me._headerRows = Nothing
                End If
                If Not Me._contentHolder Is Nothing Then
                    Me._contentHolder.Dispose()
                    Me._contentHolder = Nothing
                End If
                If Not Me._content Is Nothing Then
                    Me._content.Dispose()
                    Me._content = Nothing
                End If
                If Me._contentRows IsNot Nothing Then
                    For Each lRow As Row In Me._contentRows
                        lRow.Dispose()
                    Next
                    Me._contentRows.Clear()
                    Me._contentRows = Nothing
                End If
                If Not Me._footer Is Nothing Then
                    Me._footer.Dispose()
                    Me._footer = Nothing
                End If
                If Not Me._footerDown Is Nothing Then
                    Me._footerDown.Dispose()
                    Me._footerDown = Nothing
                End If
                If Not Me._footerUp Is Nothing Then
                    Me._footerUp.Dispose()
                    Me._footerUp = Nothing
                End If
                Me._lastDataSource = Nothing
                Me._lastSelected = Nothing
            Catch ex As Exception
                Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
            End Try
            ' Runs even when the cleanup above throws, since the Catch only logs.
            MyBase.Dispose(disposing)
        End Sub

#End Region

#Region "Private Method"

        '''****************************************************************************
        ''' <summary>
        ''' Initialize all parts of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mInitMain()
            Me.Name = Me._gridview.Name & "Table"
            Me.Dock = DockStyle.Fill
            Me.Width = Me._gridview.Width

            Me._header = New Panel
            Me._header.Name = Me._gridview.Name & "TableHeader"
            Me._header.Dock = DockStyle.Top
            ' Initial height only; mUpdateHeader resets it from the laid-out rows.
            Me._header.Height = _gridview.pRowHeight.pValue + 1
            Me._header.BackColor = Color.FromArgb(62, 117, 166)

            Me._contentHolder = New Panel
            Me._contentHolder.Name = Me._gridview.Name & "TableContent"
            Me._contentHolder.Dock = DockStyle.Fill
            ' The holder scrolls. The content panel inside it is docked to the top with an
            ' explicit height, and that height sets the scroll range.
            Me._contentHolder.AutoScroll = True

            Me._content = New Panel
            Me._content.Name = Me._gridview.Name & "TableContentHolder"
            Me._content.Dock = DockStyle.Top
            Me._contentHolder.Controls.Add(Me._content)

            Me._footer = New Panel
            Me._footer.Name = Me._gridview.Name & "TableFooter"
            Me._footer.Dock = DockStyle.Bottom
            Me._footer.Height = _gridview.pRowHeight.pValue + 1

            ' Docking is laid out from the last added control to the first. Header and footer
            ' therefore take their edges before the fill holder gets the remaining space, so the
            ' holder must stay first.
            Me.Controls.Add(Me._contentHolder)
            Me.Controls.Add(Me._header)
            Me.Controls.Add(Me._footer)
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Initialize the form which contains the gridview.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mInitForm()
            Dim lForm As Control = Me._gridview

            ' Walks up the parent chain to the first Form. If the gridview has no Form ancestor at
            ' construction, _form stays Nothing and the header never changes colour on activation.
            Do Until lForm Is Nothing OrElse TypeOf lForm Is Form
                lForm = lForm.Parent
            Loop
            If Not lForm Is Nothing AndAlso TypeOf lForm Is Form Then Me._form = DirectCast(lForm, Form)
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Initialize the header of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mInitHeader()
            Me._headerRows = New List(Of Row)
            ' mUpdateHeader reads the last header row, so this list must never be empty.
            Dim lRow As New Row(Me, ERowType.HEADER, Nothing)
            Me._headerRows.Add(lRow)
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Initialize the content of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mInitContent()
            Dim lItem As Object
            Dim lRow As Row

            Me._contentRows = New List(Of Row)
            ' With pShowNone, an extra row with no item comes first among the content rows.
            If Me._gridview.pShowNone Then
                lRow = New Row(Me, ERowType.RECORD, Nothing)
                Me._contentRows.Add(lRow)
            End If

            If Not Me._gridview.pDataSource Is Nothing Then
                For Each lItem In Me._gridview.pDataSource
                    ' Nothing items are skipped and get no row.
                    If lItem Is Nothing Then Continue For
                    lRow = New Row(Me, ERowType.RECORD, lItem)
                    Me._contentRows.Add(lRow)
                Next
            End If
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Initialize the footer part of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mInitFooter()
            ' Requires _footer, which mInitMain creates.
            Me._footerDown = New Button
            Me._footerDown.Name = Me._gridview.Name & "TableFooterDown"
            Me._footerDown.Dock = DockStyle.Right
            Me._footerDown.pImage = BRIGHT_Framework.NImages.Images.EImages.DIRECTION_DOWN
            Me._footerDown.pBackgroundColorFrom = Color.FromArgb(230, 230, 230)
            Me._footerDown.pBackgroundColorUntil = Color.FromArgb(210, 210, 210)
            Me._footerDown.Height = _gridview.pRowHeight.pValue + 1
            Me._footerDown.Width = _gridview.pRowHeight.pValue + 1
            Me._footerDown.pEnableWait = False
            Me._footer.Controls.Add(Me._footerDown)

            Me._footerUp = New Button
            Me._footerUp.Name = Me._gridview.Name & "TableFooterUp"
            Me._footerUp.Dock = DockStyle.Left
            Me._footerUp.pImage = BRIGHT_Framework.NImages.Images.EImages.DIRECTION_UP
            Me._footerUp.pBackgroundColorFrom = Color.FromArgb(230, 230, 230)
            Me._footerUp.pBackgroundColorUntil = Color.FromArgb(210, 210, 210)
            Me._footerUp.Height = _gridview.pRowHeight.pValue + 1
            Me._footerUp.Width = _gridview.pRowHeight.pValue + 1
            Me._footerUp.pEnableWait = False
            Me._footer.Controls.Add(Me._footerUp)
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Update the header of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mUpdateHeader()
            Dim lRow As Row = Nothing
            Dim lNewRow As Row
            Dim lRectangle As Rectangle

            ' Visible header rows are stacked from Y 0 with a 1 pixel gap; invisible ones keep
            ' their previous rectangle.
            For Each lNewRow In Me._headerRows
                If Not lNewRow.pVisible Then Continue For

                lRectangle = New Rectangle
                lRectangle.Width = Me.Width
                lRectangle.Height = Me._gridview.pRowHeight.mGet(Me.Height)
                lRectangle.X = 0
                lRectangle.Y = If(lRow Is Nothing, 0, lRow.pRectangle.Bottom + 1)

                lNewRow.pRectangle = lRectangle
                lNewRow.mUpdateCells()
                lRow = lNewRow
            Next

            ' The header ends at the last row's Bottom, so the gap only separates rows. This
            ' relies on the list holding at least one row.
            Me._header.Height = Me._headerRows.LastOrDefault.pRectangle.Bottom
            Me._header.Invalidate()
        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Update the content of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mUpdateContent()
            Dim lRows As Integer
            Dim lYEnd As Integer
            Dim lY As Integer
            Dim lPage As Integer
            Dim lWidth As Integer
            Dim lHeight As Integer
            Dim lRectangle As Rectangle
            Dim lRow As Row

            ' Filters are applied first so that pVisible is current before layout.
            For Each lRow In Me._contentRows
                lRow.mUpdateFilter()
            Next

            lRows = 0
            lY = 0
            lPage = 0

            ' Rearrange all rows.
            For Each lRow In Me._contentRows
                lRows += 1
                ' Invisible rows are skipped and keep their previous rectangle and page.
                If Not lRow.pVisible Then Continue For

                lWidth = Me.Width
                lHeight = Me._gridview.pRowHeight.mGet(Me.Height)
                lYEnd = lY + lHeight + 1

                ' A row that would end past 32767, the tallest window X11 makes, starts a new page at
                ' Y 0, so each page's content height stays at or below it. With rows of height 20 (21
                ' with the gap), rows 0 to 1559 fit on page 0 and that page's content height is 32760.
                If lYEnd > 32767 Then
                    lPage += 1
                    lY = 0
                End If

                lRectangle = New Rectangle
                lRectangle.Width = lWidth
                lRectangle.Height = lHeight
                lRectangle.X = 0
                lRectangle.Y = lY

                lRow.pRectangle = lRectangle
                lRow.pPage = lPage
                lRow.mUpdateCells()

                lY = lRectangle.Bottom + 1
            Next

            ' Index of the last page, 0 when no row is visible. When the current page has no
            ' visible row, the content height is left unchanged.
            Me._pageMaximum = lPage

            ' Search the last row of the current page.
            lRow = (From lRow1 As Row In Me._contentRows
                    Where lRow1.pVisible _
                    AndAlso lRow1.pPage = _pageCurrent
                    Order By lRow1.pRectangle.Y Descending
                    Select lRow1).FirstOrDefault

            ' Sets the height of the content to the last row.
            If Not lRow Is Nothing Then Me._content.Height = lRow.pRectangle.Bottom + 1

            ' Repaint the content.
            Me._content.Invalidate()

        End Sub

        '''****************************************************************************
        ''' <summary>
        ''' Update the footer part of the control.
        ''' </summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Private Sub mUpdateFooter()
            ' Me.Width / 2 is a floating division rounded to Integer on assignment, with ties
            ' going to the even number: a width of 241 gives 120 and 243 gives 122.
            Me._footerDown.Width = Me.Width / 2
            Me._footerUp.Width = Me.Width / 2
        End Sub

#End Region

#Region "Properties"

        '''****************************************************************************
        ''' <summary></summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public ReadOnly Property pGridview() As Gridview
            Get
                Return _gridview
            End Get
        End Property

        '''****************************************************************************
        ''' <summary></summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public ReadOnly Property pHeader() As Panel
            Get
                Return Me._header
            End Get
        End Property

        '''****************************************************************************
        ''' <summary></summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public ReadOnly Property pHeaderRows() As IList(Of Row)
            Get
                Return Me._headerRows
            End Get
        End Property

        '''****************************************************************************
        ''' <summary></summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public ReadOnly Property pContent() As Panel
            Get
                Return Me._content
            End Get
        End Property

        ''' <summary>
        ''' Returns the same panel as pContent, not the scrolling holder.
        ''' </summary>
        Public ReadOnly Property pContentPanel() As Panel
            Get
                Return Me._content
            End Get
        End Property

        '''****************************************************************************
        ''' <summary></summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public ReadOnly Property pContentRows() As IList(Of Row)
            Get
                Return Me._contentRows
            End Get
        End Property

        '''****************************************************************************
        ''' <summary></summary>
        ''' <remarks>
        ''' </remarks>
        '''****************************************************************************
        Public Property pPageCurrent() As Integer
            Get
                Return _pageCurrent
            End Get
            Set(ByVal value As Integer)
                ' No clamping or redraw happens here. The value is used by the next paint, page
                ' step or mUpdate, and mUpdate keeps it unless size, data source or filter
                ' changed.
                _pageCurrent = value
            End Set
        End Property

#End Region

    End Class

End Namespace

#End Region
