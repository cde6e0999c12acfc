Namespace BRIGHT_Framework.NControls.NBase.NEnums
    ''' <summary>
    ''' Vertical alignment of a control's content; NOTSET leaves it to the control.
    ''' </summary>
    Public Enum EAlignVertical
        NOTSET = 0
        TOP = 1
        MIDDLE = 2
        BOTTOM = 3
    End Enum
End Namespace
