' Provides a single shared on-screen keyboard control that is placed on whichever form is showing,
' and types into the TextBox that has focus on that form. mInstance creates and lays out the
' keyboard, and mShow, mHide and mFlip all go through it. mShow climbs from the given control to
' its form, adds the keyboard there and pushes the shared mode and caps state to every registered
' button. The key handlers find the focused TextBox by a recursive search of the form and rebuild
' its text around the current selection.
Imports CyleVo
Imports BRIGHT_Framework.NWindows.NControls.NKeyboard
Namespace BRIGHT_Framework.NWindows.NControls


Public Class Keyboard

    ''' <summary>
    ''' Replaced by mInstance whenever it is Nothing or has been disposed along with the form that
    ''' held it.
    ''' </summary>
    Private Shared INSTANCE As Keyboard
    ''' <summary>
    ''' Filled by mInitButtons with every positioned key; mUpdateButtons walks this list to keep
    ''' each key's mode and caps in step with the keyboard.
    ''' </summary>
    Private _buttons As IList(Of NKeyboard.Button) = New List(Of NKeyboard.Button)


#Region "Public"

    ''' <summary>
    ''' Current layout, set by mShow or pMode and copied to each button by mUpdateButtons.
    ''' </summary>
    Private _mode As EMode 'Default mode 
    Private _caps As Boolean

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns True only when this call has just shown the keyboard; returns False when it hid it
    ''' or no instance could be made.
    ''' </summary>
    Public Shared Function mFlip(ByVal iControl As Object, ByVal iMode As NKeyboard.EMode, ByVal iCaps As Boolean) As Boolean


        Dim lInstance As Keyboard
        Dim lResult As Boolean

        'get the keyboard
        lInstance = Keyboard.mInstance
        'lResult is True if the keyboard shows
        If lInstance Is Nothing Then
            lResult = False
        End If
        'If the keyboard is hidden the keyboard is shown
        If Not lInstance Is Nothing AndAlso Not lInstance.Visible Then
            Keyboard.mShow(iControl, iMode, iCaps)
            lResult = True
        End If
        'If the keyboard is shown the keyboard is hidden
        If Not lResult AndAlso Not lInstance Is Nothing AndAlso lInstance.Visible Then
            Keyboard.mHide()
            lResult = False
        End If

        Return lResult

    End Function

    ''' <summary>
    ''' iControl must be a Control; the keyboard is shown only if that control sits on a Form,
    ''' otherwise nothing changes.
    ''' </summary>
    Public Shared Sub mShow(ByVal iControl As Object, ByVal iMode As NKeyboard.EMode, ByVal iCaps As Boolean)
        Dim lInstance As Keyboard
        Dim lControl As Windows.Forms.Control

        lInstance = mInstance()
        If (lInstance Is Nothing) Then
            Exit Sub
        Else
            lControl = CType(iControl, Windows.Forms.Control)
        End If

        While ((lControl IsNot Nothing) AndAlso (TypeOf (lControl) IsNot System.Windows.Forms.Form))
            lControl = lControl.Parent
        End While

        If (lControl Is Nothing) Then
            Exit Sub
        End If

        ' Adding the keyboard to this form's Controls takes it off any form it was on before.
        lControl.Controls.Add(lInstance)

        lInstance._mode = iMode
        lInstance._caps = iCaps

        ' Buttons get the new mode and caps and repaint before the keyboard becomes visible.
        lInstance.mUpdateButtons(True)

        'Show the keyboard
        lInstance.Visible = True

        ' Keeps the keyboard above the form's other controls.
        lInstance.BringToFront()
    End Sub

    ''' <summary>
    ''' Only hides the keyboard; it stays in the form's Controls until mShow moves it.
    ''' </summary>
    Public Shared Sub mHide()
        Dim lInstance As Keyboard = Keyboard.mInstance()

        If (lInstance Is Nothing) Then
            Exit Sub
        End If

        lInstance.Visible = False
    End Sub

    ''' <summary>
    ''' Creates and lays out the keyboard on first use, and again once the form it was on has
    ''' disposed it. On failure the error is logged and Nothing is returned, which every caller
    ''' checks.
    ''' </summary>
    Public Shared Function mInstance() As Keyboard
        Dim lResult As Keyboard = Nothing
        Try
            If INSTANCE Is Nothing OrElse INSTANCE.IsDisposed Then
                INSTANCE = New Keyboard
                INSTANCE.mInitMain()
                INSTANCE.mInitButtons()
            End If
            lResult = INSTANCE
        Catch e As Exception
            Log.mWrite(NEnums.EState.FAILED, e)
        End Try
        Return lResult
    End Function

#Region "Buttons"

    ''' <summary>
    ''' Goes through pCaps, so every key repaints with the new case.
    ''' </summary>
    Private Sub hOnShift(ByVal iSender As NKeyboard.Button, ByVal iEventArgs As System.EventArgs) Handles wBtnShift.MouseDown
        pCaps = Not _caps
    End Sub

    Private Sub hOn123(ByVal iSender As NKeyboard.Button, ByVal iEventArgs As System.EventArgs) Handles wBtn123.MouseDown
        ' Toggles between ALPHA and NUMERIC_SYMBOL; any other mode switches to ALPHA.
        pMode = If(_mode = EMode.ALPHA, EMode.NUMERIC_SYMBOL, EMode.ALPHA)
    End Sub

    Private Sub hOnEnter(ByVal iSender As NKeyboard.Button, ByVal iEventArgs As System.EventArgs) Handles wBtnEnter.Click
        Dim lTextbox As TextBox

        lTextbox = mGetTextbox()
        If (lTextbox Is Nothing) Then
            Exit Sub
        End If

        ' Sends Enter as a key-down then a key-up event, so the focused control gets a full
        ' keystroke; nothing is sent when no focused TextBox is found.
        NativeMethods.keybd_event(Windows.Forms.Keys.Enter, 0, 0, 0)
        NativeMethods.keybd_event(Windows.Forms.Keys.Enter, 0, &H2, 0)
    End Sub

    ''' <summary>
    ''' Deletes the selection if there is one, or else the character before the caret. Example:
    ''' "abcd" with the caret at 2 gives "acd" with the caret at 1; with "bc" selected (start 1,
    ''' length 2) it gives "ad" with the caret at 1.
    ''' </summary>
    Private Sub hOnBackspace(ByVal iSender As NKeyboard.Button, ByVal iEventArgs As System.EventArgs) Handles wBtnBackspace.MouseDown
        Dim lTextbox As TextBox
        Dim lPre As String
        Dim lPost As String
        Dim lMiddle As String
        Dim lLength As Integer


        lTextbox = mGetTextbox()
        If (lTextbox Is Nothing) Then
            Exit Sub
        ElseIf lTextbox.Text.Length = 0 Then
            Exit Sub
        ElseIf (lTextbox.SelectionStart = 0) AndAlso (lTextbox.SelectionLength = 0) Then
            Exit Sub
        Else
            ' The caret position is saved now because replacing Text below changes the selection.
            lLength = lTextbox.SelectionStart
        End If

        lPre = lTextbox.Text.Substring(0, lTextbox.SelectionStart)
        lMiddle = lTextbox.Text.Substring(lTextbox.SelectionStart, lTextbox.SelectionLength)
        lPost = lTextbox.Text.Substring(lTextbox.SelectionStart + lTextbox.SelectionLength)

        ' The right side is worked out before Text is set, so SelectionLength here is still the
        ' old selection.
        lTextbox.Text = lPre.Substring(0, lPre.Length - If(lTextbox.SelectionLength > 0, 0, 1)) + lPost

        ' lMiddle is used instead of SelectionLength because the selection has already changed
        ' once Text was replaced.
        lTextbox.Select(lLength - If(lMiddle.Length > 0, 0, 1), 0)
    End Sub

    ''' <summary>
    ''' Replaces the selection (or inserts at the caret) with a space and puts the caret just after
    ''' it; if the result would exceed MaxLength, the box is left unchanged.
    ''' </summary>
    Private Sub hOnSpacebar(ByVal iSender As NKeyboard.Button, ByVal iEventArgs As System.EventArgs) Handles wBtnSpacebar.MouseDown
        Dim lTextbox As TextBox
        Dim lPre As String
        Dim lPost As String
        Dim lMiddle As String
        Dim lLength As Integer
        Dim lText As String

        lTextbox = mGetTextbox()
        If (lTextbox Is Nothing) Then
            Exit Sub
        Else
            lLength = lTextbox.SelectionStart
        End If

        lPre = lTextbox.Text.Substring(0, lTextbox.SelectionStart)
        lMiddle = lTextbox.Text.Substring(lTextbox.SelectionStart, lTextbox.SelectionLength)
        lPost = lTextbox.Text.Substring(lTextbox.SelectionStart + lTextbox.SelectionLength)

        lText = lPre + " " + lPost

        If (lText.Length > lTextbox.MaxLength) Then
            Exit Sub
        Else
            lTextbox.Text = lText
        End If

        lTextbox.Select(lLength + 1, 0)
    End Sub


    ''' <summary>
    ''' Attached by mInitButtons only to keys whose pIsChar is True; inserts the key's Text in place
    ''' of the selection under the same MaxLength check as the spacebar.
    ''' </summary>
    Private Sub hOnChar(ByVal iSender As NKeyboard.Button, ByVal iEventArgs As System.EventArgs)
        Dim lTextbox As TextBox
        Dim lPre As String
        Dim lPost As String
        Dim lMiddle As String
        Dim lLength As Integer
        Dim lText As String

        lTextbox = mGetTextbox()
        If (lTextbox Is Nothing) Then
            Exit Sub
        Else
            lLength = lTextbox.SelectionStart
        End If

        lPre = lTextbox.Text.Substring(0, lTextbox.SelectionStart)
        lMiddle = lTextbox.Text.Substring(lTextbox.SelectionStart, lTextbox.SelectionLength)
        lPost = lTextbox.Text.Substring(lTextbox.SelectionStart + lTextbox.SelectionLength)

        lText = lPre + iSender.Text + lPost

        If (lText.Length > lTextbox.MaxLength) Then
            Exit Sub
        Else
            lTextbox.Text = lText
        End If

        lTextbox.Select(lLength + 1, 0)
    End Sub

#End Region

#End Region

#Region "Overrides"

    ''' <summary>
    ''' Copies mode and caps to all keys on every paint, without forcing a refresh, so the keys
    ''' match the keyboard whenever it redraws.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal iEventArgs As System.Windows.Forms.PaintEventArgs)
        mUpdateButtons()
        MyBase.OnPaint(iEventArgs)
    End Sub

