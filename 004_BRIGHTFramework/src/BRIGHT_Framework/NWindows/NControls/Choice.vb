' A picker control that lets the user choose one object from a list: a label shows the title and
' the chosen description, a borderless text box accepts a hotkey confirmed with Enter, one button
' opens the NChoice.Form grid and another clears the choice. Callers must run mSet(Of T) first to
' cache the key, hotkey, code and description properties, then mFill to wrap each object in an
' Item built with this control. The choice is stored as the raw object in _value and is mapped
' back to its Item through the primary key whenever the display refreshes. eChanged is raised only
' by mSetItem, which serves Enter, the grid form and the clear button.
Imports BRIGHT_Framework.NWindows.NControls.NChoice

Namespace BRIGHT_Framework.NWindows.NControls

  <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
  Public Class Choice
    Inherits Control
#Region "Declarations"
    ''' <summary>
    ''' Carries no arguments, so handlers read pValue to learn the new choice.
    ''' </summary>
    Public Delegate Sub eChangedEventHandler()
#End Region

#Region "Variables"
    Private _title As String
    ''' <summary>
    ''' Rebuilt by mFill, and Nothing until mFill has run. Its order matches the grid row order that
    ''' NChoice.Form uses as an index.
    ''' </summary>
    Private _dataSource As IList(Of Item)
    ''' <summary>
    ''' Holds the wrapped object, not its Item. mGetItem resets it to Nothing once no Item in
    ''' _dataSource shares its primary key.
    ''' </summary>
    Private _value As Object
    ''' <summary>
    ''' Decides whether mUpdate blanks the text box for typing or fills it with the description or
    ''' the prompt.
    ''' </summary>
    Private _hasFocus As Boolean
    Private _propertyPrimaryKey As Reflection.PropertyInfo
    Private _propertyHotKey As Reflection.PropertyInfo
    Private _propertyCode As Reflection.PropertyInfo
    Private _propertyDescription As Reflection.PropertyInfo
    ''' <summary>
    ''' Filled once by mGetForm. Locals named _form in the handlers hide this field.
    ''' </summary>
    Private _form As System.Windows.Forms.Form
    Private _lblField As Label
    Private WithEvents _txtField As TextBox
    Private WithEvents _ibnOverview As Button
    Private WithEvents _ibnClear As Button
#End Region

#Region "Events"
    Public Event eChanged As eChangedEventHandler
#End Region

#Region "Constructor & Disposer"
    Public Sub New()
      mSetupControls()
    End Sub
#End Region

