' Shows a message screen that takes the bounds and window style of the previous form, then picks
' an icon, buttons and sound from the mode and records which button was pressed. Callers set
' pMode, pMessage, pTimeout and pNoSound before loading, because mOnLoad runs the mLoad steps that
' read those fields. Button clicks go through hOnNavigate, which stores the result and closes the
' form. In double-confirmation mode, the first Yes asks a second question instead of closing. A
' timeout starts a one-shot threading timer whose callback moves the close onto the UI thread, and
' the timer is disposed when the form closes.
Imports BRIGHT_Framework.NWindows.NControls
Imports BRIGHT_Framework.NDevice.NSounds
Imports System.Threading

Namespace BRIGHT_Framework.NWindows.NForms.NTemplates
    Public Class Message

        ''' <summary>
        ''' The mode sets the icon, the sound and the visible buttons. Both CONFIRMATION modes show
        ''' Yes and No, and every other mode shows only Ok.
        ''' </summary>
        Public Enum EMode
            CONFIRMATION_SINGLE
            CONFIRMATION_DOUBLE
            FAILED
            INFORMATION
            OK
            WARNING
        End Enum

        ''' <summary>
        ''' NOTSET stays until a button is clicked, and it is set again after the first Yes of a
        ''' double confirmation.
        ''' </summary>
        Public Enum EResult
            NOTSET
            OK
            YES
            NO
        End Enum

        Private _previous As Form
        Private _mode As EMode
        Private _message As String
        ''' <summary>
        ''' Set to True once the first Yes of a double confirmation has been taken.
        ''' </summary>
        Private _double As Boolean
        Private _result As EResult
        ''' <summary>
        ''' The value -1 means no automatic close. Any other value is the delay in milliseconds
        ''' before the form closes itself.
        ''' </summary>
        Private _timeout As Integer = -1
        Private _noSound As Boolean = False

        Public Sub New()
            Me.InitializeComponent()
        End Sub

        ''' <summary>
        ''' _previous must be stored before mLoadBounds reads it. mLoadBounds must also run before
        ''' mLoadNavigation, because the button widths are taken from the form width that
        ''' mLoadBounds copies.
        ''' </summary>
        Protected Overrides Sub mOnLoad(ByVal iPrevious As Form)
            Me._previous = iPrevious

            Me.mLoadBounds()
            Me.mLoadIcon()
            Me.mLoadMessage()
            Me.mLoadNavigation()
            Me.mLoadTranslation()
            Me.mLoadTimeout()
            Me.mLoadIcon()

            ' Clearing the flag makes the first Yes in CONFIRMATION_DOUBLE mode start the second
            ' question.
            Me._double = False

            If Not Me._noSound Then
                Select Case Me._mode
                    Case Message.EMode.CONFIRMATION_DOUBLE
                        Sounds.mPlay(NEnums.ESound.WARNING)
                    Case Message.EMode.CONFIRMATION_SINGLE
                        Sounds.mPlay(NEnums.ESound.WARNING)
                    Case Message.EMode.FAILED
                        Sounds.mPlay(NEnums.ESound.FAILED)
                    Case Message.EMode.INFORMATION
                        Sounds.mPlay(NEnums.ESound.OK)
                    Case Message.EMode.OK
                        Sounds.mPlay(NEnums.ESound.OK)
                    Case Message.EMode.WARNING
                        Sounds.mPlay(NEnums.ESound.WARNING)
                End Select
            End If

            ' The one-millisecond sleep between the two Handler.DoEvents calls yields the thread
            ' before the base load runs.
            Handler.DoEvents()
            Thread.Sleep(1)
            Handler.DoEvents()

            MyBase.mOnLoad(iPrevious)
        End Sub


        ''' <summary>
        ''' The result comes from comparing the sender's reference with each button. If the sender
        ''' is none of the three, the old result is kept.
        ''' </summary>
        Protected Sub hOnNavigate(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles wBtnOk.Click, wBtnYes.Click, wBtnNo.Click

            If iSender Is Me.wBtnOk Then Me._result = EResult.OK
            If iSender Is Me.wBtnNo Then Me._result = EResult.NO
            If iSender Is Me.wBtnYes Then Me._result = EResult.YES

            ' The form that gets closed is the button's pForm, not necessarily Me. A sender that
            ' is not a Button makes CType throw InvalidCastException.
            Dim _form As Form = CType(CType(iSender, Button).pForm, Form)

            Select Case Me._mode
                Case Message.EMode.CONFIRMATION_DOUBLE
                    ' With a first Yes, the mode becomes CONFIRMATION_SINGLE and the result goes
                    ' back to NOTSET, so the next click falls into the single case and closes with
                    ' that answer. A No at the first stage closes at once with NO.
                    If Me._result = Message.EResult.YES AndAlso Not _double Then
                        Me._mode = Message.EMode.CONFIRMATION_SINGLE
                        Me.wLblMessage.Text = ValteVio.Language.CONFIRM_ARE_YOU_SURE + "?"
                        ' Yes and No swap sides for the second question, so a repeated click at
                        ' the same spot lands on No.
                        Me.wBtnYes.Dock = Windows.Forms.DockStyle.Left
                        Me.wBtnNo.Dock = Windows.Forms.DockStyle.Right
                        Me._double = True
                        Me._result = EResult.NOTSET
                    Else
                        _form.Close()
                    End If

                Case Message.EMode.CONFIRMATION_SINGLE
                    _form.Close()

                Case Message.EMode.FAILED
                    _form.Close()

                Case Message.EMode.INFORMATION
                    _form.Close()

                Case Message.EMode.OK
                    _form.Close()

                Case Message.EMode.WARNING
                    _form.Close()
            End Select
        End Sub

        ''' <summary>
        ''' The timer callback runs on a thread-pool thread. When InvokeRequired is true, the method
        ''' calls itself again through Invoke so Close runs on the form's thread.
        ''' </summary>
        Private Sub hTimeoutClose()
            If Me.InvokeRequired() Then
                Me.Invoke(New Action(AddressOf hTimeoutClose))
            Else
                Me.Close()
            End If
        End Sub


        Private WithEvents _timeoutcloseTimer As Threading.Timer

        ''' <summary>
        ''' Disposing the timer stops a pending callback from firing for a form that is already
        ''' closed.
        ''' </summary>
        Private Sub hOnClosed(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles Me.Closed
            If Me._timeoutcloseTimer IsNot Nothing Then
                Me._timeoutcloseTimer.Dispose()
                Me._timeoutcloseTimer = Nothing
            End If
        End Sub

        ''' <summary>
        ''' If any step throws, including a NullReferenceException when _previous is Nothing, the
        ''' exception is swallowed and the later assignments are skipped.
        ''' </summary>
        Private Sub mLoadBounds()

            Try
                Me.Bounds = Me._previous.Bounds
                Me.WindowState = Me._previous.WindowState
                Me.FormBorderStyle = Me._previous.FormBorderStyle
                Me.TopMost = Me._previous.TopMost
                Me.ControlBox = Me._previous.ControlBox
                Me.MinimizeBox = Me._previous.MinimizeBox
                Me.MaximizeBox = Me._previous.MaximizeBox
                Me.Icon = Me._previous.Icon

                Dim _y As Integer = 0

                _y = _y + Me.wPnlIcon.Height
                _y = _y + Me.wPnlMessage.Height
                _y = _y + Me.wPnlNavigation.Height

                ' The spare height is split in two. For example, a height of 600 with panels of
                ' 100, 200 and 100 gives (600 - 400) / 2 = 100. The result of "/" is a Double,
                ' which is rounded back to Integer.
                Me.wPnlWhiteSpace.Height = (Me.Bounds.Height - _y) / 2

                ' ShowInTaskbar is looked up by reflection. If the property is not found, this
                ' step is skipped.
                Dim _info As System.Reflection.PropertyInfo
                _info = Me.GetType().GetProperty("ShowInTaskbar")
                If _info IsNot Nothing Then
                    _info.SetValue(Me, _info.GetValue(Me._previous, Nothing), Nothing)
                End If
            Catch _ex As Exception
            End Try
        End Sub

        Private Sub mLoadIcon()
            Select Case Me._mode
                Case Message.EMode.CONFIRMATION_DOUBLE
                    Me.wImgState.pImage = NImages.Images.EImages.SHIELDCONFIRMATION
                Case Message.EMode.CONFIRMATION_SINGLE
                    Me.wImgState.pImage = NImages.Images.EImages.SHIELDCONFIRMATION
                Case Message.EMode.FAILED
                    Me.wImgState.pImage = NImages.Images.EImages.SHIELDFAILED
                Case Message.EMode.INFORMATION
                    Me.wImgState.pImage = NImages.Images.EImages.SHIELDINFORMATION
                Case Message.EMode.OK
                    Me.wImgState.pImage = NImages.Images.EImages.SHIELDOK
                Case Message.EMode.WARNING
                    Me.wImgState.pImage = NImages.Images.EImages.SHIELDWARNING
            End Select

            ' This centers the image in the icon panel. For example, a panel of 200 and an image
            ' of 48 give a left edge of 76.
            Me.wImgState.Left = (Me.wPnlIcon.Width - Me.wImgState.Width) / 2
        End Sub

        Private Sub mLoadMessage()
            Me.wLblMessage.Text = Me._message
            Me.wLblMessage.Left = 0
            Me.wLblMessage.TextAlign = ContentAlignment.TopCenter
        End Sub

        Private Sub mLoadTimeout()
            If Me._timeout <> -1 Then
                ' The due time is _timeout milliseconds, and a period of -1 makes the timer fire
                ' only once.
                Me._timeoutcloseTimer = New Threading.Timer(New Threading.TimerCallback(AddressOf hTimeoutClose), Nothing, Me._timeout, -1)
            End If
        End Sub

        Private Sub mLoadNavigation()
            ' Every button is hidden first, then the mode makes its own buttons visible. Yes is
            ' docked right and No left, each half the form width, so a width of 480 gives each
            ' button 240.
            Me._result = EResult.NOTSET

            Me.wBtnNo.Visible = False
            Me.wBtnOk.Visible = False
            Me.wBtnYes.Visible = False

            Select Case Me._mode
                Case Message.EMode.CONFIRMATION_DOUBLE
                    Me.wBtnNo.Visible = True
                    Me.wBtnYes.Visible = True
                Case Message.EMode.CONFIRMATION_SINGLE
                    Me.wBtnNo.Visible = True
                    Me.wBtnYes.Visible = True
                Case Message.EMode.FAILED
                    Me.wBtnOk.Visible = True
                Case Message.EMode.INFORMATION
                    Me.wBtnOk.Visible = True
                Case Message.EMode.OK
                    Me.wBtnOk.Visible = True
                Case Message.EMode.WARNING
                    Me.wBtnOk.Visible = True
            End Select

            Me.wBtnYes.Dock = Windows.Forms.DockStyle.Right
            Me.wBtnYes.Width = (Me.Width / 2)

            Me.wBtnNo.Dock = Windows.Forms.DockStyle.Left
            Me.wBtnNo.Width = (Me.Width / 2)
        End Sub

        Private Sub mLoadTranslation()
            ' Button captions are set on every load from the current language texts.
            Me.wBtnOk.pText = ValteVio.Language.GENERAL_OK
            Me.wBtnNo.pText = ValteVio.Language.GENERAL_NO
            Me.wBtnYes.pText = ValteVio.Language.GENERAL_YES
        End Sub

        Public Property pMode() As EMode
            Get
                Return Me._mode
            End Get
            Set(ByVal iMode As EMode)
                Me._mode = iMode
            End Set
        End Property

        Public Property pMessage() As String
            Get
                Return Me._message
            End Get
            Set(ByVal iMessage As String)
                ' A message wrapped in double quotes loses the outer pair, and each doubled quote
                ' inside becomes one quote. For example, "say ""hi""" becomes say "hi", and ""
                ' becomes an empty string. A string of a single quote character is kept as is,
                ' because its first and last quote positions are the same.
                Me._message = iMessage
                If Me._message IsNot Nothing Then
                    Dim _index As Int32 = Me._message.IndexOf(Chr(34))
                    Dim _last As Int32 = Me._message.LastIndexOf(Chr(34))
                    If _index = 0 AndAlso _last = Me._message.Length - 1 AndAlso _index <> _last Then
                        Me._message = Me._message.Substring(1, Me._message.Length - 2)
                        Me._message = Me._message.Replace("""""", Chr(34))
                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' The timeout is only read in mLoadTimeout, so a change after load has no effect.
        ''' </summary>
        Public Property pTimeout() As Integer
            Get
                Return Me._timeout
            End Get
            Set(ByVal iTimeout As Integer)
                Me._timeout = iTimeout
            End Set
        End Property

        Public Property pNoSound() As Boolean
            Get
                Return Me._noSound
            End Get
            Set(ByVal inoSound As Boolean)
                Me._noSound = inoSound
            End Set
        End Property

        ''' <summary>
        ''' The result stays NOTSET when the form is closed by the timeout or in any way other than
        ''' a button click.
        ''' </summary>
        Public ReadOnly Property pResult() As EResult
            Get
                Return Me._result
            End Get
        End Property
    End Class
End Namespace
