' Reads the battery charge percentage through the Windows CE power-status calls in coredll.dll. It
' tries GetSystemPowerStatusEx first and calls GetSystemPowerStatusEx2 only when the first gives
' no usable value. Each attempt runs in its own Try block, so a failure is logged through
' CyleVo.Log.mWrite and the next attempt still runs. The caller gets Nothing when neither attempt
' yields a percentage.
Imports System.Runtime.InteropServices

Namespace BRIGHT_Framework.NDevice.NBattery
    Public Class Manager

#Region "DLL"
        <DllImport("coredll.dll", EntryPoint:="GetSystemPowerStatusEx", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
        Private Shared Function GetSystemPowerStatusEx(ByVal lpSystemPowerStatus As NModels.SYSTEM_POWER_STATUS_EX, ByVal fUpdate As Boolean) As UInteger
        End Function

        <DllImport("coredll.dll", EntryPoint:="GetSystemPowerStatusEx2", ExactSpelling:=True, CharSet:=CharSet.Ansi, SetLastError:=True)> _
        Private Shared Function GetSystemPowerStatusEx2(ByVal lpSystemPowerStatus As NModels.SYSTEM_POWER_STATUS_EX2, ByVal dwLen As UInteger, ByVal fUpdate As Boolean) As UInteger
        End Function
#End Region

#Region "Function"

        ''' <summary>
        ''' Pin
        ''' </summary>
        Public Shared Function mGetBattery() As Nullable(Of Decimal)
            ' Starts as Nothing. Each attempt sets it only on a reported success with a percentage
            ' of 100 or less, so a reading above 100 lets the next attempt run.
            Dim iValue As Nullable(Of Decimal) = Nothing

            ' Try 1
            If Not iValue.HasValue Then
                Try
                    Dim systemPowerStatus As New NModels.SYSTEM_POWER_STATUS_EX
                    ' First try GetSystemPowerStatusEx
                    If (GetSystemPowerStatusEx(systemPowerStatus, True) = 1) Then
                        If systemPowerStatus.BatteryLifePercent <= 100 Then
                            iValue = systemPowerStatus.BatteryLifePercent
                        End If
                    End If
                Catch ex As Exception
                    ' On a platform without coredll.dll the call throws; this catch logs the
                    ' exception and falls through to the second attempt.
                    CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
                End Try
            End If

            ' Try 2
            If Not iValue.HasValue Then
                Try
                    Dim systemPowerStatus2 As New NModels.SYSTEM_POWER_STATUS_EX2
                    ' Do not need to check Environment.OSVersion.Version.Major because unsupported
                    ' Windows CE will know and return an error.
                    If (GetSystemPowerStatusEx2(systemPowerStatus2, Convert.ToUInt32(Marshal.SizeOf(systemPowerStatus2)), True) = Marshal.SizeOf(systemPowerStatus2)) Then
                        If systemPowerStatus2.BatteryLifePercent <= 100 Then
                            iValue = systemPowerStatus2.BatteryLifePercent
                        End If
                    End If
                Catch ex As Exception
                    CyleVo.Log.mWrite(CyleVo.NEnums.EState.FAILED, ex)
                End Try
            End If

            Return iValue
        End Function

#End Region
    End Class
End Namespace
