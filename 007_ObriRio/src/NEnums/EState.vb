' Named progress states a step moves through while it runs.
Namespace NEnums
Public Enum EState
    OPEN
    RUNNING
    COMPLETED
    FAILED
End Enum
End Namespace
