' Wraps the GDI functions needed to draw keys. Each one is imported twice: from coredll for
' Windows CE and from gdi32 for every other platform. Each wrapper chooses between them on every
' call by checking Environment.OSVersion.Platform. Each returns the native result as is; False or
' IntPtr.Zero are only starting values. Brushes and pens made here belong to the caller, who must
' select them out and delete them, as Draw does.
Imports System.Runtime.InteropServices

Namespace BRIGHT_Framework.NWindows.NControls.NKeyboard

    Friend Class NativeMethods

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Values for the dwFlags of keybd_event: key release and key press.
        ''' </summary>
        Public Const KEYEVENTF_KEYUP As Integer = &H2
        Public Const KEYEVENTF_KEYDOWN As Integer = &H0

        ''' <summary>
        ''' Bound only to coredll, with no gdi32 counterpart and no platform switch.
        ''' </summary>
        Public Declare Sub keybd_event Lib "coredll" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)

#Region "P-Invoke CE"

        ''' <summary>
        ''' These imports are private; callers use the Friend wrappers below, which pick the
        ''' library.
        ''' </summary>
        <DllImport("coredll", EntryPoint:="RoundRect")> _
        Private Shared Function RoundRectCE(ByVal hdc As IntPtr, ByVal nLeftRect As Integer, ByVal nTopRect As Integer, ByVal nRightRect As Integer, ByVal nBottomRect As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Boolean
        End Function

        <DllImport("coredll", EntryPoint:="CreateSolidBrush")> _
        Private Shared Function CreateSolidBrushCE(ByVal crColor As Integer) As IntPtr
        End Function

        <DllImport("coredll", EntryPoint:="CreatePen")> _
        Private Shared Function CreatePenCE(ByVal fnPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As IntPtr
        End Function

        <DllImport("coredll", EntryPoint:="SelectObject")> _
        Private Shared Function SelectObjectCE(ByVal hdc As IntPtr, ByVal hgdiobj As IntPtr) As IntPtr
        End Function

        <DllImport("coredll", EntryPoint:="DeleteObject")> _
        Private Shared Function DeleteObjectCE(ByVal hObject As IntPtr) As Boolean
        End Function

        <DllImport("coredll", EntryPoint:="GetStockObject")> _
        Private Shared Function GetStockObjectCE(ByVal fnObject As Integer) As IntPtr
        End Function

#End Region

#Region "P-Invoke WIN"

        <DllImport("gdi32", EntryPoint:="RoundRect")> _
        Private Shared Function RoundRectWin(ByVal hdc As IntPtr, ByVal nLeftRect As Integer, ByVal nTopRect As Integer, ByVal nRightRect As Integer, ByVal nBottomRect As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Boolean
        End Function

        <DllImport("gdi32", EntryPoint:="CreateSolidBrush")> _
        Private Shared Function CreateSolidBrushWin(ByVal crColor As Integer) As IntPtr
        End Function

        <DllImport("gdi32", EntryPoint:="CreatePen")> _
        Private Shared Function CreatePenWin(ByVal fnPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As IntPtr
        End Function

        <DllImport("gdi32", EntryPoint:="SelectObject")> _
        Private Shared Function SelectObjectWin(ByVal hdc As IntPtr, ByVal hgdiobj As IntPtr) As IntPtr
        End Function

        <DllImport("gdi32", EntryPoint:="DeleteObject")> _
        Private Shared Function DeleteObjectWin(ByVal hObject As IntPtr) As Boolean
        End Function

        <DllImport("gdi32", EntryPoint:="GetStockObject")> _
        Private Shared Function GetStockObjectWin(ByVal fnObject As Integer) As IntPtr
        End Function

#End Region

        ''' <summary>
        ''' Returns the native success flag, which is False when drawing failed.
        ''' </summary>
        Friend Shared Function RoundRect(ByVal hdc As IntPtr, ByVal nLeftRect As Integer, ByVal nTopRect As Integer, ByVal nRightRect As Integer, ByVal nBottomRect As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer) As Boolean
            Dim iReturn As Boolean = False

            ' Any platform other than WinCE goes to gdi32, Unix included.
            If Environment.OSVersion.Platform = PlatformID.WinCE Then

                iReturn = RoundRectCE(hdc, nLeftRect, nTopRect, nRightRect, nBottomRect, nWidth, nHeight)

            Else

                iReturn = RoundRectWin(hdc, nLeftRect, nTopRect, nRightRect, nBottomRect, nWidth, nHeight)

            End If

            Return iReturn
        End Function

        ''' <summary>
        ''' crColor takes a COLORREF, 0x00BBGGRR. Values from Draw fit in an Integer because their
        ''' top byte is zero. The handle belongs to the caller, who must release it with
        ''' DeleteObject.
        ''' </summary>
        Friend Shared Function CreateSolidBrush(ByVal crColor As Integer) As IntPtr
            Dim iReturn As IntPtr = IntPtr.Zero

            If Environment.OSVersion.Platform = PlatformID.WinCE Then

                iReturn = CreateSolidBrushCE(crColor)

            Else

                iReturn = CreateSolidBrushWin(crColor)

            End If

            Return iReturn
        End Function

        ''' <summary>
        ''' Like a brush, the returned pen belongs to the caller.
        ''' </summary>
        Friend Shared Function CreatePen(ByVal fnPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As IntPtr
            Dim iReturn As IntPtr = IntPtr.Zero

            If Environment.OSVersion.Platform = PlatformID.WinCE Then

                ' Draw passes style 0, a solid pen, and width 1, a one-pixel line.
                iReturn = CreatePenCE(fnPenStyle, nWidth, crColor)

            Else

                iReturn = CreatePenWin(fnPenStyle, nWidth, crColor)

            End If

            Return iReturn
        End Function

        ''' <summary>
        ''' Returns the object of the same kind that was selected before. Callers keep it so they
        ''' can select it back before deleting their own.
        ''' </summary>
        Friend Shared Function SelectObject(ByVal hdc As IntPtr, ByVal hgdiobj As IntPtr) As IntPtr
            Dim iReturn As IntPtr = IntPtr.Zero

            If Environment.OSVersion.Platform = PlatformID.WinCE Then

                iReturn = SelectObjectCE(hdc, hgdiobj)

            Else

                iReturn = SelectObjectWin(hdc, hgdiobj)

            End If

            Return iReturn
        End Function

        ''' <summary>
        ''' Returns True when the handle was freed. An object still selected into a device context
        ''' should be selected out first, as Draw does.
        ''' </summary>
        Friend Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
            Dim iReturn As Boolean = False

            If Environment.OSVersion.Platform = PlatformID.WinCE Then

                iReturn = DeleteObjectCE(hObject)

            Else

                iReturn = DeleteObjectWin(hObject)

            End If

            Return iReturn
        End Function

        ''' <summary>
        ''' Stock objects belong to the system and are not passed to DeleteObject.
        ''' </summary>
        Friend Shared Function GetStockObject(ByVal fnObject As Integer) As IntPtr
            Dim iReturn As IntPtr = IntPtr.Zero

            If Environment.OSVersion.Platform = PlatformID.WinCE Then

                iReturn = GetStockObjectCE(fnObject)

            Else

                iReturn = GetStockObjectWin(fnObject)

            End If

            Return iReturn
        End Function

    End Class

End Namespace
