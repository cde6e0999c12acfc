' Mirrors the native power-status record field by field with sequential layout, so fields are
' mapped by order and size; reordering or retyping any field breaks the battery read. The UInt32
' fields are why it is marked as not CLS-compliant.
Namespace BRIGHT_Framework.NDevice.NBattery.NModels
<CLSCompliant(False)> _
<Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
Public Class SYSTEM_POWER_STATUS_EX
	' Components of the SYSTEM_POWER_STATUS_EX structure.
    Public ACLineStatus As Byte
    Public BatteryFlag As Byte
    Public BatteryLifePercent As Byte
    Public Reserved1 As Byte
    Public BatteryLifeTime As UInt32
    Public BatteryFullLifeTime As UInt32
    Public Reserved2 As Byte
    Public BackupBatteryFlag As Byte
    Public BackupBatteryLifePercent As Byte
    Public Reserved3 As Byte
    Public BackupBatteryLifeTime As UInt32
    Public BackupBatteryFullLifeTime As UInt32
End Class
End Namespace
