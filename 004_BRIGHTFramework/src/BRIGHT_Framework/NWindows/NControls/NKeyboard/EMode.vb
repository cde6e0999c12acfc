Namespace BRIGHT_Framework.NWindows.NControls.NKeyboard
    ''' <summary>
    ''' The key set the on-screen keyboard shows: letters, digits, or digits with symbols.
    ''' </summary>
    Public Enum EMode
        ALPHA = 0
        NUMERIC = 1
        NUMERIC_SYMBOL = 2
    End Enum
End Namespace
