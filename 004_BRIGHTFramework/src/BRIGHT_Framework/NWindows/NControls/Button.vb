Imports System
Imports System.ComponentModel

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging

Imports BRIGHT_Framework.NImages
Imports BRIGHT_Framework.NWindows.NForms
Imports BRIGHT_Framework.NWindows.NTools
Imports BRIGHT_Framework.NWindows.NBasic.NEvent

Imports CyleVo
Imports ValteVio

Namespace BRIGHT_Framework.NWindows.NControls
    Public Partial Class Button
        Inherits Control

#Region "Fields"

        Private _text As String
        Private _image As Images.EImages
        Private _borderEnabled As Boolean = True
        Private _shadowEnabled As Boolean = True
        Private _hasFocus As Boolean
        Private _tabSkip As Boolean
        Private _backgroundColorFrom As Color = Color.FromArgb(238, 242, 247)
        Private _backgroundColorUntil As Color = Color.FromArgb(200, 214, 230)
        Private _padding As Integer
        Private _isDefault As Boolean
        Private _enableWait As Boolean = True

        ''' <summary>
        ''' Hides the base Click. The base Click is routed through mClick, so subscribers run later
        ''' on the UI thread, between mWaitOn and mWaitOff, and receive Nothing as event args.
        ''' </summary>
        Public Shadows Event Click(ByVal iSender As Object, ByVal iEventArgs As EventArgs)
        Private _brush As Brush
        Private _pen As Pen

#End Region 'Fields

#Region "Constructors"

        ''' <summary>
        ''' Designer constructor: builds the button as usual, then adds it to the container so it is
        ''' disposed with it.
        ''' </summary>
        Public Sub New(ByVal container As IContainer)
            MyClass.New()

            If container IsNot Nothing Then
                container.Add(Me)
            End If
        End Sub

        Public Sub New()
            Me.mInitMain()
            Me.mInitText()
            Me.mInitHandlers()
        End Sub

#End Region 'Constructors

