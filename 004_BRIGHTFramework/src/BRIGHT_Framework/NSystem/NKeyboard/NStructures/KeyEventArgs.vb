Imports BRIGHT_Framework.NSystem.NKeyboard.NEnums

Namespace BRIGHT_Framework.NSystem.NKeyboard.NStructures
''' <summary>
''' Passed to both KeyDown and KeyUp, and pKeyState tells which one. Handlers may set pHandled,
''' which starts False and is copied back to the hook info.
''' </summary>
Public Class KeyEventArgs
  Inherits System.EventArgs

  Public Sub New(iKeyState As NEnums.EKeyState, iKeyCode As System.Windows.Forms.Keys)
    _keyState = iKeyState
    _keyCode = iKeyCode
  End Sub

  Private _keyState As NEnums.EKeyState
  Public Property pKeyState() As NEnums.EKeyState
    Get
      Return Me._keyState
    End Get
    Set(value As NEnums.EKeyState)
      Me._keyState = value
    End Set
  End Property

  Private _keyCode As Windows.Forms.Keys
  Public Property pKeyCode() As Windows.Forms.Keys
    Get
      Return Me._keyCode
    End Get
    Set(value As Windows.Forms.Keys)
      Me._keyCode = value
    End Set
  End Property

  Private _handled As Boolean
  Public Property pHandled() As Boolean
    Get
      Return Me._handled
    End Get
    Set(value As Boolean)
      Me._handled = value
    End Set
  End Property
End Class
End Namespace
