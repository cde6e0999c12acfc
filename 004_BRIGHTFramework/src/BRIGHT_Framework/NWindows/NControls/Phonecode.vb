' A Windows Forms user control that holds a 36-digit numeric code split across nine text boxes of
' four digits each. The pCode setter pads and splits a value into the boxes, and the getter joins
' the box texts in tab order. Key and text handlers keep only digits and move focus between boxes
' through mTab. Focus handlers show or hide the shared numeric on-screen Keyboard according to
' _showKeyboard. That flag is set from pShowKeyboardOnFocus, the keyboard button and read-only
' mode. Read-only state is read from the first box and also hides the clear and keyboard buttons.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms
Imports BRIGHT_Framework.NWindows.NControls.NKeyboard

Namespace BRIGHT_Framework.NWindows.NControls
Public Class Phonecode

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Raw settings. The public getters combine them with read-only state, so a True here has no
    ''' effect while the control is read-only.
    ''' </summary>
    Private _showKeyboardOnFocus As Boolean = True
    Private _enableClear As Boolean = True
    Private _enableKeyboard As Boolean = True

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        mLoadControls()
    End Sub

#End Region
#Region "Declarations"

    ''' <summary>
    ''' Upper bound 8 gives nine elements. mLoadControls replaces these arrays, so their index order
    ''' is set there.
    ''' </summary>
    Private _lblFields(8) As Label
    Private _txtFields(8) As TextBox
    Private _pnlRows(2) As Control
    Private _showKeyboard As Boolean
    ''' <summary>
    ''' True only while mFocus runs. The LostFocus handler then pulls focus back to the box that is
    ''' losing it.
    ''' </summary>
    Private _setFocus As Boolean

