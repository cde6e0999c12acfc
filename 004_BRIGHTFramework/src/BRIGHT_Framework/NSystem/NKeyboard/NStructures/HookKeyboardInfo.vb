Namespace BRIGHT_Framework.NSystem.NKeyboard.NStructures
Public Class HookKeyboardInfo
  Public vkCode As Integer
  Public scanCode As Integer
  Public flags As Integer
  Public time As Integer
  ''' <summary>
  ''' Set by Keyboard from KeyEventArgs.pHandled after KeyDown or KeyUp.
  ''' </summary>
  Public handled As Boolean
End Class
End Namespace
