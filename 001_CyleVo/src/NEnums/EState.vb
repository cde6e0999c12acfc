' Outcome states for a log item, with NOTSET as the zero default.
Option Strict On
Option Explicit On
Option Infer Off
Namespace NEnums
Public Enum EState
    NOTSET = 0
    OK = 1
    FAILED = 2
    WARNING = 3
End Enum
End Namespace
