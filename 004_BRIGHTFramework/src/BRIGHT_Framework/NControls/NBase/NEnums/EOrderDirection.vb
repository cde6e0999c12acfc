Namespace BRIGHT_Framework.NControls.NBase.NEnums
    ''' <summary>
    ''' Sort direction of a grid view column.
    ''' </summary>
    Public Enum EOrderDirection
        ASCENDING = 0
        DESCENDING = 1
    End Enum
End Namespace
