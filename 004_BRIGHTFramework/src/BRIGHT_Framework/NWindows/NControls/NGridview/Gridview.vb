Imports System.ComponentModel

Namespace BRIGHT_Framework.NWindows.NControls.NGridview
''' <summary>
''' Panel that renders its data source as rows through a single NRender.Table child and tracks one
''' selected item.
''' </summary>
Public Class Gridview
    Inherits Panel

#Region "Vars"
    Private _dataSource As IList
    Private _columns As New NCollections.Columns(Me)
    ''' <summary>
    ''' Default row height is 40 pixels.
    ''' </summary>
    Private _rowHeight As New BRIGHT_Framework.NControls.NBase.NModels.Unit(BRIGHT_Framework.NControls.NBase.NEnums.EUnitType.PIXEL, 40)
    Private _selected As Object
    Private WithEvents _table As NRender.Table
    Private _lastClick As Date
    Private _lastEvent As MouseEventArgs
    ''' <summary>
    ''' Holds the newest filter as soon as it is set, even before the timer applies it.
    ''' </summary>
    Private _lastFilter As String
    Private _selectedRunning As Boolean
    Private _showNone As Boolean
    Private WithEvents _filterTimer As New Timer
    ''' <summary>
    ''' Stack text taken whenever the data source is assigned or re-sorted, exposed through
    ''' pStackDataSource.
    ''' </summary>
    Private _stackDataSource As String
#End Region
#Region "Handlers"
    'Events
    Public Event eSelected(iSender As Object, iEventArgs As EventArgs)
#End Region
#Region "Constructors"
    Public Sub New()
        mInitMain()
    End Sub
#End Region
#Region "Destructors"
#End Region
#Region "Functions"
#Region "Interface Functions"
    ''' <summary>Try initialize table if changes detected</summary>
    Protected Overrides Sub OnResize(eventargs As EventArgs)
        ' Resize only refreshes an existing table. The first build happens on paint.
        Try
            'Resize
            If _table Is Nothing Then Exit Sub

            'Initialize table
            mInitTable()
            MyBase.OnResize(eventargs)
        Catch ex As Exception
            CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
        End Try
    End Sub
    ''' <summary>Try initialize table if changes detected</summary>
    Protected Overloads Overrides Sub OnPaint(iEventArgs As System.Windows.Forms.PaintEventArgs)
        ' Every paint builds the table if it is missing and updates it when visible.
        Try
            'Initialize table
            mInitTable()
            MyBase.OnPaint(iEventArgs)
        Catch ex As Exception
            CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
        End Try
    End Sub
