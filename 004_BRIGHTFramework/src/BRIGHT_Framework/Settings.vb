' Fixes the device type at compile time; a Const is copied into the code that uses it.
Imports BRIGHT_Framework.NGeneral
Imports BRIGHT_Framework

Namespace BRIGHT_Framework
  Public Class Settings
    Public Const DEVICE As EDeviceType = EDeviceType.MOBILE
  End Class
End Namespace
