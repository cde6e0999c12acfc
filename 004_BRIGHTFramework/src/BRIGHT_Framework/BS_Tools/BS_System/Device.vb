' Wraps Windows CE native calls for handheld devices: synthesizing key presses, playing a system
' sound and reading the hardware device ID through KernelIoControl. The device model is detected
' by probing which known application folder exists. That model chooses both the virtual key codes
' sent by mSendKey and the folder returned by pApplicationDirectory. mSendKeys takes raw Windows
' Forms key codes instead and does not depend on the model.
Imports OpenNETCF.Win32
Imports OpenNETCF.WindowsCE
Imports OpenNETCF.Text
Imports OpenNETCF
Imports System.IO
Imports System.Windows.Forms

Imports System
Imports System.Runtime.InteropServices
Imports BRIGHT_Framework.BS_Tools.BS_System

Namespace BRIGHT_Framework.BS_Tools.BS_System
Public Class Device
    Private Declare Sub keybd_event Lib "coredll" ( _
      ByVal bVk As Byte, _
      ByVal bScan As Byte, _
      ByVal dwFlags As Integer, _
      ByVal dwExtraInfo As Integer _
   )
    Private Const KEYEVENTF_KEYUP = &H2

    Private Declare Function PlaySound Lib "coredll" (ByVal szSound As String, ByVal hMod As IntPtr, ByVal flags As PlaySoundFlags) As Integer
    Public Declare Function KernelIoControl Lib "CoreDll.dll" (ByVal dwIoControlCode As Integer, ByVal lpInBuf As IntPtr, ByVal nInBufSize As Integer, ByVal lpOutBuf As Byte(), ByVal nOutBufSize As Integer, ByRef lpBytesReturned As Integer) As Boolean
    ''' <summary>
    ''' Starts at MOTOROLA_SYMBOL_MC9094, which pType also treats as not yet detected.
    ''' </summary>
    Private Shared _type As ETypes = ETypes.MOTOROLA_SYMBOL_MC9094
    ''' <summary>
    ''' Gives the virtual key code for a logical key on the detected model. CTRL and V share codes
    ''' on both listed models while ENTER differs, and any other model yields 0.
    ''' </summary>
    Private Shared Function pKeyByDevice(ByVal iKey As EKeys) As Integer
        Dim lResult As Integer = 0
        Select Case pType
            Case ETypes.MOTOROLA_SYMBOL_MC9094
                If iKey = EKeys.CTRL Then lResult = &H11
                If iKey = EKeys.V Then lResult = &H56
                If iKey = EKeys.ENTER Then lResult = &H86
            Case ETypes.PSION_AGRIDENT_AIR200
                If iKey = EKeys.CTRL Then lResult = &H11
                If iKey = EKeys.V Then lResult = &H56
                If iKey = EKeys.ENTER Then lResult = &HD
        End Select
        Return lResult
    End Function

    Public Enum EKeys
        CTRL
        V
        ENTER
    End Enum
    Public Enum ETypes
        MOTOROLA_SYMBOL_MC9094
        MEMOR
        PSION_AGRIDENT_AIR200
        IPAQ
        PSION_AGRIDENT_AIR300
    End Enum

    ''' <summary>
    ''' Presses every key in order before releasing them in the same order, so Keys.ControlKey
    ''' followed by Keys.V acts as a held chord. Each Keys value is passed where keybd_event takes a
    ''' byte.
    ''' </summary>
    Public Shared Sub mSendKeys(ByVal ParamArray iKeys() As Keys)
        For Each K As Keys In iKeys
            keybd_event(K, 0, 0, 0)
        Next
        For Each K As Keys In iKeys
            keybd_event(K, 0, KEYEVENTF_KEYUP, 0)
        Next
    End Sub

    Public Shared Sub mSendKey(ByVal iKey As EKeys)
        keybd_event(pKeyByDevice(iKey), 0, 0, 0)
        keybd_event(pKeyByDevice(iKey), 0, KEYEVENTF_KEYUP, 0)
    End Sub

    ''' <summary>
    ''' Holds A down while B is pressed, so CTRL then V produces a paste chord on either mapped
    ''' model.
    ''' </summary>
    Public Shared Sub mSendKey(ByVal iKeyA As EKeys, ByVal iKeyB As EKeys)
        keybd_event(pKeyByDevice(iKeyA), 0, 0, 0)
        keybd_event(pKeyByDevice(iKeyB), 0, 0, 0)
        keybd_event(pKeyByDevice(iKeyA), 0, KEYEVENTF_KEYUP, 0)
        keybd_event(pKeyByDevice(iKeyB), 0, KEYEVENTF_KEYUP, 0)
    End Sub

    Public Enum PlaySoundFlags As Integer
        SND_ALIAS = &H10000 ' name is a WIN.INI [sounds] entry 
        SND_FILENAME = &H20000 ' name is a file name 
        SND_RESOURCE = &H40004 ' name is a resource name or atom 
        SND_SYNC = &H0 ' play synchronously (default) 
        SND_ASYNC = &H1 ' play asynchronously 
        SND_NODEFAULT = &H2 ' silence (!default) if sound not found 
        SND_MEMORY = &H4 ' name is a memory file 
        SND_LOOP = &H8 ' loop the sound until next sndPlaySound 
        SND_NOSTOP = &H10 ' don't stop any currently playing sound 
        SND_NOWAIT = &H2000 ' don't wait if the driver is busy 
        SND_VALIDFLAGS = &H17201F ' Set of valid flag bits.  Anything outside 
        ' this mask will raise an exception. 
        SND_RESERVED = &HFF000000 ' In particular these flags are reserved 
        SND_TYPE_MASK = &H170007
    End Enum

    ''' <summary>
    ''' Plays the SystemAsterisk sound alias; any exception from the native call is swallowed, so a
    ''' missing sound never interrupts the caller.
    ''' </summary>
    Public Shared Sub mBeep()
        Try
            PlaySound("SystemAsterisk", IntPtr.Zero, PlaySoundFlags.SND_ALIAS)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Probing runs only while _type is still MOTOROLA_SYMBOL_MC9094, so another detected model is
    ''' cached. A device detected as MC9094, or one that matches no folder, is probed again on every
    ''' read. The first listed folder that exists wins.
    ''' </summary>
    Public Shared ReadOnly Property pType As ETypes
        Get
            If _type = ETypes.MOTOROLA_SYMBOL_MC9094 Then
                Dim lDevices As New Dictionary(Of String, String)
                ' The dictionary is keyed by String, so each enum value converts to its numeric
                ' text, such as "0", and CInt later turns that key back into the enum value.
                lDevices.Add(ETypes.MOTOROLA_SYMBOL_MC9094, "\Application")
                lDevices.Add(ETypes.MEMOR, "\Backup\Application")
                lDevices.Add(ETypes.PSION_AGRIDENT_AIR200, "\Flash Disk\Application")
                lDevices.Add(ETypes.IPAQ, "\iPAQ File Store")
                For Each lDevice As KeyValuePair(Of String, String) In lDevices
                    If Directory.Exists(lDevice.Value) Then
                        _type = CInt(lDevice.Key)
                        Exit For
                    End If
                Next
            End If
            Return _type
        End Get
    End Property

    ''' <summary>
    ''' Returns the probed model's folder with a trailing backslash; PSION_AGRIDENT_AIR300 has no
    ''' case and yields Nothing.
    ''' </summary>
    Public Shared ReadOnly Property pApplicationDirectory As String
        Get
            Dim lResult As String = Nothing
            Select Case pType
                Case ETypes.MOTOROLA_SYMBOL_MC9094 : lResult = "\Application\"
                Case ETypes.MEMOR : lResult = "\Backup\Application\"
                Case ETypes.PSION_AGRIDENT_AIR200 : lResult = "\Flash Disk\Application\"
                Case ETypes.IPAQ : lResult = "\iPAQ File Store\"
            End Select
            Return lResult
        End Get
    End Property

    Private Const ERROR_NOT_SUPPORTED As Integer = 50
    Private Const ERROR_INSUFFICIENT_BUFFER As Integer = 122
    Private Shared METHOD_BUFFERED As Integer = 0
    Private Shared FILE_ANY_ACCESS As Integer = 0
    Private Shared FILE_DEVICE_HAL As Integer = &H101
    ''' <summary>
    ''' Built in CTL_CODE form: 0x101 shifted left 16 bits gives 0x01010000, function 21 times 4
    ''' gives 0x54, and access and method are 0, so the code is 0x01010054.
    ''' </summary>
    Private Shared IOCTL_HAL_GET_DEVICEID As Integer = ((FILE_DEVICE_HAL * &H10000) Or (FILE_ANY_ACCESS * &H4000) Or (21 * &H4) Or METHOD_BUFFERED)
    ''' <summary>
    ''' Starts with a 20-byte buffer, room for the five DWORD header fields, and writes its size
    ''' into the first DWORD. On ERROR_INSUFFICIENT_BUFFER, the size the driver reports is read back
    ''' from that first DWORD, a new buffer is allocated and the call retries; any other error
    ''' throws.
    ''' </summary>
    Public Shared Function mGetDeviceID() As String
        Dim lDeviceID As Byte() = New Byte(19) {}
        Dim lSuccess As Boolean = False
        Dim lSize As Integer = lDeviceID.Length
        BitConverter.GetBytes(lSize).CopyTo(lDeviceID, 0)

        Dim lBytesReturned As Integer = 0
        Do While (Not lSuccess)
            If KernelIoControl(IOCTL_HAL_GET_DEVICEID, IntPtr.Zero, 0, lDeviceID, lSize, lBytesReturned) Then
                lSuccess = True
            Else
                Dim lError As Integer = Marshal.GetLastWin32Error()

                Select Case lError
                    Case ERROR_NOT_SUPPORTED
                        Throw New NotSupportedException("IOCTL_HAL_GET_DEVICEID is not supported on this device", New System.ComponentModel.Win32Exception(lError))
                    Case ERROR_INSUFFICIENT_BUFFER
                        lSize = BitConverter.ToInt32(lDeviceID, 0)
                        ' New Byte(lSize) makes lSize + 1 bytes, while lSize itself is still the
                        ' size passed to the next call.
                        lDeviceID = New Byte(lSize) {}
                        BitConverter.GetBytes(lSize).CopyTo(lDeviceID, 0)
                    Case Else
                        Throw New System.ComponentModel.Win32Exception(lError, "Unexpected error")
                End Select
            End If
        Loop

        ' Parse device ID structure.
        'typedef struct _DEVICE_ID {
        ' DWORD dwSize;
        'DWORD dwPresetIDOffset;
        'DWORD dwPresetIDBytes;
        'DWORD dwPlatformIDOffset;
        'DWORD dwPlatformIDBytes;
        '} DEVICE_ID, *PDEVICE_ID;

        Dim lPresetIdOffset As Integer = BitConverter.ToInt32(lDeviceID, 4)
        Dim lPresetIdSize As Integer = BitConverter.ToInt32(lDeviceID, 8)
        Dim lPlatformIdOffset As Integer = BitConverter.ToInt32(lDeviceID, 12)
        Dim lPlatformIdSize As Integer = BitConverter.ToInt32(lDeviceID, 16)
        ' Convert the id bytes to hexadecimal strings and return as a dot-separated tuple.
        Dim lResult As New System.Text.StringBuilder
        Dim I As Integer
        For I = lPresetIdOffset To (lPresetIdOffset + lPresetIdSize) - 1
            lResult.Append([String].Format("{0:X2}", lDeviceID(I)))
        Next
        lResult.Append("-")
        For I = lPlatformIdOffset To (lPlatformIdOffset + lPlatformIdSize) - 1
            lResult.Append([String].Format("{0:X2}", lDeviceID(I)))
        Next
        Return lResult.ToString
    End Function


End Class
End Namespace
