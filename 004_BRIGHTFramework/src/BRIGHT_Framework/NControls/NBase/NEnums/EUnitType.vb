Namespace BRIGHT_Framework.NControls.NBase.NEnums
    ''' <summary>
    ''' How a Unit's value is read: as pixels or as a percentage of the parent's size.
    ''' </summary>
    Public Enum EUnitType
        PIXEL = 0
        PERCENTAGE = 1
    End Enum
End Namespace
