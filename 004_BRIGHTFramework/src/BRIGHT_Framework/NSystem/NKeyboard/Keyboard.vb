Imports BRIGHT_Framework.NSystem.NKeyboard.NApi
Imports BRIGHT_Framework.NSystem.NKeyboard.NStructures
Imports System.Runtime.InteropServices

Namespace BRIGHT_Framework.NSystem.NKeyboard
Public Class Keyboard
  Implements IDisposable

  Private WithEvents _api As HookAPI

  Private _triggers As Integer()

  Public Sub New(Optional iTriggers As Integer() = Nothing)
    _triggers = iTriggers
    mInit()
  End Sub

  ''' <summary>
  ''' _api is cleared, so a second Dispose does nothing.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    If _api IsNot Nothing Then
      _api.Dispose()
      _api = Nothing
    End If

    GC.SuppressFinalize(Me)
  End Sub

  Protected Overridable Sub hOnHookEvent(iEventArgs As HookEventArgs, iKeyboardInfo As HookKeyboardInfo) Handles _api.HookEvent
    ' When no triggers are given every key raises events. Otherwise only the listed virtual-key
    ' codes get through.
    If _triggers IsNot Nothing AndAlso Not _triggers.Contains(iKeyboardInfo.vkCode) Then Return

    Dim vArgs = New KeyEventArgs(CType(CInt(iEventArgs.wParam), NEnums.EKeyState), CType(iKeyboardInfo.vkCode, System.Windows.Forms.Keys))
    ' Messages other than key down and key up raise no event.
    Select Case iEventArgs.wParam
      Case CType(CInt(NEnums.EKeyState.WM_KEYDOWN), IntPtr)
        RaiseEvent KeyDown(Me, vArgs)
      Case CType(CInt(NEnums.EKeyState.WM_KEYUP), IntPtr)
        RaiseEvent KeyUp(Me, vArgs)
    End Select
    ' The handler's pHandled is copied back to the hook info after the events are raised.
    iKeyboardInfo.handled = vArgs.pHandled
  End Sub

  Public Sub mInit()
    _api = New NApi.HookAPI()
  End Sub

  Public Event KeyDown(iSender As Object, iEventArgs As KeyEventArgs)
  Public Event KeyUp(iSender As Object, iEventArgs As KeyEventArgs)
End Class
End Namespace
