/*
 * Declares the coredll.dll entry points and the values they take. FindFirstDevice fills
 * DEVMGR_DEVICE_INFORMATION, and ActivateDeviceEx and DeactivateDevice load and unload a driver.
 * CreateFile opens a stream device, using the enums below cast to UInt32, and returns the handle
 * that WriteFile, ReadFile and CloseHandle take. CreateFile must succeed before any read or write,
 * and CloseHandle ends use of that handle.
 */
using System;
using System.Runtime.InteropServices;

namespace DorsaBex
{
    /// <summary>
    /// The Windows CE calls (coredll.dll) that Readers makes to load the RFID driver and talk to
    /// its "RFD1:" stream device.
    /// </summary>
    internal static class CEAPI
    {
        #region enums
        internal enum DeviceSearchType
        {
            DeviceSearchByLegacyName = 0,
            DeviceSearchByName = 1
        }

        /// <summary>
        /// Members combine with bitwise OR, so GenericRead | GenericWrite gives 0xC0000000 for
        /// CreateFile's dwDesiredAccess.
        /// </summary>
        [Flags]
        internal enum FileAccess : uint
        {
            GenericRead = 0x80000000,
            GenericWrite = 0x40000000
        }

        [Flags]
        internal enum FileShare : uint
        {
            Read = 0x00000001,
            Write = 0x00000002
        }

        internal enum CreationDisposition : uint
        {
            OpenExisting = 3
        }
        #endregion

        #region structures
        /// <summary>
        /// Filled by FindFirstDevice; dwSize must hold the size of the whole structure.
        /// </summary>
        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        internal struct DEVMGR_DEVICE_INFORMATION
        {
            public UInt32 dwSize;
            public IntPtr hDevice;
            public IntPtr hParentDevice;
            /// <summary>
            /// ByValTStr embeds each string inline as a fixed count of UTF-16 chars
            /// (CharSet.Unicode), so the structure's size is fixed and Marshal.SizeOf yields the
            /// value for dwSize.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 6)]
            public string szLegacyName;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string szDeviceKey;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string szDeviceName;
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 260)]
            public string szBusName;
        }
        #endregion

        #region coredll
        /// <summary>
        /// The name is passed as a UTF-16 string. SetLastError lets Marshal.GetLastWin32Error
        /// report why an invalid handle came back.
        /// </summary>
        [DllImport("coredll.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        internal static extern IntPtr CreateFile(string lpFileName, UInt32 dwDesiredAccess, UInt32 dwShareMode,
            IntPtr lpSecurityAttributes, UInt32 dwCreationDisposition, UInt32 dwFlagsAndAttributes, IntPtr hTemplateFile);

        [DllImport("coredll.dll", SetLastError = true)]
        internal static extern bool CloseHandle(IntPtr hObject);

        [DllImport("coredll.dll", SetLastError = true)]
        internal static extern bool WriteFile(IntPtr hFile, byte[] lpBuffer, UInt32 nNumberOfBytesToWrite,
            out UInt32 lpNumberOfBytesWritten, IntPtr lpOverlapped);

        /// <summary>
        /// [Out] copies the bytes the driver wrote back into the managed array, and
        /// lpNumberOfBytesRead tells how many of them are valid.
        /// </summary>
        [DllImport("coredll.dll", SetLastError = true)]
        internal static extern bool ReadFile(IntPtr hFile, [Out] byte[] lpBuffer, int nNumberOfBytesToRead,
            ref int lpNumberOfBytesRead, IntPtr lpOverlapped);

        [DllImport("coredll.dll", SetLastError = true)]
        internal static extern IntPtr FindFirstDevice(DeviceSearchType searchType, IntPtr pvSearchParam,
            ref DEVMGR_DEVICE_INFORMATION pdi);

        /// <summary>
        /// The returned handle is the one DeactivateDevice takes to unload the driver again.
        /// </summary>
        [DllImport("coredll.dll", CharSet = CharSet.Unicode, SetLastError = true)]
        internal static extern IntPtr ActivateDeviceEx(string lpszDevKey, IntPtr lpRegEnts, int cRegEnts, IntPtr lpvParam);

        [DllImport("coredll.dll", SetLastError = true)]
        internal static extern bool DeactivateDevice(IntPtr hDevice);
        #endregion
    }
}
