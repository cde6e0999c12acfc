Namespace BRIGHT_Framework.NControls.NBase.NEnums
    ''' <summary>
    ''' Horizontal alignment of a control's content; NOTSET leaves it to the control.
    ''' </summary>
    Public Enum EAlignHorizontal
        NOTSET = 0
        LEFT = 1
        CENTER = 2
        RIGHT = 3
    End Enum
End Namespace
