Namespace BRIGHT_Framework.NSystem.NKeyboard.NStructures
''' <summary>
''' Raw hook callback values. Keyboard compares wParam with WM_KEYDOWN and WM_KEYUP.
''' </summary>
Public Class HookEventArgs
  Inherits EventArgs

  Public Code As Integer
  Public wParam As IntPtr
  Public lParam As IntPtr
End Class
End Namespace