#End Region
#Region "Methods"

    ''' <summary>
    ''' Index n holds the box for the nth four-digit group. mSetCode and mSetReadOnly loop over
    ''' indexes 0 to 8 and rely on this order.
    ''' </summary>
    Private Sub mLoadControls()
        ' lists
        _pnlRows = New Control(2) {}
        _lblFields = New Label(8) {}
        _txtFields = New TextBox(8) {}
        _txtFields(0) = _txtField1
        _txtFields(1) = _txtField2
        _txtFields(2) = _txtField3
        _txtFields(3) = _txtField4
        _txtFields(4) = _txtField5
        _txtFields(5) = _txtField6
        _txtFields(6) = _txtField7
        _txtFields(7) = _txtField8
        _txtFields(8) = _txtField9
        _pnlRows(0) = _pnlRow1
        _pnlRows(1) = _pnlRow2
        _pnlRows(2) = _pnlRow3
        ' buttons
        _ibnKeyboard.pEnableWait = False
        _ibnClear.pEnableWait = False
        ' Taken here and again whenever pShowKeyboardOnFocus is set; otherwise the keyboard button
        ' and read-only mode decide whether boxes show the keyboard on focus.
        _showKeyboard = Me.pShowKeyboardOnFocus
    End Sub

    Public Sub mFocus()
        _setFocus = True
        _txtField1.Focus()
        _setFocus = False
    End Sub

    ''' <summary>
    ''' Button visibility is recomputed on every paint, so the setters of pEnableClear and
    ''' pEnableKeyboard call Invalidate to apply changes.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)
        _ibnClear.Visible = pEnableClear
        _ibnKeyboard.Visible = pEnableKeyboard
        Using lPen As New Pen(Color.DarkGray)
            iEventArgs.Graphics.DrawRectangle(lPen, 0, 0, Me.Width - 1, Me.Height - 1)
        End Using
        BackColor = Color.White
        MyBase.OnPaint(iEventArgs)
    End Sub

    Protected Sub hOnKeyPress(ByVal iSender As Object, ByVal iEventArgs As KeyPressEventArgs) Handles _txtField9.KeyPress, _txtField8.KeyPress, _txtField7.KeyPress, _txtField6.KeyPress, _txtField5.KeyPress, _txtField4.KeyPress, _txtField3.KeyPress, _txtField2.KeyPress, _txtField1.KeyPress
        Select Case iEventArgs.KeyChar
            Case "0"c To "9"c, ControlChars.Cr, ControlChars.Back, "&"c, "("c, "%"c, "'"c ' numbers, enter, backspace, navigation keys working properly
            Case Else : iEventArgs.Handled = True
        End Select
    End Sub

    ''' <summary>
    ''' Removes non-digits, for example from pasted text, so "12a3" becomes "123". Assigning the
    ''' cleaned text raises TextChanged again, but that second pass finds nothing to change. When a
    ''' box reaches its MaxLength, focus moves to the next box.
    ''' </summary>
    Protected Sub hOnChange(ByVal iSender As TextBox, ByVal iEventArgs As EventArgs) Handles _txtField9.TextChanged, _txtField8.TextChanged, _txtField7.TextChanged, _txtField6.TextChanged, _txtField5.TextChanged, _txtField4.TextChanged, _txtField3.TextChanged, _txtField2.TextChanged, _txtField1.TextChanged
        Dim lpattern As New Text.RegularExpressions.Regex("[^0-9]")
        Dim lText As String

        lText = lpattern.Replace(iSender.Text, "")
        If iSender.Text <> lText Then iSender.Text = lText
        If iSender.Text.Length = iSender.MaxLength Then mTab(iSender, True)
    End Sub

    ''' <summary>
    ''' Does nothing if the control is not hosted on an NForms.Form. Enter and Down move forward,
    ''' and Up moves back one box.
    ''' </summary>
    Protected Sub hOnKeyUp(ByVal iSender As TextBox, ByVal iEventArgs As KeyEventArgs) Handles _txtField9.KeyUp, _txtField8.KeyUp, _txtField7.KeyUp, _txtField6.KeyUp, _txtField5.KeyUp, _txtField4.KeyUp, _txtField3.KeyUp, _txtField2.KeyUp, _txtField1.KeyUp
        If iEventArgs.Handled Then Exit Sub
        Dim lForm As NForms.Form

        lForm = mGetForm()
        If lForm Is Nothing Then Exit Sub
        Select Case iEventArgs.KeyCode
            Case Keys.Enter : mTab(iSender, True)
            Case Keys.Up : mTab(iSender, False)
            Case Keys.Down : mTab(iSender, True)
        End Select
    End Sub

    ''' <summary>
    ''' If a box has focus, Keyboard.mFlip toggles the keyboard and its returned value becomes the
    ''' new show-on-focus state. Otherwise the first box gets focus with the caret at the end, and
    ''' the keyboard is shown and kept on.
    ''' </summary>
    Protected Sub hOnKeyboard(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles _ibnKeyboard.Click
        Dim lForm As NForms.Form

        lForm = mGetForm()
        If _txtFields.Where(Function(q) q.Focused).Any Then
            _showKeyboard = Keyboard.mFlip(Me, EMode.NUMERIC, False)
        End If
        If Not _txtFields.Where(Function(q) q.Focused).Any Then
            _txtField1.Focus()
            _txtField1.Select(_txtField1.Text.Length, 0)
            Keyboard.mShow(Me, EMode.NUMERIC, False)
            _showKeyboard = True
        End If
    End Sub

    ''' <summary>
    ''' Setting pCode to Nothing empties all nine boxes through mSetCode.
    ''' </summary>
    Protected Sub hOnClear() Handles _ibnClear.Click
        Me.pCode = Nothing
        _txtField1.Focus()
    End Sub

    ''' <summary>
    ''' Focus given to the control itself is passed on to the first box.
    ''' </summary>
    Protected Sub hOnGotFocus(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.GotFocus
        mUpdateFocus(_txtField1, True)
    End Sub

    ''' <summary>
    ''' Re-raises the event as this control's own shadowed GotFocus, so listeners see the whole
    ''' control rather than a single box.
    ''' </summary>
    Protected Sub hOnTextboxGotFocus(ByVal iSender As TextBox, ByVal iEventArgs As EventArgs) Handles _txtField9.GotFocus, _txtField8.GotFocus, _txtField7.GotFocus, _txtField6.GotFocus, _txtField5.GotFocus, _txtField4.GotFocus, _txtField3.GotFocus, _txtField2.GotFocus, _txtField1.GotFocus
        mUpdateFocus(iSender, True)
        RaiseEvent GotFocus(Me, iEventArgs)
    End Sub

    Protected Sub hOnTextboxLostFocus(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles _txtField9.LostFocus, _txtField8.LostFocus, _txtField7.LostFocus, _txtField6.LostFocus, _txtField5.LostFocus, _txtField4.LostFocus, _txtField3.LostFocus, _txtField2.LostFocus, _txtField1.LostFocus
        ' Moving between boxes also fires this handler. The keyboard is hidden here and shown
        ' again when the next box gets focus, if _showKeyboard is set.
        If _setFocus AndAlso TypeOf iSender Is Control Then
            DirectCast(iSender, Control).Focus()
        Else
            Keyboard.mHide()
            RaiseEvent LostFocus(Me, iEventArgs)
        End If
    End Sub

    Private Sub mTab(ByVal iField As TextBox, ByVal iNextValue As Boolean)
        Dim lControl As Control = Nothing

        ' Assumes the boxes have consecutive TabIndex values. Past the last box or before the
        ' first, no match is found, and the host form selects the next or previous control outside
        ' this one.
        lControl = _txtFields.Where(Function(q) (iNextValue AndAlso q.TabIndex = iField.TabIndex + 1) OrElse (Not iNextValue AndAlso q.TabIndex = iField.TabIndex - 1)).FirstOrDefault
        If lControl IsNot Nothing Then lControl.Focus()
        If lControl Is Nothing Then mGetForm()?.SelectNextControl(iField, iNextValue, True, True, False)
    End Sub

    Private Function mGetForm() As NForms.Form
        Dim lControl As Control
        Dim lForm As NForms.Form = Nothing

        lControl = Me
        ' Walks up the parent chain. It returns Nothing when no NForms.Form ancestor exists.
        While lControl IsNot Nothing AndAlso TypeOf lControl IsNot NForms.Form
            lControl = lControl.Parent
        End While
        lForm = DirectCast(lControl, NForms.Form)
        Return lForm
    End Function

    ''' <summary>
    ''' A null or empty value clears every box. A shorter value is left-padded with zeros to 36
    ''' characters. For example, "12345" gets 31 zeros, so box 8 (index 7) gets "0001" and box 9
    ''' gets "2345". A value longer than 36 leaves the boxes unchanged, and any exception is
    ''' swallowed.
    ''' </summary>
    Private Sub mSetCode(ByVal iValue As String)
        Try
            If String.IsNullOrEmpty(iValue) Then
                For lIndex As Integer = 0 To 8
                    If _txtFields(lIndex) IsNot Nothing Then _txtFields(lIndex).Text = String.Empty
                Next
            End If
            If (Not String.IsNullOrEmpty(iValue)) AndAlso iValue.Length < 36 Then
                Do Until iValue.Length >= 36
                    iValue = "0" & iValue
                Loop
            End If
            If (Not String.IsNullOrEmpty(iValue)) AndAlso iValue.Length = 36 Then
                For lIndex As Integer = 0 To 8
                    If _txtFields(lIndex) IsNot Nothing Then _txtFields(lIndex).Text = iValue.Substring(lIndex * 4, 4)
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Function mGetCode() As String
        Dim lCode As String = Nothing

        ' Returns the joined texts, ordered by TabIndex rather than by array index, only when they
        ' total exactly 36 characters. Any other total yields Nothing.
        If _txtFields.Select(Function(q) q).All(Function(q) q.Text IsNot Nothing) AndAlso _
            _txtFields.Sum(Function(q) q.Text.Length) = 36 Then
            lCode = String.Join("", _txtFields.OrderBy(Function(q) q.TabIndex).Select(Function(q) q.Text).ToArray)
        End If
        For lIndex As Integer = 0 To 8
            If _txtFields(lIndex) IsNot Nothing AndAlso _txtFields(lIndex).Text Is Nothing Then
                lCode = If(lCode, String.Empty) & _txtFields(lIndex).Text
            End If
        Next
        Return lCode
    End Function

    ''' <summary>
    ''' Turning read-only on stops the keyboard from showing on focus. Turning it off does not
    ''' restore that, until pShowKeyboardOnFocus is set again or the keyboard button is used. Boxes
    ''' and row panels also leave or rejoin the tab order.
    ''' </summary>
    Private Sub mSetReadOnly(ByVal iValue As Boolean)
        If iValue Then _showKeyboard = False
        Try
            For lIndex As Integer = 0 To 8
                If _txtFields(lIndex) IsNot Nothing Then
                    _txtFields(lIndex).ReadOnly = iValue
                    _txtFields(lIndex).TabStop = Not iValue
                End If
            Next
            For lIndex As Integer = 0 To 2
                If _pnlRows(lIndex) IsNot Nothing Then _pnlRows(lIndex).TabStop = Not iValue
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only the first box is checked. The Boolean is returned as "True" or "False" text, which the
    ''' pReadOnly getter converts back.
    ''' </summary>
    Private Function mGetReadonly() As String
        Dim lValue As String = Nothing
        lValue = CStr(_txtFields(0).ReadOnly)
        Return lValue
    End Function

    Private Sub mUpdateFocus(ByVal iControl As Control, ByVal iSetFocus As Boolean)
        ' Skipped in read-only mode, or when the control is not focused and the caller did not ask
        ' to set focus.
        If Me.pReadOnly OrElse (Not iControl.Focused AndAlso Not iSetFocus) Then Exit Sub
        If Not iControl.IsDisposed Then iControl.Focus()
        If _showKeyboard Then Keyboard.mShow(Me, EMode.NUMERIC, False)
    End Sub

