Namespace BRIGHT_Framework.NSystem.NKeyboard.NEnums
    ''' <summary>
    ''' The window message numbers of a key going down and up, as the hook passes them in wParam.
    ''' </summary>
    Public Enum EKeyState
        WM_KEYDOWN = &H100
        WM_KEYUP = &H101
    End Enum
End Namespace