#End Region

#Region "Private"

    ''' <summary>
    ''' The keyboard spans the full width of the primary screen, and its bottom edge sits on the
    ''' bottom of the screen at its designed height.
    ''' </summary>
    Private Sub mInitMain()
        Me.Width = Screen.PrimaryScreen.Bounds.Width
        Me.Top = Screen.PrimaryScreen.Bounds.Height - Height
        Me.Left = 0
    End Sub

    ''' <summary>
    ''' Centres each panel row: the slack is the keyboard width minus the total width of the row's
    ''' controls, split in half. Example: width 800 and keys totalling 700 give a left edge of 50.
    ''' Keys are then placed side by side, in reverse of their order in the panel's Controls. Any
    ''' exception ends layout partway with no error reported.
    ''' </summary>
    Private Sub mInitButtons()
        Dim lSum As Decimal
        Dim lLeft As Decimal

        Try

            'Center buttons in the container
            For Each lControl As Windows.Forms.Panel In (From lLoopControl In Me.Controls Where TypeOf lLoopControl Is Windows.Forms.Panel Select lLoopControl).ToArray()
                lControl.BackColor = Me.BackColor

                'Calculate content sum                  
                lSum = (From lLoopButton In lControl.Controls Select lButton = CType(lLoopButton, Windows.Forms.Control) Select lButton.Width).Sum()
                'Substract the sum from the width to get the slack as delta; divide the delta by two to get the left margin
                lLeft = (Me.Width - lSum) / 2

                For Each lButton As NKeyboard.Button In (From lLoopControl In lControl.Controls Where TypeOf lLoopControl Is NKeyboard.Button Select lLoopControl).Reverse().ToArray()
                    lButton.BackColor = Me.BackColor
                    lButton.Left = lLeft
                    _buttons.Add(lButton)
                    lLeft += lButton.Width
                    If Not lButton.pIsChar Then Continue For
                    AddHandler lButton.MouseDown, AddressOf Me.hOnChar
                Next

            Next

        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' iRefresh forces each key to repaint at once; OnPaint calls without it so that it does not
    ''' trigger more repaints.
    ''' </summary>
    Private Sub mUpdateButtons(Optional ByVal iRefresh As Boolean = False)
        For Each lButton As NKeyboard.Button In _buttons
            lButton.pMode = _mode
            lButton.pCaps = _caps
            If iRefresh Then
                lButton.Refresh()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Climbs the parent chain to the nearest Form, or returns Nothing if the keyboard is not on
    ''' one.
    ''' </summary>
    Private Function mGetForm() As System.Windows.Forms.Form
        Dim lResult As System.Windows.Forms.Form = Nothing
        Dim lControl As System.Windows.Forms.Control

        lControl = Me.Parent
        While ((Not (TypeOf (lControl) Is System.Windows.Forms.Form)) AndAlso (Not lControl Is Nothing))
            lControl = lControl.Parent
        End While

        lResult = CType(lControl, Windows.Forms.Form)
        Return lResult
    End Function

    ''' <summary>
    ''' Depth-first search from the form, or from iControl when one is given, returning the first
    ''' focused TextBox found; returns Nothing if there is none or the keyboard has no form.
    ''' </summary>
    Private Function mGetTextbox(Optional ByVal iControl As System.Windows.Forms.Control = Nothing) As System.Windows.Forms.TextBox
        Dim lResult As System.Windows.Forms.TextBox = Nothing
        Dim lControl As System.Windows.Forms.Control

        lControl = iControl
        If (lControl Is Nothing) Then
            lControl = Me.mGetForm()
        End If

        If Not (lControl Is Nothing) Then
            For Each lTemp As Object In lControl.Controls
                If (TypeOf (lTemp) Is System.Windows.Forms.TextBox) AndAlso (CType(lTemp, Windows.Forms.Control).Focused) Then
                    lResult = CType(lTemp, Windows.Forms.TextBox)
                    Exit For
                Else
                    lResult = Me.mGetTextbox(CType(lTemp, Windows.Forms.Control))
                    If Not (lResult Is Nothing) Then
                        Exit For
                    End If
                End If
            Next
        End If
        Return lResult
    End Function

#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting the mode repaints all keys at once.
    ''' </summary>
    Public Property pMode() As EMode
        Get
            Return _mode
        End Get
        Set(ByVal value As EMode)
            _mode = value
            mUpdateButtons(True)
        End Set
    End Property

    ''' <summary>
    ''' Setting caps repaints all keys at once.
    ''' </summary>
    Public Property pCaps() As Boolean
        Get
            Return _caps
        End Get
        Set(ByVal value As Boolean)
            _caps = value
            mUpdateButtons(True)
        End Set
    End Property

#End Region


End Class

End Namespace