#Region "Handlers"
    ''' <summary>
    ''' Acts only on Enter. Empty text and unknown hotkeys mark the key as handled and show a
    ''' failure message, and the current choice stays as it is.
    ''' </summary>
    Protected Sub hOnKeyDown(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.KeyEventArgs) Handles _txtField.KeyDown
      If iEventArgs.KeyCode <> System.Windows.Forms.Keys.Enter Then
        Exit Sub
      ElseIf _txtField.Text.Length = 0 Then
        iEventArgs.Handled = True
        pForm.mMessage(NForms.NTemplates.Message.EMode.FAILED, ValteVio.Language.CONTROL_CHOICELIST_ENTERACODE, -1, False)
        Exit Sub
      End If

      ' The hotkey must equal the typed text. If several items share a hotkey, the first one in
      ' list order wins.
      Dim _item As Item = (From e As Item In _dataSource Where e.pHotkey = _txtField.Text Select e).FirstOrDefault
      If _item Is Nothing Then
        iEventArgs.Handled = True
        pForm.mMessage(NForms.NTemplates.Message.EMode.FAILED, ValteVio.Language.CONTROL_CHOICELIST_INVALIDCODE, -1, False)
      Else
        mSetItem(_item)
      End If
    End Sub

    ''' <summary>
    ''' Focusing the button first takes focus from the text box, so hOnLostFocus restores the
    ''' description before the grid form opens.
    ''' </summary>
    Protected Sub hOnOverview() Handles _ibnOverview.Click
      _ibnOverview.Focus()

      Dim _form As NChoice.Form = NForms.Handler.mGetForm(Of NChoice.Form)()
      ' Must be set before mGoTo, because the grid form's mOnLoad reads the title and data source
      ' through pChoice.
      _form.pChoice = Me
      pForm.mGoTo(_form, False, False)
    End Sub

    ''' <summary>
    ''' Passes Nothing, which clears _value and still raises eChanged, so the label shows "-".
    ''' </summary>
    Protected Sub hOnClear() Handles _ibnClear.Click
      mSetItem(Nothing)
      mFocus()
    End Sub

    ''' <summary>
    ''' Handles focus on the container as well as on the inner text box, sending it on to the text
    ''' box and emptying it so a fresh hotkey can be typed.
    ''' </summary>
    Protected Sub hOnGotFocus() Handles _txtField.GotFocus, MyBase.GotFocus
      _hasFocus = True
      _txtField.Text = Nothing
      _txtField.Focus()
    End Sub

    Protected Sub hOnLostFocus() Handles _txtField.LostFocus, MyBase.LostFocus
      _hasFocus = False
      mUpdate()
      Invalidate()
    End Sub

    ''' <summary>
    ''' Up and Down move to the previous or next field through the hosting form. This is how
    ''' navigation works, because the inner parts are not tab stops.
    ''' </summary>
    Protected Sub hOnKeyUp(ByVal iSender As Object, ByVal iEventArgs As KeyEventArgs) Handles _txtField.KeyUp
      Dim _form As NForms.Form = mGetForm()
      If _form Is Nothing Then Exit Sub

      Select Case iEventArgs.KeyCode
        Case System.Windows.Forms.Keys.Up : _form.mTabPrevious(Me, iEventArgs)
        Case System.Windows.Forms.Keys.Down : _form.mTabNext(Me, iEventArgs)
      End Select
    End Sub

    ''' <summary>
    ''' Lays out the parts while painting. When undocked the control is pinned to Left 3 and width
    ''' parent − 6, and its height is label + text + 3. With label 20, text 22 and width 200: height
    ''' 45, text width 200−3−44=153, list button at 155, clear button at 177, each 22 wide.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal iEventArgs As PaintEventArgs)
      mUpdate()

      ' Needs a Parent, because transparency is replaced by the parent's color.
      If Me.BackColor = Color.Transparent Then Me.BackColor = Me.Parent.BackColor
      If Me.Dock = DockStyle.None Then
        If Me.Left <> 3 OrElse Me.Width <> Me.Parent.Width - 6 Then
          Me.Left = 3
          Me.Width = Me.Parent.Width - 6
        End If
      End If

      If Me.Dock = DockStyle.None OrElse Me.Dock = DockStyle.Top OrElse Me.Dock = DockStyle.Bottom Then
        If Me.Height <> _lblField.Height + _txtField.Height + 3 Then Me.Height = _lblField.Height + _txtField.Height + 3
      End If

      _lblField.Top = 0
      _lblField.Left = 0
      _lblField.Width = Me.Width

      _txtField.Top = _lblField.Height + 1
      _txtField.Left = 1
      _txtField.Width = Me.Width - 3 - _txtField.Height * 2

      _ibnOverview.Top = _txtField.Top
      _ibnOverview.Left = _txtField.Left + _txtField.Width + 1
      _ibnOverview.Width = _txtField.Height
      _ibnOverview.Height = _txtField.Height

      _ibnClear.Top = _txtField.Top
      _ibnClear.Left = _ibnOverview.Left + _ibnOverview.Width
      _ibnClear.Width = _txtField.Height
      _ibnClear.Height = _txtField.Height

      MyBase.OnPaint(iEventArgs)
      ' Draws a frame around the text box and button row, below the label, 2 px taller than the
      ' text box.
      Using lPen As New Pen(Color.DarkGray)
        iEventArgs.Graphics.DrawRectangle(lPen, 0, _lblField.Height, Me.Width - 1, _txtField.Height + 2)
      End Using
    End Sub
#End Region

#Region "Functions/Methoden"
    ''' <summary>
    ''' Type GType must be the type of the objects later passed to mFill. An exception is thrown for
    ''' any name that GetProperty cannot find on it.
    ''' </summary>
    Public Sub mSet(Of GType)(ByVal iPropertyPrimaryKey As String, ByVal iPropertyHotkey As String, ByVal iPropertyCode As String, ByVal iPropertyDescription As String)
      Dim _objectType As Type = GetType(GType)

      _propertyPrimaryKey = _objectType.GetProperty(iPropertyPrimaryKey)
      If _propertyPrimaryKey Is Nothing Then Throw New Exception("Propertty '" & iPropertyPrimaryKey & "' not found.")

      _propertyHotKey = _objectType.GetProperty(iPropertyHotkey)
      If _propertyHotKey Is Nothing Then Throw New Exception("Propertty '" & iPropertyHotkey & "' not found.")

      _propertyCode = _objectType.GetProperty(iPropertyCode)
      If _propertyCode Is Nothing Then Throw New Exception("Propertty '" & iPropertyCode & "' not found.")

      _propertyDescription = _objectType.GetProperty(iPropertyDescription)
      If _propertyDescription Is Nothing Then Throw New Exception("Propertty '" & iPropertyDescription & "' not found.")
    End Sub

    ''' <summary>
    ''' Replaces the whole list. Nothing entries are skipped, so the indexes of _dataSource can
    ''' differ from those of iObjects.
    ''' </summary>
    Public Sub mFill(ByVal iObjects As IList)
      _dataSource = New List(Of NChoice.Item)
      For Each _object As Object In iObjects
        If _object Is Nothing Then Continue For
        Dim _item As New Item(Me, _object)
        _dataSource.Add(_item)
      Next
    End Sub

    Public Sub mFocus()
      _txtField.Focus()
    End Sub

    ''' <summary>
    ''' Compares primary keys with late-bound equality. If no item matches, _value is cleared as a
    ''' side effect, for example after mFill has loaded a list without the old object.
    ''' </summary>
    Protected Friend Function mGetItem() As Item
      Dim _item As Item = Nothing

      If _value IsNot Nothing Then
        Dim _primaryKeyValue As Object = _propertyPrimaryKey.GetValue(_value, Nothing)
        _item = (From e As Item In _dataSource Where e.pPrimaryKey = _primaryKeyValue Select e).FirstOrDefault
        If _item Is Nothing Then _value = Nothing
      End If

      Return _item
    End Function

    ''' <summary>
    ''' Sets the choice, refreshes the display and is the only place that raises eChanged.
    ''' </summary>
    Protected Friend Sub mSetItem(ByVal iValue As Item)
      _value = Nothing
      If iValue IsNot Nothing Then _value = iValue.pObject
      mUpdate()
      Invalidate()
      RaiseEvent eChanged()
    End Sub

    Private Sub mSetupControls()
      _lblField = New Label
      Controls.Add(_lblField)
      _txtField = New TextBox
      _txtField.ForeColor = Color.Gray
      _txtField.Font = New Font("Tahoma", 12, FontStyle.Italic)
      _txtField.BorderStyle = BorderStyle.None
      ' None of the inner parts take tab stops, so keyboard movement relies on the Up/Down
      ' handling in hOnKeyUp.
      _txtField.TabStop = False
      Controls.Add(_txtField)
      _ibnOverview = New Button
      _ibnOverview.pImage = BRIGHT_Framework.NImages.Images.EImages.LIST
      _ibnOverview.pBorderEnabled = False
      _ibnOverview.pShadowEnabled = False
      _ibnOverview.TabStop = False
      Controls.Add(_ibnOverview)
      _ibnClear = New Button
      _ibnClear.pImage = BRIGHT_Framework.NImages.Images.EImages.CROSS
      _ibnClear.pBorderEnabled = False
      _ibnClear.pShadowEnabled = False
      _ibnClear.TabStop = False
      Controls.Add(_ibnClear)
    End Sub

    ''' <summary>
    ''' The label reads "Title: description", or "Title: -" when there is no choice. Calling
    ''' mGetItem here may clear a stale _value.
    ''' </summary>
    Private Sub mUpdate()
      Dim _item As Item = mGetItem()
      Dim _description As String = If(_item Is Nothing, Nothing, _item.pDescription)

      _lblField.Text = _title & ": " & If(_description Is Nothing, "-", _description) & ""

      If _hasFocus Then _txtField.Text = Nothing
      If Not _hasFocus Then _txtField.Text = If(_description Is Nothing, ValteVio.Language.GENERAL_CHOOSE & "..", _description)
    End Sub

    ''' <summary>
    ''' Walks up the parent chain to the first NForms.NTemplates.Base and caches it. When none is
    ''' found nothing is cached, so later calls search again.
    ''' </summary>
    Private Function mGetForm() As NForms.NTemplates.Base
      Dim _form As NForms.NTemplates.Base = Nothing

      If Me._form Is Nothing Then
        Dim _control As Control = Me
        Do Until _control Is Nothing
          If TypeOf _control Is NForms.NTemplates.Base Then
            Me._form = _control
            Exit Do
          End If
          _control = _control.Parent
        Loop
      End If
      _form = Me._form

      Return _form
    End Function