#End Region
#Region "Event Functions"
    ''' <summary>A click on a record row selects its record and raises eSelected.</summary>
    Protected Sub hOnClick(iSender As Object, iEventArgs As EventArgs) Handles _table.eClick
        Dim lEventArgs As MouseEventArgs = DirectCast(iEventArgs, MouseEventArgs)
        Dim lRow As NRender.Row = _table.mGetRow(iSender, lEventArgs.X, lEventArgs.Y)
        If lRow Is Nothing OrElse lRow.pType <> NEnums.ERowType.RECORD Then Exit Sub
        ' The row of no record (pShowNone) has no cells; a record is hit on one of its cells.
        If lRow.pObject IsNot Nothing AndAlso lRow.mGetCell(lEventArgs.X, lEventArgs.Y) Is Nothing Then Exit Sub
        mSetSelected(lRow.pObject, True)
    End Sub
#End Region
#Region "Non-Interface Functions"
    Private Delegate Sub dOnFilter()
    ''' <summary>Refresh after filter</summary>
    Protected Sub hOnFilter() Handles _filterTimer.Tick
        'Block next timers
        _filterTimer.Enabled = False

        'Form invoking is Required
        If Me.InvokeRequired Then
            ' Re-runs on the control's thread and leaves. The timer is already off, so it does not
            ' tick again.
            Me.Invoke(New dOnFilter(AddressOf hOnFilter))
            Exit Sub
        End If

        ' If the current selection is not among the visible records, the best-scored one is
        ' selected without raising eSelected. Otherwise the view scrolls to it.
        Try
            'Apply filter
            mInitTable()

            'Get searchs
            Dim searchsArray = _table.pContentRows.Where(Function(q) q.pType = NEnums.ERowType.RECORD AndAlso q.pVisible).OrderByDescending(Function(q) q.pFilterScore).Select(Function(q) q).ToArray()

            'Get selecteded row
            Dim selectedRow As NRender.Row = Nothing

            'Selectionate
            If _selected IsNot Nothing Then
                'Get selected row
                selectedRow = searchsArray.Where(Function(q) q.pObject Is _selected).Select(Function(q) q).FirstOrDefault()
            End If

            'Select first
            If selectedRow Is Nothing AndAlso searchsArray.Length > 0 Then
                'Select First
                mSetSelected(searchsArray(0).pObject, False)
            ElseIf _table IsNot Nothing Then
                'Scroll to selected row
                _table.mScrollTo(selectedRow)
            End If

            'Refresh
            Refresh()
        Catch ex As Exception
            CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
        End Try
    End Sub
    ''' <summary>Goto previous</summary>
    Public Sub mSelectPrevious()
        'Check
        If _dataSource Is Nothing Then Exit Sub

        'Initialize table
        mInitTable()

        'Get searchs
        Dim searchsArray = _table.pContentRows.Where(Function(q) q.pType = NEnums.ERowType.RECORD AndAlso q.pVisible).Select(Function(q) q).ToArray()

        'Get selected row
        Dim selectedRow = searchsArray.Where(Function(q) q.pObject Is _selected).Select(Function(q) q).FirstOrDefault()

        'Get index
        Dim indexButton = searchsArray.Count
        ' With no visible selected record the index starts past the end, so stepping back selects
        ' the last visible record. Example: 5 rows give index 5, then 4. At the first row the
        ' index becomes -1 and nothing changes.
        If selectedRow IsNot Nothing Then indexButton = Array.IndexOf(searchsArray, selectedRow)

        'Next
        indexButton -= 1

        'Set focused
        If indexButton >= 0 AndAlso searchsArray.Length > indexButton Then
            'Set selected
            mSetSelected(searchsArray(indexButton).pObject, False)
        End If
    End Sub
    ''' <summary>Goto next</summary>
    Public Sub mSelectNext()
        'Check
        If _dataSource Is Nothing Then Exit Sub

        'Initialize table
        mInitTable()

        'Get searchs
        Dim searchsArray = _table.pContentRows.Where(Function(q) q.pType = NEnums.ERowType.RECORD AndAlso q.pVisible).Select(Function(q) q).ToArray()

        'Get selected row
        Dim selectedRow = searchsArray.Where(Function(q) q.pObject Is _selected).Select(Function(q) q).FirstOrDefault()

        'Get index
        Dim indexButton = -1
        ' With no visible selected record the index starts at -1, so stepping forward selects the
        ' first row. At the last row the index equals the length and nothing changes.
        If selectedRow IsNot Nothing Then indexButton = Array.IndexOf(searchsArray, selectedRow)

        'Next
        indexButton += 1

        'Set focused
        If indexButton >= 0 AndAlso searchsArray.Length > indexButton Then
            'Set selected
            mSetSelected(searchsArray(indexButton).pObject, False)
        End If
    End Sub
    Private Sub mInitMain()
        'Set
        Me.AutoScroll = False
    End Sub
    ''' <summary>Initialize VG</summary>
    Private Sub mInitTable()
        ' The table is built only when none exists. Columns are applied from the highest order
        ' serial number down, and each OrderBy keeps the existing order of equal keys, so the
        ' lowest serial number ends up as the main sort key; without a data source nothing is
        ' sorted. A rebuild also clears the filter.
        If _table Is Nothing Then
            'Clear
            Me.Controls.Clear()

            'Clear
            _lastFilter = Nothing

            'Apply orders
            Dim fieldsArray = _columns.Where(Function(q) _dataSource IsNot Nothing AndAlso q.pRecordOrderBySerialno.HasValue).OrderByDescending(Function(q) q.pRecordOrderBySerialno.Value).Select(Function(q) q).ToArray()

            'Apply orders
            For Each field As NModels.Column In fieldsArray
                'Switch direction
                If field.pRecordOrderByDirection = BRIGHT_Framework.NControls.NBase.NEnums.EOrderDirection.DESCENDING Then
                    'Order
                    _dataSource = _dataSource.Cast(Of Object)().OrderByDescending(Function(q) field.mGetRecordOrderBy(q)).Select(Function(q) q).ToList()

                    'Update stack
                    _stackDataSource = BRIGHT_Framework.NTools.NApplication.Stack.mGetStack()
                Else
                    'Order
                    _dataSource = _dataSource.Cast(Of Object)().OrderBy(Function(q) field.mGetRecordOrderBy(q)).Select(Function(q) q).ToList()

                    'Update stack
                    _stackDataSource = BRIGHT_Framework.NTools.NApplication.Stack.mGetStack()
                End If
            Next

            'Create
            _table = New NRender.Table(Me)
            Me.Controls.Add(_table)
        End If

        'Update if visible
        If Me.Visible Then
            'Update visual
            _table.mUpdate()
        End If

        'Goto selected
        If _table IsNot Nothing AndAlso _selected IsNot Nothing Then
            'Get selected row
            Dim selectedRow = _table.pContentRows.Where(Function(q) q.pObject Is _selected).Select(Function(q) q).FirstOrDefault()

            'Scroll to selected row
            If selectedRow IsNot Nothing Then _table.mScrollTo(selectedRow)
        End If
    End Sub
    ''' <summary>Get form</summary>
    Private Function mGetForm() As Form
        'Init
        Dim parentControl As Control
        ' Stays Nothing when no ancestor is a Form.
        Dim targetForm As Form = Nothing

        'Find form
        parentControl = Me.Parent
        While parentControl IsNot Nothing AndAlso targetForm Is Nothing
            'Set
            If TypeOf parentControl Is Form Then targetForm = parentControl

            'Increase
            parentControl = parentControl.Parent
        End While

        Return targetForm
    End Function
    ''' <summary>Set datasource</summary>
    Private Sub mSetDataSource(iValue As IList)
        'Clear
        If pDataSource Is iValue Then Exit Sub

        'Set
        _dataSource = iValue

        'Update stack
        _stackDataSource = BRIGHT_Framework.NTools.NApplication.Stack.mGetStack()

        'Selected is null
        If _selected IsNot Nothing Then
            'Set
            If _dataSource IsNot Nothing Then
                'Searc first selectable
                _selected = _dataSource.Cast(Of Object).Where(Function(q) q IsNot Nothing AndAlso q.Equals(_selected)).Select(Function(q) q).FirstOrDefault()
            Else
                'Clear
                _selected = Nothing
            End If
        End If

        'Clear
        If _table IsNot Nothing Then
            'Clear
            _table.Dispose()

            'Clear
            _table = Nothing
        End If

        'Remove controls
        Me.Controls.Clear()
    End Sub
    ''' <summary>Set selected</summary>
    Private Sub mSetSelected(iValue As Object, iWithEvent As Boolean)
        'Set
        Dim oldValue As Object = _selected
        Dim oldDatasource As IList = _dataSource

        'Set default datasource
        _selected = iValue

        'Selected is null
        If _dataSource IsNot Nothing Then
            'Search
            Dim searchValue = _dataSource.Cast(Of Object).Where(Function(q) If(q Is Nothing AndAlso _selected Is Nothing, True, q IsNot Nothing AndAlso q.Equals(_selected))).Select(Function(q) q).FirstOrDefault()

            'Search object value
            _selected = searchValue
        End If

        'Send event
        If iWithEvent Then
            ' While eSelected runs, a handler that sets pSelected still changes the selection but
            ' raises no nested event. The event fires before the redraw below.
            If _selectedRunning = False Then
                'Get form
                Dim iForm As BRIGHT_Framework.NWindows.NForms.Form = mGetForm()

                'Set
                _selectedRunning = True

                'Execute
                Try
                    'Launch event
                    RaiseEvent eSelected(Me, New EventArgs)
                Catch ex As Exception
                    CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
                End Try

                'Set
                _selectedRunning = False
            End If
        End If

        'Redraw
        If Me.Visible AndAlso _selected IsNot oldValue Then mInitTable()
    End Sub
    ''' <summary>Set Filter</summary>
    Private Sub mSetFilter(iFilter As String)
        'Check
        If _dataSource Is Nothing Then Exit Sub
        ' Nothing and an empty string count as the same filter, so clearing an already empty
        ' filter does nothing.
        If String.IsNullOrEmpty(_lastFilter) AndAlso String.IsNullOrEmpty(iFilter) Then Exit Sub
        ' A repeated filter is ignored. Any new one restarts the 250 ms (25 * 10) timer, so only
        ' the last text typed within the pause gets applied.
        If Not String.IsNullOrEmpty(_lastFilter) AndAlso Not String.IsNullOrEmpty(iFilter) AndAlso _lastFilter = iFilter Then Exit Sub

        'Block next timers
        _filterTimer.Enabled = False

        'Set filter
        _lastFilter = iFilter

        'Gridview interval
        _filterTimer.Interval = 25 * 10

        'Begin time
        _filterTimer.Enabled = True
    End Sub
#End Region
#End Region
#Region "Properties"
    ''' <summary>
    ''' Assigning the same instance is ignored. A new list disposes the table, and the next paint
    ''' sorts it and rebuilds.
    ''' </summary>
    Public Property pDataSource As IList
        Get
            ' Once the table is built with an order column, this holds a sorted copy, not the
            ' assigned list.
            Return _dataSource
        End Get
        Set(value As IList)
            'Set
            mSetDataSource(value)
        End Set
    End Property
    <Browsable(False)> _
    Public Property pColumns As NCollections.Columns
        Get
            'Creatye
            If _columns Is Nothing Then _columns = New NCollections.Columns(Me)

            ' A columns collection set to Nothing is recreated empty on read.
            Return _columns
        End Get
        Set(value As NCollections.Columns)
            'Set
            _columns = value
        End Set
    End Property
    Public Property pRowHeight As BRIGHT_Framework.NControls.NBase.NModels.Unit
        Get
            Return _rowHeight
        End Get
        Set(value As BRIGHT_Framework.NControls.NBase.NModels.Unit)
            'Set
            _rowHeight = value
        End Set
    End Property
    ''' <summary>
    ''' Setting stores the data source's own item that Equals the value, or Nothing when none
    ''' matches. Rows are later found by reference, so they match this stored item.
    ''' </summary>
    Public Property pSelected(Optional iWithEvent As Boolean = True) As Object
        Get
            Return _selected
        End Get
        Set(value As Object)
            mSetSelected(value, iWithEvent)
        End Set
    End Property
    ''' <summary>
    ''' False when there is no table or no row for the selection. Otherwise it is the row's
    ''' visibility, which the filter can turn off.
    ''' </summary>
    Public ReadOnly Property pSelectedVisible As Boolean
        Get
            Dim result As Boolean = False
            If _table IsNot Nothing Then
                'Array
                Dim selectedBor = _table.pContentRows.Where(Function(q) q.pObject Is _selected).Select(Function(q) q).FirstOrDefault()

                'Set object
                If selectedBor IsNot Nothing Then result = selectedBor.pVisible
            End If

            Return result
        End Get
    End Property
    ''' <summary>
    ''' A change drops the table and rebuilds at once, which re-sorts and clears the filter.
    ''' </summary>
    Public Property pShowNone As Boolean
        Get
            Return _showNone
        End Get
        Set(value As Boolean)
            'Set
            If _showNone = value Then Exit Property

            'Set
            _showNone = value

            'Reset
            _table = Nothing

            'Update
            mInitTable()
        End Set
    End Property
    Public Property pFilter As String
        Get
            Return _lastFilter
        End Get
        Set(value As String)
            mSetFilter(value)
        End Set
    End Property
    Protected Friend ReadOnly Property pStackDataSource As String
        Get
            Return _stackDataSource
        End Get
    End Property
#End Region

End Class
End Namespace
