Imports System.Drawing.Drawing2D

Namespace BRIGHT_Framework.NWindows.NTools
    ''' <summary>
    ''' Paints colour gradients for the framework's controls.
    ''' </summary>
    Public Class Gradient

#Region " mFill "
        ''' <summary>
        ''' Fills the rectangle with a vertical gradient: iFromColor at the top, iUntilColor at the bottom.
        ''' </summary>
        Public Shared Sub mFill(iGraphics As Graphics, iRectangle As Rectangle, iFromColor As Color, iUntilColor As Color)
            If iRectangle.Width <= 0 OrElse iRectangle.Height <= 0 Then Return
            Using lBrush As New LinearGradientBrush(iRectangle, iFromColor, iUntilColor, LinearGradientMode.Vertical)
                iGraphics.FillRectangle(lBrush, iRectangle)
            End Using
        End Sub
#End Region

    End Class
End Namespace