#End Region

#Region "Properties"
    Public Property pTitle() As String
      Get
        Return _title
      End Get
      Set(ByVal value As String)
        _title = value
      End Set
    End Property

    ''' <summary>
    ''' Unlike mSetItem, setting this raises no eChanged. An object that matches no item is dropped
    ''' at the next refresh.
    ''' </summary>
    Public Property pValue() As Object
      Get
        Return _value
      End Get
      Set(ByVal value As Object)
        _value = value
        mUpdate()
        Invalidate()
      End Set
    End Property

    Protected Friend ReadOnly Property pForm() As NForms.NTemplates.Base
      Get
        Return mGetForm()
      End Get
    End Property

    Protected Friend ReadOnly Property pDataSource() As IList(Of Item)
      Get
        Return _dataSource
      End Get
    End Property

    Protected Friend ReadOnly Property pPropertyPrimaryKey() As Reflection.PropertyInfo
      Get
        Return _propertyPrimaryKey
      End Get
    End Property

    Protected Friend ReadOnly Property pPropertyHotKey() As Reflection.PropertyInfo
      Get
        Return _propertyHotKey
      End Get
    End Property

    Protected Friend ReadOnly Property pPropertyCode() As Reflection.PropertyInfo
      Get
        Return _propertyCode
      End Get
    End Property

    Protected Friend ReadOnly Property pPropertyDescription() As Reflection.PropertyInfo
      Get
        Return _propertyDescription
      End Get
    End Property
#End Region

  End Class

End Namespace
