' A selection screen opened from Choice's list button, listing the choice's items in a grid with
' hotkey, code and description columns. pChoice must be set before navigation, because mOnLoad
' reads the title and data source through it and preselects the current item. mOnInit builds the
' column style, while mOnLoad rebinds the grid on each visit. Selecting writes the item back
' through Choice.mSetItem and returns to Choice's form, and cancelling returns without changing
' anything.
Imports BRIGHT_Framework.NWindows.NControls
Imports BRIGHT_Framework.NWindows.NControls.NChoice
Namespace BRIGHT_Framework.NWindows.NControls.NChoice
  Public Class Form

#Region "Variables"
    Private _choice As Choice
#End Region

#Region "Constructor & Disposer"
    Public Sub New()
      MyBase.New()

      InitializeComponent()
    End Sub
#End Region

#Region "Handlers"
    Protected Overrides Sub mOnInit()
      mInitGrid()

      MyBase.mOnInit()
    End Sub

    Protected Overrides Sub mOnLoad(ByVal iPrevious As NForms.Form)
      mLoadBase()
      mLoadGrid()

      MyBase.mOnLoad(iPrevious)
    End Sub

    ''' <summary>
    ''' A double click and the select button share this path. A negative row index means no row is
    ''' current.
    ''' </summary>
    Private Sub hOnSelect(ByVal sender As Object, ByVal e As System.EventArgs) Handles wDgrOverview.DoubleClick, wBtnSelect.Click
      If wDgrOverview.CurrentRowIndex < 0 Then Exit Sub
      ' The grid row index maps directly into pDataSource, because the grid is bound to that same
      ' list.
      _choice.mSetItem(_choice.pDataSource(wDgrOverview.CurrentRowIndex))
      mGoTo(_choice.pForm, True, False)
    End Sub

    Private Sub hOnCancel(ByVal sender As Object, ByVal e As System.EventArgs) Handles wBtnCancel.Click
      ' Focus goes back to the picker's text box after returning.
      mGoTo(_choice.pForm, True, False)
      _choice.mFocus()
    End Sub
#End Region

#Region "Functions/Methoden"
    Private Sub mInitGrid()
      wDgrOverview.RowHeadersVisible = False

      'Style
      Dim _style As New DataGridTableStyle
      ' The style only applies when MappingName equals the bound list's type name, so it targets
      ' the List(Of Item) built by mFill.
      _style.MappingName = GetType(List(Of Item)).Name
      ' One unit is 1% of the grid width minus 50 px, and the columns get 25/25/50 units. With
      ' width 450: unit 4, widths 100, 100 and 200.
      Dim _unit As Decimal = CDec((wDgrOverview.Width - 50) / 100)

      'Hotkey-Spalte
      Dim _column As New DataGridTextBoxColumn
      ' Mapping names must match Item's property names.
      _column.MappingName = "pHotkey"
      _column.HeaderText = ValteVio.Language.GENERAL_HOTKEY
      _column.Width = Convert.ToInt32(Math.Round(_unit * 25))
      _style.GridColumnStyles.Add(_column)

      'Code-Spalte
      _column = New DataGridTextBoxColumn
      _column.MappingName = "pCode"
      _column.HeaderText = ValteVio.Language.GENERAL_CODE
      _column.Width = Convert.ToInt32(Math.Round(_unit * 25))
      _style.GridColumnStyles.Add(_column)

      'Description-Spalte
      _column = New DataGridTextBoxColumn
      _column.MappingName = "pDescription"
      _column.HeaderText = ValteVio.Language.GENERAL_DESCRIPTION
      _column.Width = Convert.ToInt32(Math.Round(_unit * 50))
      _style.GridColumnStyles.Add(_column)

      ' Clearing first keeps this as the only style on the grid.
      wDgrOverview.TableStyles.Clear()
      wDgrOverview.TableStyles.Add(_style)
    End Sub

    Private Sub mLoadBase()
      pHeaderTitle = _choice.pTitle
    End Sub

    Private Sub mLoadGrid()
      wDgrOverview.DataSource = _choice.pDataSource
      ' Preselects the item resolved from the picker's current value, which is Nothing when there
      ' is no choice.
      wDgrOverview.pSelected = _choice.mGetItem
      wDgrOverview.Refresh()
    End Sub
#End Region

#Region "Properties"
    Protected Friend Property pChoice() As Choice
      Get
        Return _choice
      End Get
      Set(ByVal value As Choice)
        _choice = value
      End Set
    End Property
#End Region

  End Class
End Namespace
