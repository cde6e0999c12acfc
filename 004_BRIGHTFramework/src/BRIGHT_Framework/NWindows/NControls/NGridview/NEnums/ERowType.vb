Namespace BRIGHT_Framework.NWindows.NControls.NGridview.NEnums
    ''' <summary>
    ''' A rendered grid view row is the header or a record.
    ''' </summary>
    Public Enum ERowType
        HEADER = 0
        RECORD = 1
    End Enum
End Namespace
