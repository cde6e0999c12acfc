' Extends the grid so that the current row is shown as the only highlighted row, and raises one
' eSelect event when the user picks a row. A row counts as picked on double-click, on releasing
' Enter, or, when single-select is on, on any move of the current cell. The data source is used as
' an IList throughout. pDataSource and pSelected route through private helpers that keep the
' highlight matching CurrentRowIndex.
Imports System.ComponentModel

Namespace BRIGHT_Framework.NWindows.NControls
    Public Class Grid
        Inherits DataGrid
        Implements ISupportInitialize

#Region "Constructors"

        Public Sub New()

            'Enable DoubleBuffering for smoother updates
            Dim prop As Reflection.PropertyInfo = Me.GetType().GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.SetProperty)
            If prop IsNot Nothing Then
                prop.SetValue(Me, True, Nothing)
            End If


        End Sub

#End Region

#Region "Events"

        Public Event eSelect(ByVal iSender As Object, ByVal iEventArgs As EventArgs)

#End Region

#Region "Private Methods"

        Private _enableSingleSelect As Boolean
        ''' <summary>
        ''' Resyncs the highlight before raising eSelect, so handlers already see the current row
        ''' selected.
        ''' </summary>
        Private Sub hOnSelect(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.CurrentCellChanged

            mUpdateSelection()

            If _enableSingleSelect = True Then
                RaiseEvent eSelect(iSender, iEventArgs)
            End If

        End Sub

        ''' <summary>
        ''' Raises eSelect whatever pEnableSingleSelect is set to.
        ''' </summary>
        Protected Sub hOnDoubleClick(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.DoubleClick

            RaiseEvent eSelect(iSender, iEventArgs)

        End Sub

        ''' <summary>
        ''' Despite its name, this handles KeyUp, so the event fires when Enter is released.
        ''' </summary>
        Protected Sub hOnKeyPress(ByVal iSender As Object, ByVal iEventArgs As KeyEventArgs) Handles MyBase.KeyUp

            If (iEventArgs.KeyCode <> Windows.Forms.Keys.Enter) Then Exit Sub

            RaiseEvent eSelect(iSender, iEventArgs)

        End Sub

#Region "Utility Methods"

        ''' <summary>
        ''' Clamps the current row to the list: with 3 items and row 5 current, row 2 is selected;
        ''' with an empty list wRow becomes -1 and nothing is selected.
        ''' </summary>
        Private Sub mUpdateSelection()

            If DataSource Is Nothing = True Then Exit Sub

            Dim wItems As IList = DataSource
            Dim wRow As Integer

            'Limit the selected row to the amount of items.
            wRow = CurrentCell.RowNumber
            If wRow > wItems.Count - 1 Then
                wRow = wItems.Count - 1
            End If

            'Unselect all rows
            For i As Integer = 0 To CType(MyBase.DataSource, IList).Count - 1
                UnSelect(i)
            Next

            If wRow > -1 Then
                [Select](wRow)
                CurrentRowIndex = wRow
            End If

        End Sub


        ''' <summary>
        ''' Returns Nothing when there is no data source or no current row.
        ''' </summary>
        Private Function mGetSelected() As Object

            mGetSelected = Nothing

            If DataSource Is Nothing = False AndAlso CurrentRowIndex >= 0 Then
                mGetSelected = CType(DataSource, IList).Item(CurrentRowIndex)
            End If

        End Function

        ''' <summary>
        ''' Finds the value with IndexOf; a value not in the list, or an empty list, leaves the
        ''' current row unchanged.
        ''' </summary>
        Private Sub mSetSelected(ByVal iValue As Object)

            If DataSource Is Nothing = True OrElse CType(MyBase.DataSource, IList).Count = 0 Then Exit Sub

            Dim list As IList = DataSource
            Dim index As Integer = list.IndexOf(iValue)
            If (index < 0) Then Exit Sub

            ' Mono's DataGrid takes a current row only once its window exists.
            If Not IsHandleCreated Then CreateHandle()
            ' The current row is set before Select so the highlight and CurrentRowIndex refer to
            ' the same item.
            CurrentRowIndex = index
            [Select](index)

        End Sub

        ''' <summary>
        ''' Assigns the new source and then resyncs the highlight, so the first row or the clamped
        ''' row is marked at once.
        ''' </summary>
        Private Sub mSetDataSource(ByVal iValue As Object)
            DataSource = iValue

            mUpdateSelection()

        End Sub


#End Region

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Both are empty; they only satisfy ISupportInitialize for designer-generated code.
        ''' </summary>
        Public Overloads Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit

        End Sub

        Public Overloads Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit

        End Sub

#End Region

#Region "Public Properties"

        Public Property pSelected() As Object
            Get
                Return mGetSelected()
            End Get
            Set(ByVal value As Object)
                mSetSelected(value)
            End Set
        End Property

        ''' <summary>
        ''' When False, only double-click and Enter raise eSelect.
        ''' </summary>
        Public Property pEnableSingleSelect() As Boolean
            Get
                Return _enableSingleSelect
            End Get
            Set(ByVal value As Boolean)
                _enableSingleSelect = value
            End Set
        End Property

        ''' <summary>
        ''' Reads return the base DataSource directly, while writes go through mSetDataSource so
        ''' that the selection is refreshed.
        ''' </summary>
        Public Shadows Property pDataSource() As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(ByVal value As Object)
                mSetDataSource(value)
            End Set
        End Property

#End Region

    End Class
End Namespace
