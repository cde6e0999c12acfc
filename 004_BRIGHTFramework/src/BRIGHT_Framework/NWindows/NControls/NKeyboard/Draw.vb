' Fills and outlines a rounded rectangle. On Unix it builds a path with System.Drawing; on other
' platforms it uses native GDI calls. The native route converts both colours to COLORREF values
' and borrows the Graphics device context. It then selects a new brush and pen and draws. Finally
' it puts back the earlier objects, deletes the new ones and releases the context.
Imports System
Imports System.Drawing

Namespace BRIGHT_Framework.NWindows.NControls.NKeyboard

    Public Class Draw

        ''' <summary>
        ''' Packs a Color into the COLORREF layout 0x00BBGGRR, dropping alpha. For example, (62,
        ''' 117, 166) gives &amp;HA6753E.
        ''' </summary>
        Private Shared Function GetColorRef(ByVal value As Color) As UInteger
            Return CUInt(CUInt(0) Or CUInt(CInt(value.B) << 16) Or CUInt(CInt(value.G) << 8) Or value.R)
        End Function

        Public Shared Sub FillRoundedRectangle(ByVal graphics As Graphics, ByVal border As Color, ByVal background As Color, ByVal rectangle As Rectangle, ByVal iDiameter As Integer)

            ' Mono has no gdi32: there the same rounded key is filled and outlined with
            ' System.Drawing.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Using lPath As New Drawing2D.GraphicsPath, lBrush As New SolidBrush(background), lPen As New Pen(border)
                    ' The left and top arcs start at the corner. The right and bottom arcs start
                    ' one diameter plus one pixel in from Right and Bottom, so the outline stays
                    ' inside the rectangle.
                    Dim lRight As Integer = rectangle.Right - iDiameter - 1, lBottom As Integer = rectangle.Bottom - iDiameter - 1
                    lPath.AddArc(rectangle.Left, rectangle.Top, iDiameter, iDiameter, 180, 90)
                    lPath.AddArc(lRight, rectangle.Top, iDiameter, iDiameter, 270, 90)
                    lPath.AddArc(lRight, lBottom, iDiameter, iDiameter, 0, 90)
                    lPath.AddArc(rectangle.Left, lBottom, iDiameter, iDiameter, 90, 90)
                    lPath.CloseFigure()
                    graphics.FillPath(lBrush, lPath)
                    graphics.DrawPath(lPen, lPath)
                End Using
                Return
            End If

            Dim ref As UInteger = GetColorRef(background)
            Dim ref1 As UInteger = GetColorRef(border)
            Dim iHdc As IntPtr = graphics.GetHdc()
            Try

                Dim iSolidBrush As IntPtr = NativeMethods.CreateSolidBrush(ref)
                Dim pObj As IntPtr = NativeMethods.SelectObject(iHdc, iSolidBrush)
                Dim iPen As IntPtr = NativeMethods.CreatePen(0, 1, ref1)
                Dim pPen As IntPtr = NativeMethods.SelectObject(iHdc, iPen)

                ' RoundRect treats right and bottom as exclusive edges. The last two arguments
                ' size the corner ellipse, both set to the diameter here.
                NativeMethods.RoundRect(iHdc, rectangle.Left, rectangle.Top, rectangle.Right, rectangle.Bottom, iDiameter, iDiameter)

                ' The previous pen and brush go back into the context before the new ones are
                ' deleted, since a GDI object should not be deleted while it is still selected.
                NativeMethods.SelectObject(iHdc, pPen)
                NativeMethods.SelectObject(iHdc, pObj)
                NativeMethods.DeleteObject(iSolidBrush)
                NativeMethods.DeleteObject(iPen)

            Finally

                ' In Finally, so the context goes back to the Graphics even if a native call
                ' throws; the Graphics cannot draw until then.
                graphics.ReleaseHdc(iHdc)

            End Try

        End Sub

    End Class

End Namespace
