' Enumerates eight named test categories, from cradle through service.
Namespace NEnums
Public Enum ETest
    CRADLE
    WIFI
    BLUETOOTH
    DIALUP
    NETWORK
    INTERNET
    SERVER
    SERVICE
End Enum
End Namespace
