' Draws a picture from the Images store inside a bordered control, scaled to fit and centred.
' Setting pImage refreshes the control, and OnPaint calls mDrawImage. mDrawImage gets the image,
' works out a 1-pixel inset area, and asks mGetSize for a size that keeps the aspect ratio. It
' then centres that rectangle and draws into it. The back color follows the parent's until
' BackColor is set directly.
Imports System.ComponentModel
Imports System.Drawing.Imaging
Imports BRIGHT_Framework.NImages

Namespace BRIGHT_Framework.NWindows.NControls
    Public Class Image

        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New(ByVal container As IContainer)
            MyClass.New()

            'Required for Windows.Forms Class Composition Designer support
            If (container IsNot Nothing) Then
                container.Add(Me)
            End If

        End Sub

        '*******************************************************************************
        ';New
        Public Sub New()

        End Sub

        '*******************************************************************************
        ';iOnPaint
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            'draw image.
            mDrawImage(e.Graphics)
            ' The base call comes after the image is drawn, so Paint handlers draw on top of it.
            MyBase.OnPaint(e)
        End Sub

        '*******************************************************************************
        ';mDrawImage
        Private Sub mDrawImage(ByVal iGraphics As Graphics)
            'set variables.
            Dim xImageAttributes As ImageAttributes
            Dim xImage As System.Drawing.Image
            Dim xBoundsRect As Rectangle
            Dim xNewSize As SizeF
            Dim xWidth As Integer
            Dim xHeight As Integer

            'get image.
            xImage = Images.mGet(_image)
            ' If the store returns nothing for the current value, the paint ends here and nothing
            ' is drawn.
            If (xImage Is Nothing) Then
                Exit Sub
            End If

            'set backcolor.
            If (_backcolorSet = False) Then
                ' This runs on every paint until BackColor is assigned, so the control keeps
                ' matching its parent's back color.
                MyBase.BackColor = MyBase.Parent.BackColor
            End If

            'calculate size.
            xWidth = Me.Width - 2 '1 for left border, 1 for right border.
            xHeight = Me.Height - 2 '1 for top border, 1 for bottom border.
            '@for rectangle left and top must include the border.
            xBoundsRect = New Rectangle(1, 1, xImage.Width, xImage.Height)

            'resize to fit in space.
            xNewSize = mGetSize(xImage.Width, xImage.Height, xWidth, xHeight)
            ' These assignments convert Single to Integer, so VB rounds the values. A fractional
            ' size or centring offset of .5 rounds to the even neighbour, for example 24.5 becomes
            ' 24.
            xBoundsRect.Width = xNewSize.Width
            xBoundsRect.Height = xNewSize.Height

            If (xWidth > xBoundsRect.Width) Then
                ' For a 200x100 image in a 100x100 control, the space is 98x98 and the size is
                ' 98x49. X stays 1, and Y becomes (98-49)/2 = 24.5, which rounds to 24.
                xBoundsRect.X = (xWidth - xBoundsRect.Width) / 2
            End If
            If (xHeight > xBoundsRect.Height) Then
                xBoundsRect.Y = (xHeight - xBoundsRect.Height) / 2
            End If

            'draw image.
            xImageAttributes = New ImageAttributes
            If (_transparent) Then
                ' Pixels whose color equals Color.Transparent are left out when the image is
                ' drawn.
                xImageAttributes.SetColorKey(Color.Transparent, Color.Transparent)
            End If
            ' The whole source image is scaled into xBoundsRect.
            iGraphics.DrawImage(xImage, xBoundsRect, 0, 0, xImage.Width, xImage.Height, GraphicsUnit.Pixel, xImageAttributes)
            xImageAttributes.Dispose()
        End Sub

        '*******************************************************************************
        ';mGetSize
        Private Function mGetSize(ByVal iOrgWidth As Object, ByVal iOrgHeight As Object, ByVal iDesWidth As Object, ByVal iDesHeight As Object) As SizeF
            'set variables.
            Dim xRet As SizeF
            Dim xRatioHeight As Decimal

            'set sizes.
            xRet = New SizeF(iOrgWidth, iOrgHeight)
            ' The size is first fitted to the available width. For 100x200 in 98x98 the ratio is
            ' 0.98, giving 98x196.
            Dim xRatioWidth As Decimal = iDesWidth / iOrgWidth
            xRet.Width = iDesWidth
            xRet.Height = (iOrgHeight * xRatioWidth)
            ' A zero height would make the ratio below divide by zero, so the width-fitted size is
            ' returned unchanged.
            If (xRet.Height = 0) Then
                Return xRet
            End If
            'adjust sizes if to high.
            xRatioHeight = iDesHeight / xRet.Height
            ' The size shrinks again only when it is too tall. For 98x196, the ratio is 98/196 =
            ' 0.5, so the result becomes 49x98.
            If (xRatioHeight < 1) Then
                xRet.Height = iDesHeight
                xRet.Width = (xRet.Width * xRatioHeight)
            End If

            'return results.
            Return xRet
        End Function


        '*******************************************************************************
        '@PROPERTIES
#Region "PROPERTIES"
        Private _image As Images.EImages
        Public Property pImage() As Images.EImages
            Get
                Return _image
            End Get
            Set(ByVal iValue As Images.EImages)
                _image = iValue

                ' Refresh repaints at once, so the new image shows immediately.
                Me.Refresh()
            End Set
        End Property

        Private _backcolorSet As Boolean
        Public Overrides Property BackColor() As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(ByVal iValue As Color)
                MyBase.BackColor = iValue
                'flag to not adjust if set.
                _backcolorSet = True
            End Set
        End Property

        Private _transparent As Boolean = True
        Public Property pTransparent() As Boolean
            Get
                Return _transparent
            End Get
            Set(ByVal iValue As Boolean)
                ' No repaint is triggered here, so the change shows on the next paint.
                _transparent = iValue
            End Set
        End Property
#End Region

    End Class
End Namespace