#End Region
#Region "Accessors"

    Public Property pCode() As String
        Get
            Return (mGetCode())
        End Get
        Set(ByVal value As String)
            mSetCode(value)
        End Set
    End Property

    Public Shadows Event GotFocus As GotFocusEventHandler
    Public Shadows Event LostFocus As LostFocusEventHandler

    Public Delegate Sub GotFocusEventHandler(ByVal iSender As Object, ByVal iEventArgs As EventArgs)
    Public Delegate Sub LostFocusEventHandler(ByVal iSender As Object, ByVal iEventArgs As EventArgs)

    Public Property pReadOnly() As Boolean
        Get
            Return (mGetReadonly())
        End Get
        Set(ByVal iValue As Boolean)
            mSetReadOnly(iValue)
        End Set
    End Property

    Public Property pEnableClear() As Boolean
        Get
            Return (_enableClear AndAlso Not pReadOnly)
        End Get
        Set(ByVal iValue As Boolean)
            _enableClear = iValue
            Me.Invalidate()
        End Set
    End Property

    Public Property pEnableKeyboard() As Boolean
        Get
            Return (_enableKeyboard AndAlso Not pReadOnly)
        End Get
        Set(ByVal iValue As Boolean)
            _enableKeyboard = iValue
            Me.Invalidate()
        End Set
    End Property

    Public Property pShowKeyboardOnFocus() As Boolean
        Get
            Return _showKeyboardOnFocus AndAlso pEnableKeyboard
        End Get
        Set(ByVal iValue As Boolean)
            _showKeyboardOnFocus = iValue
            ' Stores the effective value, so if the keyboard is disabled or the control is
            ' read-only, _showKeyboard becomes False even when True is passed.
            _showKeyboard = Me.pShowKeyboardOnFocus
        End Set
    End Property

#End Region

End Class
End Namespace 'BRIGHT_Framework.NWindows.NControls
