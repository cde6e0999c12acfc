' A base window for the framework that moves the user between forms, lays out a configurable
' header and footer, and offers tab-order focus helpers plus modal message, wait and phone-code
' prompts. Each instance registers with Handler when constructed. Navigation runs from mGoTo on
' the current form to mShow on the target, which runs mOnInit once (header, footer, panel sizes)
' and then mOnLoad. mOnLoad either shows the target modally while swapping TopMost, or shows it
' modelessly and hides the caller through mOnUnload. The header and footer are recomputed from the
' backing fields on every paint, and the header is also recomputed on resize, so the property
' setters only store values. Control searches walk the whole control tree through mGetControls.
Imports BRIGHT_Framework.NWindows.NControls
Imports BRIGHT_Framework.BS_Tools
Imports CyleVo
Namespace BRIGHT_Framework.NWindows.NForms
Partial Public Class Form
    ''' <summary>
    ''' The form that navigated here; mOnLoad sets it before showing, and pPrevious exposes it.
    ''' </summary>
    Private _previous As Form
    Private _headerVisible As Boolean
    Private _headerTitle As String
    ''' <summary>
    ''' TopLeft keeps the header label at offset 0,0 inside the header panel.
    ''' </summary>
    Private _headerAlign As ContentAlignment = ContentAlignment.TopLeft
    Private _footerVisible As Boolean
    ''' <summary>
    ''' The footer labels default to visible, but they only appear when _footerVisible also shows
    ''' the footer panel.
    ''' </summary>
    Private _footerEnableCopyright As Boolean = True
    Private _footerEnableVersion As Boolean = True
    ''' <summary>
    ''' Set only as the last step of mOnInit, and checked by hOnLoad and mShow so that
    ''' initialisation runs once per instance.
    ''' </summary>
    Private _isInitialized As Boolean
    ''' <summary>
    ''' Written by mGoTo on the target form; it selects the modal branch in mOnLoad and stops
    ''' OnClosed from calling Handler.mExit.
    ''' </summary>
    Private _isDialog As Boolean
    ''' <summary>
    ''' Set in OnClosing and never cleared in this class.
    ''' </summary>
    Private _isClosing As Boolean

    Private Delegate Sub dPreLoad(ByVal iBaseForm As Form)
    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Me.InitializeComponent()
        ' Registration happens after InitializeComponent, so the designer controls already exist
        ' when Handler receives the form.
        Handler.mRegister(Me)
    End Sub
    ''' <summary>
    ''' Init events on completed load.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub hOnLoad() Handles Me.Load
        Try
            ' mShow may already have run mOnInit before Show or ShowDialog raises Load, and this
            ' guard stops a second run.
            If _isInitialized Then Exit Sub
            Me.mOnInit()
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            ' Load failures are reported with a plain MsgBox rather than through mMessage.
            MsgBox("Failed onload event: " & ex.ToString, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
        End Try

    End Sub
    ''' <summary>
    ''' Init things. Will be done only once when all controls are build.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub mOnInit()
        ' The flag is set last, so if any step throws it stays False and the next Load or mShow
        ' retries the whole sequence.
        Me.mInitHeader()
        Me.mInitFooter()
        Me.mInitSizes()
        _isInitialized = True
    End Sub
    ''' <summary>
    ''' Called on GoTo.
    ''' If Dialog = True then form will be hidden and showed.
    ''' </summary>
    ''' <param name="iPrevious"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub mOnLoad(ByVal iPrevious As Form)
        ' Stored before showing, because the modal branch blocks in ShowDialog until this form
        ' closes.
        _previous = iPrevious
        ' Modal branch: this form is forced above the caller and the caller is lowered. ShowDialog
        ' blocks until this form closes, and then both TopMost values are restored to what they
        ' were.
        If _isDialog Then
            Dim lTopMost = Me.TopMost
            Dim prevTopMost = iPrevious.TopMost
            Me.TopMost = True
            iPrevious.TopMost = False
            Me.ShowDialog()
            iPrevious.TopMost = prevTopMost
            Me.TopMost = lTopMost
        Else
            ' Modeless branch: this form is shown first and the caller is then asked to unload,
            ' which hides it by default. Reversing the order would briefly leave no form visible.
            Me.Show()
            iPrevious.mOnUnload(Me)
            Me.BringToFront()
            Me.Focus()
        End If
        ' In the modal branch this runs only after ShowDialog returns, so it moves focus within a
        ' form that has already been closed.
        mLoadFocus()
    End Sub
    ''' <summary>
    ''' Called on load after the form is painted.
    ''' </summary>
    ''' <param name="iEventArgs"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub mAfterLoad(ByVal iEventArgs As EventArgs)
    End Sub
    ''' <summary>
    ''' Called on new form load.
    ''' </summary>
    ''' <param name="iNext"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub mOnUnload(ByVal iNext As Form)
        ' The default unload only hides the form, so the instance stays alive and a later mGoTo
        ' can show it again.
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Paints the form.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The header and footer are re-laid out before every base paint. mAfterLoad receives the
        ' paint arguments and therefore runs on every paint, not just the first one.
        Try
            Me.mInitHeader()
            Me.mInitFooter()
            MyBase.OnPaint(e)
            Me.mAfterLoad(e)
        Catch ex As ObjectDisposedException
            ' do not handle this exception
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            ' The disposed check matters because mMessage navigates from this form to the message
            ' form.
            If Not Me.IsDisposed Then Me.mMessage(NTemplates.Message.EMode.FAILED, "Failed OnPaint form '" & Me.Name & "'.")
        End Try
    End Sub
    ''' <summary>
    ''' Closing event.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Set before the base raises Closing, so Closing handlers already see pIsClosing as True,
        ' even if they cancel the close.
        _isClosing = True
        MyBase.OnClosing(e)
    End Sub
    ''' <summary>
    ''' Closed event.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnClosed(ByVal e As EventArgs)
        Try
            ' Only non-dialog forms end the application through Handler.mExit. Message and
            ' phone-code prompts are opened as dialogs, so closing them leaves the application
            ' running.
            If Not Me.pIsDialog Then Handler.mExit()
            MyBase.OnClosed(e)
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            Me.mMessage(NTemplates.Message.EMode.FAILED, "Failed OnClosed form '" & Me.Name & "'.")
        End Try
    End Sub
    ''' <summary>
    ''' Resize event.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        ' The base resize runs first so the panel sizes are current. The footer widths are not
        ' recomputed here; they change on the next paint.
        MyBase.OnResize(e)
        Me.mInitHeader()
        Me.mInitSizes()
    End Sub
    ''' <summary>
    ''' Set focus to previous control.
    ''' </summary>
    ''' <param name="iControl"></param>
    ''' <param name="iEvent"></param>
    ''' <remarks></remarks>
    Public Sub mTabPrevious(ByVal iControl As Control, ByVal iEvent As EventArgs)
        ' Flattens the whole control tree, keeps visible and enabled controls that are tab stops,
        ' and sorts them by TabIndex. It then focuses the last one with a smaller index. Example:
        ' indexes 1, 3, 5 with the current control at 4 focuses 3; at 1 nothing happens, because
        ' there is no wrap-around.
        Dim lControls As Control() = Nothing
        lControls = (From c In Me.mGetControls()
                     Where TypeOf (c) Is Control
                     Select CType(c, Control)).ToArray
        lControls = (From c As Control In lControls
                     Where c.TabStop _
                     AndAlso c.Visible _
                     AndAlso c.Enabled
                     Order By c.TabIndex
                     Select CType(c, Control)).ToArray

        ' TabIndex is relative to each parent, so controls in different containers can share a
        ' value and are compared as if they were siblings.
        Dim lControl As Control = (From c As Control In lControls
                                   Where c.TabIndex < iControl.TabIndex
                                   Select CType(c, Control)).LastOrDefault
        If lControl IsNot Nothing Then lControl.Focus()
    End Sub
    ''' <summary>
    ''' Set focus to next control.
    ''' </summary>
    ''' <param name="iControl"></param>
    ''' <param name="iEvent"></param>
    ''' <remarks></remarks>
    Public Sub mTabNext(ByVal iControl As Control, ByVal iEvent As EventArgs)
        ' The mirror of mTabPrevious: the first candidate with a larger TabIndex is chosen.
        ' Example: indexes 1, 3, 5 with the current control at 3 focuses 5; at 5 nothing happens.
        Dim lControls As Control() = Nothing
        lControls = (From c In Me.mGetControls()
                     Where TypeOf (c) Is Control
                     Select CType(c, Control)).ToArray
        lControls = (From c In lControls
                     Where c.TabStop _
                     AndAlso c.Visible _
                     AndAlso c.Enabled
                     Order By c.TabIndex
                     Select CType(c, Control)).ToArray

        Dim lControl = (From c As Control In lControls
                        Where c.TabIndex > iControl.TabIndex
                        Select CType(c, Control)).FirstOrDefault
        If lControl IsNot Nothing Then lControl.Focus()
    End Sub
    ''' <summary>
    ''' Turn wait form ON : Information message.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function mWaitOn() As Boolean
        ' Stays False if any step throws; the exception is only logged.
        Dim lResult As Boolean = False
        Try
            ' Handler supplies the shared Wait form, which is told which form started it. This
            ' form drops TopMost so the wait form can appear above it.
            Dim lForm As NTemplates.Wait = Handler.mGetForm(Of NTemplates.Wait)()
            lForm.pPrevious = Me
            Me.TopMost = False
            lResult = lForm.mTurnOn(Me)
            ' Messages are pumped so the wait form can appear before the caller continues.
            Handler.DoEvents()
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Turn wait form OFF.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function mWaitOff() As Boolean
        Dim lResult As Boolean = False
        Try
            ' Uses the same shared Wait instance; after it turns off, this form is brought forward
            ' and focused again.
            Dim lForm As NTemplates.Wait = Handler.mGetForm(Of NTemplates.Wait)()
            lForm.pPrevious = Me
            lResult = lForm.mTurnOff()
            Handler.DoEvents()
            Me.BringToFront()
            Me.Focus()
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Shows the Message.
    ''' </summary>
    ''' <param name="iMode"></param>
    ''' <param name="iMessage"></param>
    ''' <param name="iTimeout"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function mMessage(ByVal iMode As NTemplates.Message.EMode, ByVal iMessage As String, Optional ByVal iTimeout As Integer = -1, Optional ByVal iNoSound As Boolean = False) As NTemplates.Message.EResult
        ' NOTSET is returned whenever an exception stops the prompt before the result is read.
        Dim lResult As NTemplates.Message.EResult = NTemplates.Message.EResult.NOTSET
        Try
            ' The spinner drops TopMost so the modal message can cover it. Afterwards it is set to
            ' True regardless of its earlier value.
            Dim spinForm As NTemplates.Wait = Handler.mGetForm(Of NTemplates.Wait)()
            spinForm.TopMost = False
            Handler.DoEvents()
            Dim lForm As NTemplates.Message = Handler.mGetForm(Of NTemplates.Message)()
            lForm.pMode = iMode
            lForm.pMessage = iMessage
            lForm.pTimeout = iTimeout
            lForm.pNoSound = iNoSound
            ' The third argument makes this a dialog, so mGoTo runs through mShow and mOnLoad to
            ' ShowDialog, which blocks until the message closes. pResult is therefore final when
            ' it is read below.
            Me.mGoTo(lForm, , True)
            Handler.DoEvents()
            spinForm.TopMost = True
            Handler.DoEvents()
            lResult = lForm.pResult
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Show the PhoneCode form.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overridable Function mShowPhoneCode() As NTemplates.PhoneCode.EResult
        Dim lResult As NTemplates.PhoneCode.EResult = NTemplates.PhoneCode.EResult.NOTSET
        Try
            ' Same flow as mMessage: the spinner is lowered, the phone-code form is shown modally,
            ' the spinner is raised again, and the result is read after the dialog closes.
            Dim window As NTemplates.Wait = Handler.mGetForm(Of NTemplates.Wait)()
            window.TopMost = False
            Handler.DoEvents()
            Dim lForm As NTemplates.PhoneCode = Handler.mGetForm(Of NTemplates.PhoneCode)()
            Me.mGoTo(lForm, , True)
            Handler.DoEvents()
            window.TopMost = True
            Handler.DoEvents()
            lResult = lForm.pResult
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
        End Try
        Return lResult
    End Function

    ''' <summary>
    ''' Go to another form.
    ''' </summary>
    ''' <typeparam name="GForm"></typeparam>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function mGoTo(Of GForm As Form)() As GForm
        Dim lForm As Form = Nothing
        Try
            ' Handler resolves the form by type. When it returns this form or Nothing, no
            ' navigation happens, but that value is still returned.
            lForm = Handler.mGetForm(GetType(GForm))
            If lForm IsNot Nothing AndAlso lForm IsNot Me Then
                Me.mGoTo(lForm)
            End If
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            ' Reported with MsgBox rather than mMessage; the method returns whatever lookup result
            ' was obtained.
            MsgBox("Failed goging to form '" & GetType(GForm).FullName & "'.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical)
        End Try
        Return CType(lForm, GForm)
    End Function
    ''' <summary>
    ''' Go to another form.
    ''' -------------------------------------------------
    ''' Use this method as a wrapper method to load other forms (needed by the NWAppStack).
    ''' </summary>
    ''' <param name="iForm"></param>
    ''' <param name="iWithoutReload"></param>
    ''' <remarks></remarks>
    Public Sub mGoTo(ByVal iForm As Form, Optional ByVal iWithoutReload As Boolean = False, Optional ByVal iDialog As Boolean = False)
        Try
            ' A missing target or self-navigation is silently ignored.
            If iForm Is Nothing OrElse iForm Is Me Then Exit Sub
            ' The dialog flag is stored on the target and stays there until a later mGoTo
            ' overwrites it.
            iForm.pIsDialog = iDialog
            ' This path skips mShow, so mOnInit and mOnLoad do not run, the target's pPrevious is
            ' not updated, and the form is always shown modelessly whatever iDialog says.
            If iWithoutReload Then
                iForm.Show()
                Me.mOnUnload(iForm)
                iForm.BringToFront()
                iForm.Focus()
            Else
                ' mShow returns False after it has reported its own failure, so the message pump
                ' below is skipped.
                If Not iForm.mShow(Me) Then Exit Sub
            End If
            Handler.DoEvents()
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            Me.mMessage(NTemplates.Message.EMode.FAILED, "Failed goging to form '" & iForm.Name & "'.")
        End Try
    End Sub
    ''' <summary>
    ''' Show this form.
    ''' </summary>
    ''' <param name="iPrevious"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Overridable Function mShow(ByVal iPrevious As Form) As Boolean
        Dim lResult As Boolean = False
        Try
            ' Initialises the form lazily when it is shown before its Load event has fired.
            If Not _isInitialized Then Me.mOnInit()
            Me.mOnLoad(iPrevious)
            lResult = True
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            Me.mMessage(NTemplates.Message.EMode.FAILED, "Failed showing form '" & iPrevious.Name & "'.")
        End Try
        Return lResult
    End Function
    ''' <summary>
    ''' Hide this form.
    ''' </summary>
    ''' <param name="iNext"></param>
    ''' <remarks></remarks>
    Protected Friend Overridable Sub mHide(ByVal iNext As Form)
        Try
            ' Delegates to mOnUnload, so overriding mOnUnload also changes how mHide behaves.
            Me.mOnUnload(iNext)
        Catch ex As Exception
            CyleVo.Log.mWrite(NEnums.EState.FAILED, ex)
            Me.mMessage(NTemplates.Message.EMode.FAILED, "Failed hiding form '" & iNext.Name & "'.")
        End Try
    End Sub
    ''' <summary>
    ''' Get the default button on the form.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Friend Function mGetDefaultButton() As NControls.Button
        Dim lResult As NControls.Button = Nothing
        ' Returns the first default button in depth-first tree order, or Nothing when no button is
        ' marked as default.
        Dim lButtons = Me.mFind(Of NControls.Button)()
        lResult = (From b As NControls.Button In lButtons
                   Where b.pIsDefault _
                   Select b).FirstOrDefault
        Return lResult
    End Function
    ''' <summary>
    ''' Find al controls with specified type in this form.
    ''' </summary>
    ''' <typeparam name="GControl"></typeparam>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function mFind(Of GControl As Control)() As IList(Of GControl)
        ' Results follow mGetControls order: each parent comes before its descendants, and a new
        ' list is built on every call.
        Dim lResult As IList(Of GControl) = New List(Of GControl)
        Dim lControl As Control
        For Each lControl In Me.mGetControls()
            If TypeOf (lControl) Is GControl Then
                Dim lMatch As GControl = CType(lControl, GControl)
                lResult.Add(lMatch)
            End If
        Next
        Return lResult
    End Function
    ''' <summary>
    ''' Is any control focused.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function mFocused() As Control
        ' Focused is true only for the control that holds input focus itself, not for containers
        ' around it. Nothing is returned when no control in the tree has focus.
        Dim lResult As Control = Nothing
        Dim lControl As Control
        For Each lControl In Me.mGetControls()
            If Not lControl.Focused Then Continue For
            lResult = lControl
            Exit For
        Next
        Return lResult
    End Function
    ''' <summary>
    ''' Init the main form header.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mInitHeader()
        ' The text is measured on a throwaway 100x100 bitmap. The alignment then gives the label's
        ' offset inside the header panel. Example: a panel 400 wide with text 100 wide and
        ' TopCenter gives X = 150. Text wider than the panel makes the offset negative.
        Dim HeaderSize As Size = Me.wPnlHeader.Size
        Dim HeaderTextSize As SizeF = Nothing
        Using bmp As New Bitmap(100, 100), gfx As Graphics = Graphics.FromImage(bmp)
            HeaderTextSize = gfx.MeasureString(_headerTitle, Me.wLblHeaderTitle.Font)
        End Using
        Dim Location As New Point(0, 0)
        Select Case _headerAlign
            Case ContentAlignment.TopLeft
                ' do nothing
            Case ContentAlignment.TopCenter : Location.X = CInt(((HeaderSize.Width - HeaderTextSize.Width) / 2))
            Case ContentAlignment.TopRight : Location.X = CInt(HeaderSize.Width - HeaderTextSize.Width)
            Case ContentAlignment.MiddleLeft : Location.Y = CInt(((HeaderSize.Height - HeaderTextSize.Height) / 2))
            Case ContentAlignment.MiddleCenter
                Location.X = CInt(((HeaderSize.Width - HeaderTextSize.Width) / 2))
                Location.Y = CInt(((HeaderSize.Height - HeaderTextSize.Height) / 2))
            Case ContentAlignment.MiddleRight
                Location.X = CInt(HeaderSize.Width - HeaderTextSize.Width)
                Location.Y = CInt(((HeaderSize.Height - HeaderTextSize.Height) / 2))
            Case ContentAlignment.BottomLeft : Location.Y = CInt(HeaderSize.Height - HeaderTextSize.Height)
            Case ContentAlignment.BottomCenter
                Location.X = CInt(((HeaderSize.Width - HeaderTextSize.Width) / 2))
                Location.Y = CInt(HeaderSize.Height - HeaderTextSize.Height)
            Case ContentAlignment.BottomRight
                Location.X = CInt(HeaderSize.Width - HeaderTextSize.Width)
                Location.Y = CInt(HeaderSize.Height - HeaderTextSize.Height)
        End Select
        Me.wPnlHeader.Visible = _headerVisible
        ' Ampersands are doubled so the label shows them literally instead of treating them as
        ' mnemonic markers.
        Me.wLblHeaderTitle.Text = If(_headerTitle IsNot Nothing, _headerTitle.Replace("&", "&&"), Nothing)
        ' Docking is cleared so that the Width, Height, Left and Top values set below take effect.
        Me.wLblHeaderTitle.Dock = DockStyle.None
        ' The label keeps the full panel size and is only shifted by the offset, so text that is
        ' not left- or top-aligned extends past the panel edge.
        Me.wLblHeaderTitle.Width = HeaderSize.Width
        Me.wLblHeaderTitle.Height = HeaderSize.Height
        Me.wLblHeaderTitle.Left = Location.X
        Me.wLblHeaderTitle.Top = Location.Y
    End Sub
    ''' <summary>
    ''' Init the main form footer.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mInitFooter()
        Me.wPnlFooter.Visible = _footerVisible
        Me.wLblFooterCopyright.Visible = _footerEnableCopyright
        Me.wLblFooterCopyright.Width = CInt(Math.Floor(Me.Width / 2))
        Me.wLblFooterVersion.Visible = _footerEnableVersion
        Me.wLblFooterVersion.Width = CInt(Math.Floor(Me.Width / 2))
        ' The version text is read again from BS_System.Application.pVersion on every paint.
        Me.wLblFooterVersion.Text = BS_System.Application.pVersion
    End Sub
    ''' <summary>
    ''' Init the sizes of panels.
    ''' </summary>
    ''' <param name="iParent"></param>
    ''' <remarks></remarks>
    Private Sub mInitSizes(Optional ByVal iParent As Control = Nothing)
        Dim lParent As Control = iParent
        ' Recurses depth-first through every descendant. Each NControls.Panel recalculates its
        ' size, and each NControls.Button is invalidated so that it repaints.
        If iParent Is Nothing Then lParent = Me
        For Each lControl As Control In lParent.Controls
            Dim tempPanel = TryCast(lControl, NControls.Panel)
            If tempPanel IsNot Nothing Then
                tempPanel.mUpdateSize()
            End If
            If TypeOf lControl Is NControls.Button Then
                lControl.Invalidate()
            End If
            Me.mInitSizes(lControl)
        Next
    End Sub
    ''' <summary>
    ''' Set to focus to first control ignored the Exceptable controls.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mLoadFocus()
        Dim ExceptableControls As Control() = Nothing
        ' Unlike the tab helpers, this looks only at the form's direct children, so controls
        ' nested inside panels never receive the initial focus.
        ExceptableControls = (From c In Me.Controls
                              Where TypeOf c Is Control
                              Select CType(c, Control)).ToArray
        Dim lControls = (From c As Control In ExceptableControls
                         Where c.TabStop _
                         AndAlso c.Visible _
                         AndAlso c.Enabled
                         Order By c.TabIndex
                         Select CType(c, Control)).ToArray

        Dim lControl As Control = Nothing
        ' The lowest TabIndex among eligible controls wins; when there is none, the form itself
        ' takes focus.
        lControl = lControls.FirstOrDefault
        If lControl IsNot Nothing Then
            lControl.Focus()
        Else
            Me.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Get controls from the given parent control or from this form if iParent is not set.
    ''' </summary>
    ''' <param name="iParent"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function mGetControls(Optional ByVal iParent As Control = Nothing) As IList(Of Control)
        ' Pre-order recursion: each control is followed by all of its descendants. The form itself
        ' is not included.
        Dim lResult As New List(Of Control)
        Dim lParent As Control = Me
        If iParent IsNot Nothing Then lParent = iParent
        For Each lControl In lParent.Controls
            lResult.Add(CType(lControl, Control))
            lResult.AddRange((Me.mGetControls(CType(lControl, Control))).ToArray)
        Next
        Return lResult
    End Function

    ''' <summary>
    ''' Set by mOnLoad; forms shown through the iWithoutReload path keep their older value.
    ''' </summary>
    Public ReadOnly Property pPrevious As Form
        Get
            Return _previous
        End Get
    End Property
    ''' <summary>
    ''' This setter and the other layout setters only store the value; it is applied by mInitHeader
    ''' or mInitFooter on the next paint or resize.
    ''' </summary>
    Public Overridable Property pHeaderVisible As Boolean
        Get
            Return _headerVisible
        End Get
        Set(ByVal value As Boolean)
            _headerVisible = value
        End Set
    End Property
    Public Overridable Property pHeaderTitle As String
        Get
            Return _headerTitle
        End Get
        Set(ByVal value As String)
            _headerTitle = value
            ' The window caption is kept in step with the header title, and Update repaints at
            ' once, but only when the text actually changes.
            If Not Me.Text = value Then
                Me.Text = value
                Me.Update()
            End If
        End Set
    End Property
    Public Overridable Property pHeaderAlign As ContentAlignment
        Get
            Return _headerAlign
        End Get
        Set(ByVal value As ContentAlignment)
            _headerAlign = value
        End Set
    End Property
    Public Overridable Property pFooterVisible As Boolean
        Get
            Return _footerVisible
        End Get
        Set(ByVal value As Boolean)
            _footerVisible = value
        End Set
    End Property
    Public Overridable Property pFooterEnableCopyright As Boolean
        Get
            Return _footerEnableCopyright
        End Get
        Set(ByVal value As Boolean)
            _footerEnableCopyright = value
        End Set
    End Property
    Public Overridable Property pFooterEnableVersion As Boolean
        Get
            Return _footerEnableVersion
        End Get
        Set(ByVal value As Boolean)
            _footerEnableVersion = value
        End Set
    End Property
    Public ReadOnly Property pIsInitialized As Boolean
        Get
            Return _isInitialized
        End Get
    End Property
    ''' <summary>
    ''' Public, but mGoTo overwrites it on every navigation to this form.
    ''' </summary>
    Public Property pIsDialog As Boolean
        Get
            Return _isDialog
        End Get
        Set(ByVal value As Boolean)
            _isDialog = value
        End Set
    End Property
    Public ReadOnly Property pIsClosing As Boolean
        Get
            Return _isClosing
        End Get
    End Property
End Class
End Namespace
