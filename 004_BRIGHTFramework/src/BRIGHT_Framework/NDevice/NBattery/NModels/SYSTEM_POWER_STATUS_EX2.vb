' Repeats the twelve fields of SYSTEM_POWER_STATUS_EX in the same order, then adds the extension
' fields, all with sequential layout. Manager passes Marshal.SizeOf of this class as the length
' and treats a return equal to that size as success. Adding, removing or retyping a field
' therefore changes that check.
Namespace BRIGHT_Framework.NDevice.NBattery.NModels
<CLSCompliant(False)> _
<Runtime.InteropServices.StructLayout(Runtime.InteropServices.LayoutKind.Sequential)> _
Public Class SYSTEM_POWER_STATUS_EX2
	' Specs of the SYSTEM_POWER_STATUS_EX structure
	' plus extensions for Windows Mobile 5.0 and later.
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
    ' Windows Mobile 5.0 extensions.
    Public BatteryVoltage As UInt32
    Public BatteryCurrent As UInt32
    Public BatteryAverageCurrent As UInt32
    Public BatteryAverageInterval As UInt32
    Public BatterymAHourConsumed As UInt32
    Public BatteryTemperature As UInt32
    Public BackupBatteryVoltage As UInt32
    Public BatteryChemistry As Byte
End Class
End Namespace