#Region "Events"

        ''' <summary>
        ''' Only the pressed look changes here; input focus is not taken. The repaint is skipped
        ''' when the button already looks pressed.
        ''' </summary>
        Protected Sub hOnMouseDown(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
            If Me._hasFocus Then
                Return
            End If
            Me._hasFocus = True
            Me.Refresh()
        End Sub

        ''' <summary>
        ''' Uses the default asynchronous mode, so Click subscribers run after this mouse message
        ''' has been handled.
        ''' </summary>
        Protected Sub hOnMouseClick(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.Click
            Me.mClick()
        End Sub

        ''' <summary>
        ''' Also attached to the shared filter's MouseUp, so a release reported there clears the
        ''' pressed look on every pressed button, wherever the release happened. It clears _hasFocus
        ''' even while the button keeps input focus.
        ''' </summary>
        Protected Sub hOnMouseUp(ByVal iSender As Object, ByVal iEventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
            If Not Me._hasFocus Then
                Return
            End If
            Me._hasFocus = False
            Me.Refresh()
        End Sub

        Protected Sub hOnGotFocus(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.GotFocus
            Me._hasFocus = True
            Me.Refresh()
        End Sub

        Protected Sub hOnLostFocus(ByVal iSender As Object, ByVal iEventArgs As EventArgs) Handles MyBase.LostFocus
            Me._hasFocus = False
            Me.Refresh()
        End Sub

        ''' <summary>
        ''' Does nothing outside an NForms.Form, or when an earlier handler marked the key handled.
        ''' Enter is marked handled before the click is posted; arrow keys leave handling to the
        ''' form's tab navigation.
        ''' </summary>
        Protected Sub hOnKeyUp(ByVal iSender As Object, ByVal iEventArgs As KeyEventArgs) Handles MyBase.KeyUp
            Dim vForm As NForms.Form

            vForm = Me.mGetForm()
            If vForm Is Nothing Then
                Return
            End If
            If iEventArgs.Handled Then
                Return
            End If

            Select Case iEventArgs.KeyCode
                Case Keys.Enter
                    iEventArgs.Handled = True
                    Me.mClick()
                Case Keys.Down
                    vForm.mTabNext(Me, iEventArgs)
                Case Keys.Right
                    vForm.mTabNext(Me, iEventArgs)
                Case Keys.Up
                    vForm.mTabPrevious(Me, iEventArgs)
                Case Keys.Left
                    vForm.mTabPrevious(Me, iEventArgs)
            End Select
        End Sub

#End Region 'Events

#Region "Main"

        Private Sub mInitMain()
            Me.Width = 5
            Me.Height = 5
        End Sub

#End Region

#Region "Text"

        Private Sub mInitText()
            Me._pen = New Pen(Color.DarkGray)
            Me.Font = New Font("Tahoma", 8, FontStyle.Regular)
            Me.ForeColor = Color.Black
        End Sub

#End Region

#Region "Handlers"

        Private Sub mInitHandlers()
            ' The filter is shared, so through this handler it keeps a reference to the button for
            ' as long as the handler stays attached.
            AddHandler Instance.pFilter.MouseUp, AddressOf Me.hOnMouseUp
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Order matters: the background covers the whole control first, and border and shadow go
        ''' last so they sit on top of the image and text.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            Me.mDrawBackground(e.Graphics)
            Me.mDrawImage(e.Graphics)
            Me.mDrawText(e.Graphics)
            Me.mDrawBorder(e.Graphics)
            Me.mDrawShadow(e.Graphics)

            MyBase.OnPaint(e)
        End Sub

        ''' <summary>
        ''' With iAsync True, the call reposts itself through BeginInvoke with False and returns at
        ''' once, so the click runs on the UI thread after the current message. Exceptions from
        ''' Click handlers are caught, shown and logged, so mWaitOff still runs after a failed
        ''' handler.
        ''' </summary>
        Public Sub mClick(Optional ByVal iAsync As Boolean = True)
            If iAsync Then
                Call Me.BeginInvoke(New dClick(AddressOf Me.mClick), False)
            Else
                ' The wait indicator is used only inside an NForms.Form; pForm walks the parent
                ' chain on every call.
                If Me._enableWait AndAlso TypeOf Me.pForm Is NForms.Form Then
                    CType(Me.pForm, NForms.Form).mWaitOn()
                End If

                Try
                    RaiseEvent Click(Me, Nothing)
                Catch vException As Exception
                    If TypeOf Me.pForm Is NForms.Form Then
                        CType(Me.pForm, NForms.Form).mMessage(BRIGHT_Framework.NWindows.NForms.NTemplates.Message.EMode.FAILED, Language.GENERAL_UNKNOWNEXCPETION, -1, False)
                    Else
                        MsgBox(Language.GENERAL_UNKNOWNEXCPETION, MsgBoxStyle.Critical)
                    End If

                    Log.mWrite(NEnums.EState.FAILED, vException)
                End Try

                If Me._enableWait AndAlso TypeOf Me.pForm Is NForms.Form Then
                    CType(Me.pForm, NForms.Form).mWaitOff()
                End If
            End If
        End Sub

        ''' <summary>
        ''' vBorder is the space taken by border, shadow and padding on both sides. Example: padding
        ''' 2 with border and shadow on a 100x40 button fills (2,2) with size 94x34. Any failure,
        ''' such as having no parent yet, is swallowed and leaves the background unpainted.
        ''' </summary>
        Private Sub mDrawBackground(ByVal iGraphics As Graphics)
            Try
                Dim vBorder As Integer = 0
                vBorder += If(Me._borderEnabled = True, 1, 0)
                vBorder += If(Me._shadowEnabled = True, 1, 0)
                vBorder += Me._padding * 2
                Dim vFromColor As Color = Me.mGetBackgroundFrom()
                Dim vUntilColor As Color = Me.mGetBackgroundUntil()

                ' Clearing to the parent's colour first makes the padding strip match the
                ' surroundings.
                Using vParentBrush As New SolidBrush(Me.Parent.BackColor)
                    iGraphics.FillRectangle(vParentBrush, 0, 0, Me.Width, Me.Height)
                End Using
                Using vUntilBrush As New SolidBrush(vUntilColor)
                    iGraphics.FillRectangle(vUntilBrush, Me._padding, Me._padding, Me.Width - vBorder, Me.Height - vBorder)
                End Using
                Gradient.mFill(iGraphics, New Rectangle(Me._padding, Me._padding, Me.Width - vBorder, Me.Height - vBorder), vFromColor, vUntilColor)
            Catch vException As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Fits the image into the area left after border, shadow, padding and a 2 px margin, and
        ''' after the text height when text is set, then centres it in the remaining room.
        ''' </summary>
        Private Sub mDrawImage(ByVal iGraphics As Graphics)
            Dim vImage As System.Drawing.Image

            vImage = Images.mGet(Me._image)
            If vImage Is Nothing Then
                Return
            End If

            Dim vMargin As Integer = 0
            vMargin += If(Me._borderEnabled = True, 1, 0)
            vMargin += If(Me._shadowEnabled = True, 1, 0)
            vMargin += Me._padding * 2

            Dim vTextSize As SizeF = iGraphics.MeasureString(Me._text, Me.Font)

            Dim vMaxWidth As Integer = Me.Width - vMargin - 2
            Dim vMaxHeight As Integer = Me.Height - vMargin - (If(Me._text IsNot Nothing, vTextSize.Height, 0)) - 2
            Dim vRectangle As New Rectangle(1 + Me._padding, 1 + Me._padding, vImage.Width, vImage.Height)
            ' Example: a 100x80 button with padding 0, border and shadow on, and 13 px text leaves
            ' 96x63. A 32x32 image scales to 96x96, then to 63x63, and X becomes 16 because 33/2
            ' rounds to even.
            Dim vSize As SizeF = Me.mGetSize(vImage.Width, vImage.Height, vMaxWidth, vMaxHeight)
            vRectangle.Width = vSize.Width
            vRectangle.Height = vSize.Height
            ' When the image fills or overflows a dimension, that coordinate stays at 1 + padding.
            If vMaxWidth > vRectangle.Width Then
                vRectangle.X = Me._padding + (vMaxWidth - vRectangle.Width) / 2
            End If
            If vMaxHeight > vRectangle.Height Then
                vRectangle.Y = Me._padding + (vMaxHeight - vRectangle.Height) / 2
            End If

            Using vImageAttributes As New ImageAttributes
                ' Pixels whose colour equals Color.Transparent are not drawn.
                vImageAttributes.SetColorKey(Color.Transparent, Color.Transparent)
                iGraphics.DrawImage(vImage, vRectangle, 0, 0, vImage.Width, vImage.Height, GraphicsUnit.Pixel, vImageAttributes)
            End Using
        End Sub

        ''' <summary>
        ''' With an image, the text sits at the bottom above the padding, with a separator line at
        ''' its top. Without an image it is centred vertically. Disabled text is gray.
        ''' </summary>
        Private Sub mDrawText(ByVal iGraphics As Graphics)
            If Me._text Is Nothing Then
                Return
            End If

            If Me._brush IsNot Nothing Then
                Me._brush.Dispose()
            End If
            Me._brush = New SolidBrush(Me.ForeColor)
            If Me.Enabled = False Then
                Me._brush.Dispose()
                Me._brush = New SolidBrush(Color.Gray)
            End If

            Dim vText As SizeF = iGraphics.MeasureString(Me._text, Me.Font)
            Dim vPoint As New Point((Me.Width - vText.Width) / 2, Me.Height - vText.Height - Me._padding)
            If Me._image = Images.EImages.NOTSET Then
                vPoint.Y = (Me.Height - vText.Height) / 2
            End If
            Dim vRectangle As New Rectangle(vPoint.X, vPoint.Y, vText.Width + 2, vText.Height + 2)
            If Me._image <> Images.EImages.NOTSET Then
                iGraphics.DrawLine(Me._pen, 4 + Me._padding, vRectangle.Y, Me.Width - 4 - Me._padding, vRectangle.Y)
            End If
            iGraphics.DrawString(Me._text, Me.Font, Me._brush, vRectangle)
        End Sub

        Private Sub mDrawBorder(ByVal iGraphics As Graphics)
            If Me._borderEnabled = False Then
                Return
            End If

            Dim vUntilColor As Color = Me.mGetBackgroundUntil()
            Using vPen As New Pen(vUntilColor)
                ' DrawRectangle covers width + 1 pixels. Subtracting 1 puts the right edge at Width -
                ' 1 - padding; subtracting 2 when the shadow is on leaves that last column and row for
                ' the shadow lines.
                Dim vBorder As Integer = If(Me._shadowEnabled = True, 2, 1)
                vBorder += Me._padding * 2
                iGraphics.DrawRectangle(vPen, Me._padding, Me._padding, Me.Width - vBorder, Me.Height - vBorder)
            End Using
        End Sub

        Private Sub mDrawShadow(ByVal iGraphics As Graphics)
            If Me._shadowEnabled = False Then
                Return
            End If

            Dim vUntilColor As Color = Me.mGetBackgroundUntil()
            ' The shadow is the end colour at 90%; for example (200, 214, 230) becomes (180, 193,
            ' 207). It fills the right column and bottom row inside the padding, starting one
            ' pixel past the top and left.
            Using vPen As New Pen(Me.mGetColor(vUntilColor, 0.9D))
                iGraphics.DrawLine(vPen, Me.Width - Me._padding - 1, Me._padding + 1, Me.Width - Me._padding - 1, Me.Height - Me._padding - 1)
                iGraphics.DrawLine(vPen, Me._padding + 1, Me.Height - Me._padding - 1, Me.Width - Me._padding - 1, Me.Height - Me._padding - 1)
            End Using
        End Sub

        ''' <summary>
        ''' Scales to the destination width first, up or down, keeping the aspect ratio, then
        ''' shrinks further only if the height exceeds the destination height. Example: 32x16 into
        ''' 96x40 gives 96x48, then 80x40. The parameters are Object, so the arithmetic is late
        ''' bound. A zero original width skips the first step. Errors are logged and the size
        ''' reached so far is returned.
        ''' </summary>
        Private Function mGetSize(ByVal iOrgWidth As Object, ByVal iOrgHeight As Object, ByVal iDesWidth As Object, ByVal iDesHeight As Object) As SizeF
            Dim vResult As New SizeF(iOrgWidth, iOrgHeight)

            Try
                If iOrgWidth > 0 Then
                    Dim vRatio As Decimal
                    vRatio = iDesWidth / iOrgWidth
                    vResult.Width = iDesWidth
                    vResult.Height = iOrgHeight * vRatio
                End If
                ' A negative destination width, from a control smaller than its margins, gives a
                ' negative height and skips the height cap.
                If vResult.Height > 0 Then
                    Dim vRatio As Decimal
                    vRatio = iDesHeight / vResult.Height
                    If vRatio < 1.0D Then
                        vResult.Height = iDesHeight
                        vResult.Width = vResult.Width * vRatio
                    End If
                End If
            Catch vException As Exception
                Log.mWrite(NEnums.EState.FAILED, vException)
            End Try

            Return vResult
        End Function

        ''' <summary>
        ''' Returns the nearest NForms.Form among this control and its parents, or Nothing when
        ''' there is none.
        ''' </summary>
        Private Function mGetForm() As NForms.Form
            Dim vControl As Control
            Dim vResult As NForms.Form = Nothing

            vControl = Me
            While vControl IsNot Nothing
                If TypeOf vControl Is NForms.Form Then
                    Exit While
                End If

                vControl = vControl.Parent
            End While

            vResult = CType(vControl, NForms.Form)

            Return vResult
        End Function

        ''' <summary>
        ''' Scales R, G and B by iRatio, then rounds each and clamps it to 0-255. The result is
        ''' always opaque. Example: (238, 242, 247) at 0.8 gives (190, 194, 198).
        ''' </summary>
        Private Function mGetColor(ByVal iOriginal As Color, ByVal iRatio As Decimal) As Color
            Dim vResult As Color = Color.Empty
            Dim vRed As Integer
            Dim vGreen As Integer
            Dim vBlue As Integer

            vRed = Convert.ToInt32(iOriginal.R * iRatio)
            If vRed > 255 Then
                vRed = 255
            ElseIf vRed < 0 Then
                vRed = 0
            End If
            vGreen = Convert.ToInt32(iOriginal.G * iRatio)
            If vGreen > 255 Then
                vGreen = 255
            ElseIf vGreen < 0 Then
                vGreen = 0
            End If
            vBlue = Convert.ToInt32(iOriginal.B * iRatio)
            If vBlue > 255 Then
                vBlue = 255
            ElseIf vBlue < 0 Then
                vBlue = 0
            End If

            vResult = Color.FromArgb(vRed, vGreen, vBlue)

            Return vResult
        End Function

        Private Function mGetBackgroundFrom() As Color
            Dim vResult As Color = Me._backgroundColorFrom

            If Me._hasFocus = True Then
                vResult = Me.mGetColor(Me._backgroundColorFrom, 0.8D)
            End If
            ' The disabled check comes last, so a disabled button shows the fixed gray even when
            ' it looks pressed.
            If Me.Enabled = False Then
                vResult = Color.FromArgb(240, 240, 240)
            End If

            Return vResult
        End Function

        Private Function mGetBackgroundUntil() As Color
            Dim vResult As Color = Me._backgroundColorUntil

            If Me._hasFocus = True Then
                vResult = Me.mGetColor(Me._backgroundColorUntil, 0.8D)
            End If
            If Me.Enabled = False Then
                vResult = Color.FromArgb(230, 230, 230)
            End If

            Return vResult
        End Function

#End Region

#Region "Property(s)"

        ''' <summary>
        ''' An empty value is stored as Nothing, so an empty pText draws no text and leaves the
        ''' image the full height.
        ''' </summary>
        Public Property pText() As String
            Get
                Return Me._text
            End Get
            Set(ByVal value As String)
                Me._text = If(value IsNot Nothing AndAlso value.Length > 0, value, Nothing)
            End Set
        End Property

        ''' <summary>
        ''' Unlike pText, this keeps an empty string, which still passes the Nothing checks in
        ''' mDrawText and mDrawImage. The base Text is not updated. No text reads as an empty string,
        ''' as the window is made with it (Mono refuses Nothing).
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                Return If(Me._text, "")
            End Get
            Set(ByVal value As String)
                Me._text = value
            End Set
        End Property

        ''' <summary>
        ''' Like the other setters in this region apart from pHasFocus, this stores the value
        ''' without repainting.
        ''' </summary>
        Public Property pImage() As Images.EImages
            Get
                Return Me._image
            End Get
            Set(ByVal value As Images.EImages)
                Me._image = value
            End Set
        End Property

        Public Property pBorderEnabled As Boolean
            Get
                Return Me._borderEnabled
            End Get
            Set(value As Boolean)
                Me._borderEnabled = value
            End Set
        End Property

        Public Property pShadowEnabled As Boolean
            Get
                Return Me._shadowEnabled
            End Get
            Set(value As Boolean)
                Me._shadowEnabled = value
            End Set
        End Property

        Public Property pBackgroundColorFrom As Color
            Get
                Return Me._backgroundColorFrom
            End Get
            Set(value As Color)
                Me._backgroundColorFrom = value
            End Set
        End Property

        Public Property pBackgroundColorUntil As Color
            Get
                Return Me._backgroundColorUntil
            End Get
            Set(value As Color)
                Me._backgroundColorUntil = value
            End Set
        End Property

        Public Property pPadding As Integer
            Get
                Return Me._padding
            End Get
            Set(value As Integer)
                Me._padding = value
            End Set
        End Property

        Public Property pIsDefault As Boolean
            Get
                Return Me._isDefault
            End Get
            Set(value As Boolean)
                Me._isDefault = value
            End Set
        End Property

        ''' <summary>
        ''' Typed as the base Form, but it is only ever an NForms.Form or Nothing.
        ''' </summary>
        Public ReadOnly Property pForm As System.Windows.Forms.Form
            Get
                Return Me.mGetForm()
            End Get
        End Property

        Public Property pEnableWait As Boolean
            Get
                Return Me._enableWait
            End Get
            Set(value As Boolean)
                Me._enableWait = value
            End Set
        End Property

        ''' <summary>
        ''' Changes only the pressed look and repaints only when the value changes; input focus is
        ''' not moved.
        ''' </summary>
        Public Property pHasFocus As Boolean
            Get
                Return Me._hasFocus
            End Get
            Set(value As Boolean)
                If Me._hasFocus <> value Then
                    Me._hasFocus = value
                    Me.Refresh()
                End If
            End Set
        End Property

#End Region 'Property(s)

#Region "Overriding delegates' signatures"

        ''' <summary>
        ''' Matches mClick's signature so BeginInvoke can call it back with iAsync False.
        ''' </summary>
        Private Delegate Sub dClick(iAsync As Boolean)

#End Region 'Overriding delegates' signatures
    End Class
End Namespace
