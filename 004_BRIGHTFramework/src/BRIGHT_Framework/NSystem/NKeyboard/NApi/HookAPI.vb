Imports BRIGHT_Framework.NSystem.NKeyboard.NStructures

Namespace BRIGHT_Framework.NSystem.NKeyboard.NApi
    ''' <summary>
    ''' Program-wide keyboard hook: a Windows Forms message filter that raises HookEvent for every
    ''' key down and key up message the program receives, before any window sees it.
    ''' </summary>
    Public Class HookAPI
        Implements IDisposable
        Implements System.Windows.Forms.IMessageFilter

#Region " Fields "
        Private _disposed As Boolean
#End Region

#Region " Events "
        ''' <summary>
        ''' Raised for each key down and key up. Setting iKeyboardInfo.handled swallows the key.
        ''' </summary>
        Public Event HookEvent(iEventArgs As HookEventArgs, iKeyboardInfo As HookKeyboardInfo)
#End Region

#Region " Constructor & Disposer "
        ''' <summary>
        ''' Starts listening to the program's key messages.
        ''' </summary>
        Public Sub New()
            System.Windows.Forms.Application.AddMessageFilter(Me)
        End Sub

        ''' <summary>
        ''' Stops listening.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            If _disposed Then Return
            _disposed = True
            System.Windows.Forms.Application.RemoveMessageFilter(Me)
        End Sub
#End Region

#Region " Handlers "
        Private Function hOnMessage(ByRef iMessage As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
            If iMessage.Msg <> NEnums.EKeyState.WM_KEYDOWN AndAlso iMessage.Msg <> NEnums.EKeyState.WM_KEYUP Then Return False

            Dim lArgs As New HookEventArgs With {.Code = 0, .wParam = New IntPtr(iMessage.Msg), .lParam = iMessage.LParam}
            ' lParam holds the scan code in bits 16-23 and the extended/context/transition flags in 24-31.
            Dim lParam As Long = iMessage.LParam.ToInt64()
            Dim lInfo As New HookKeyboardInfo With {
                .vkCode = CInt(iMessage.WParam.ToInt64() And &HFFFF),
                .scanCode = CInt((lParam >> 16) And &HFF),
                .flags = CInt((lParam >> 24) And &HFF),
                .time = Environment.TickCount}
            RaiseEvent HookEvent(lArgs, lInfo)
            Return lInfo.handled
        End Function
#End Region

    End Class
End Namespace
