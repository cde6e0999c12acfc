' Draws a status row forced to 25 pixels high. It shows an image chosen from the current state,
' scaled into a square as tall as the control, followed by the title text. Setting the state or
' the title repaints at once, marshalling to the UI thread when called from another thread. The
' left margin takes effect only at the next paint. Any exception during painting is swallowed
' rather than propagated.
Imports BRIGHT_Framework.NImages

Namespace NControls
Public Class State
    Inherits Control

#Region "Fields - Private"

    Private _state As ObriRio.NEnums.EState
    Private _title As String
    Private _marginLeft As Integer

#End Region

#Region "Methods - Protected"

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            '
            ' Definition
            Height = 25

            ' The image is drawn before the title, so an exception while drawing it also skips the
            ' title.
            mUpdateState(e.Graphics)
            mUpdateTitle(e.Graphics)

            MyBase.OnPaint(e)
        Catch exception As Exception
            '
            ' Nothing yet
        End Try
    End Sub

#End Region

#Region "Methods - Private"

    Private Sub mUpdateState(ByVal iGraphics As Graphics)
        Dim stateImage As Image = Nothing
        Dim destination As Rectangle
        Dim newSize As SizeF
        Dim areaHeight As Integer = Me.Height
        ' Width is also taken from Height, so the image area is a Height-by-Height square.
        Dim areaWidth As Integer = Me.Height
        Dim imageAttributes As Imaging.ImageAttributes

        '
        ' Selection
        Select Case _state
            Case ObriRio.NEnums.EState.OPEN
                stateImage = Images.mGet(Images.EImages.GRAPHIC_MARK_ANCHOR)
            Case ObriRio.NEnums.EState.RUNNING
                stateImage = Images.mGet(Images.EImages.ANIMATION_SYNCHRONIZING_32)
            Case ObriRio.NEnums.EState.COMPLETED
                stateImage = Images.mGet(Images.EImages.ICON_GREEN_16)
            Case ObriRio.NEnums.EState.FAILED
                stateImage = Images.mGet(Images.EImages.ICON_RED_16)
        End Select

        '
        ' Definition
        destination = New Rectangle(10 + _marginLeft, 1, stateImage.Width, stateImage.Height)

        '
        ' Resize
        newSize = mGetSize(stateImage.Width, stateImage.Height, areaWidth, areaHeight)
        ' Assigning the SizeF values to the Integer rectangle rounds them; a 40 by 20 image in a
        ' 25 square gets 25 by 12.5 from mGetSize, stored as 25 by 12.
        destination.Width = newSize.Width
        destination.Height = newSize.Height

        '
        ' Update position
        If areaHeight > destination.Width Then
            ' Once the image is narrower than the square, centering replaces the 10-plus-margin
            ' offset, and Y is centered the same way; a 12-pixel-high image gets Y = (25 - 12) /
            ' 2, rounded to 6.
            destination.X = (areaHeight - destination.Width) / 2
        End If

        If areaWidth > destination.Height Then
            destination.Y = (areaWidth - destination.Height) / 2
        End If

        '
        ' Definition
        imageAttributes = New Imaging.ImageAttributes()
        imageAttributes.SetColorKey(Color.Transparent, Color.Transparent)

        '
        ' Drawing
        iGraphics.DrawImage(stateImage, destination, 0, 0, stateImage.Width, stateImage.Height, GraphicsUnit.Pixel, imageAttributes)
        ' The image is disposed after each draw, so every paint fetches it again from Images.mGet.
        stateImage.Dispose()
        imageAttributes.Dispose()
    End Sub

    Private Sub mUpdateTitle(ByVal iGraphics As Graphics)
        Dim titleSize As SizeF

        '
        ' Validation
        If _title Is Nothing Then
            Exit Sub
        End If

        '
        ' Definition
        titleSize = iGraphics.MeasureString(_title, Me.Font)

        '
        ' Drawing
        Using titleBrush As New SolidBrush(Me.ForeColor)
            ' Text starts 15 pixels right of the square plus the margin, for example at x = 40
            ' with a zero margin, and is centered vertically using its measured height.
            iGraphics.DrawString(_title, Me.Font, titleBrush, Height + 15 + _marginLeft, (Height - titleSize.Height) / 2)
        End Using
    End Sub

    Private Delegate Sub dRefresh()
    Private Sub mRefresh()
        If InvokeRequired Then
            ' Invoke blocks the calling thread until the UI thread has repainted.
            Invoke(New dRefresh(AddressOf mRefresh))
        Else
            Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Scales the original size to the target width, then shrinks both sides proportionally if the
    ''' height overflows. For 32 by 64 into 25 by 25, the factor 25/32 gives 25 by 50, then 25/50 =
    ''' 0.5 gives 12.5 by 25. A small image is scaled up to the target width.
    ''' </summary>
    Private Function mGetSize(ByVal iOrgWidth As Object,
                              ByVal iOrgHeight As Object,
                              ByVal iDesWidth As Object,
                              ByVal iDesHeight As Object) As SizeF
        Dim result As SizeF
        Dim percentageMax As Decimal
        Dim percentageHeight As Decimal

        '
        ' Setting
        result = New SizeF(iOrgWidth, iOrgHeight)

        '
        ' Definition
        percentageMax = iDesWidth / iOrgWidth

        '
        ' Update 
        result.Width = iDesWidth
        result.Height = iOrgHeight * percentageMax

        '
        ' Definition
        percentageHeight = iDesHeight / result.Height
        '
        ' When higher
        If percentageHeight < 1 Then
            result.Height = iDesHeight

            result.Width *= percentageHeight
        End If

        Return result
    End Function

#End Region

#Region "Properties - Publish"

    Public Property pState As ObriRio.NEnums.EState
        Get
            Return _state
        End Get
        Set(ByVal value As ObriRio.NEnums.EState)
            _state = value

            mRefresh()
        End Set
    End Property

    Public Property pTitle As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value

            mRefresh()
        End Set
    End Property

    Public Property pMarginLeft As Integer
        Get
            Return _marginLeft
        End Get
        Set(ByVal value As Integer)
            _marginLeft = value
        End Set
    End Property

#End Region

End Class
End Namespace
