/*
 * Loads reader settings from the registry key DorsaBex\Readers into a list of Reader objects and
 * talks to them through the device stream "RFD1:" using text commands encoded as UTF-16. Open
 * activates the driver, opens the stream, starts a listener thread, sends VER and waits up to one
 * second for the listener to report the version. The listener reads replies, picks the target
 * Reader by a two-digit hex address and hands it the payload. Add, RemoveReaderAtIndex and Apply
 * rewrite every registry subkey from the list and then send REL. IsOpen is shared by callers and
 * the listener, whose loop ends once Close or Disconnect clears it.
 */
using System;
using System.Collections.Generic;
using System.Text;
using Microsoft.Win32;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Threading;

namespace DorsaBex
{
    /// <summary>
    /// Each name's ToString() is the three-letter prefix SendCommand puts on the wire, and the
    /// listener maps reply prefixes back to these values.
    /// </summary>
    public enum Comand
    {
        Unknown,
        PWR,	// Power
        MOD,    // Module
        PRG,    // Programming
        NTF,    // Notifications
        SND,    // Sound
        KEY,    // Key Navigation
        REL,    // Current Configuration Save
        PAR,    // Parameters
        VER,    // Software Version
        TUN,    // Antenna Tuning
        RDT,    // Read Trigger
        CNT,    // I/O line
        TAG,    // Tag Readings
        STP,    // Scan Stop
    }

    public enum ReaderType
    {
        ISO,
        BARCODE,
        USB1845_2D_HID,
        RFID
    } 

    public enum ReadingError
    {
        NoTagInRange,
        ReaderCommunicationFailed
    }

    /// <summary>
    /// These numbers are the integers kept in each Reader's "ReadKey" registry value, so an enum
    /// value and its stored number must stay equal.
    /// </summary>
    public enum ReadKey
    {
        None = 0,
        READ = 42,
        F1 = 112,
        F2 = 113,
        F3 = 114,
        F4 = 115,
    }

    public delegate void ReaderProgrammingEventHandler(Reader sender, bool success);
    public delegate void TagReceivedEventHandler(Reader sender, string tag);
    public delegate void TagReadingErrorEventHandler(Reader sender, ReadingError error);

    /// <summary>
    /// Owns the Reader list; each Reader keeps a link back to this instance, set through the
    /// constructor or by Add.
    /// </summary>
    public class Readers : IDisposable
    {
        # region private Fields
        private System.Threading.Thread listenerThread;
        private Version _version;
        private bool _isOpen;
        private List<Reader> _readers = new List<Reader>();
        /// <summary>
        /// Stream handle from CreateFile; zero means the stream is closed.
        /// </summary>
        IntPtr handlerComunication = IntPtr.Zero;
        /// <summary>
        /// Driver handle from FindFirstDevice or ActivateDeviceEx; while it is non-zero,
        /// ActivateDevice returns at once without searching again.
        /// </summary>
        IntPtr handlerDriver = IntPtr.Zero;
        private CEAPI.DeviceSearchType searchType = CEAPI.DeviceSearchType.DeviceSearchByLegacyName; //l'altro è DeviceSearchByName
        /// <summary>
        /// Receive the byte counts of the most recent WriteFile and ReadFile calls.
        /// </summary>
        UInt32 numberofwrittenbytes = 0;
        int numberofbytesread = 0;
        private bool disposed = false;
        /// <summary>
        /// AutoReset: the listener's Set after a VER reply releases the one WaitOne in Open and
        /// then resets by itself.
        /// </summary>
        private System.Threading.EventWaitHandle eventHandleVER = new System.Threading.EventWaitHandle(false, EventResetMode.AutoReset);
        private System.Threading.EventWaitHandle eventHandleREL = new System.Threading.EventWaitHandle(false, EventResetMode.AutoReset);
        #endregion

        public bool IsOpen { get { return _isOpen; } private set { _isOpen = value; } }

        /// <summary>
        /// Builds one Reader per subkey of DorsaBex\Readers; if the key is missing the list stays
        /// empty and Open later returns false. A missing value takes its default: ReadingTime 5 and
        /// every other setting 0 or an empty string.
        /// </summary>
        internal Readers()
        {
            IsOpen = false;
            //Leggiamo dal registro i readers connessi
            Microsoft.Win32.RegistryKey chiaveLocalMachine = Registry.LocalMachine;
            RegistryKey chiave = null;

            chiave = chiaveLocalMachine.OpenSubKey(@"DorsaBex\Readers", true);
            if (chiave != null)
            {
                //Il numero di chiavi interne mi dice che ci sono n readers
                string[] chiavi = chiave.GetSubKeyNames();
                RegistryKey chiavetta;
                for (int i = 0; i < chiavi.Length; i++)
                {
                   
                    // The list is empty before this loop, so the Reader just added sits at index i
                    // and matches subkey chiavi[i].
                    _readers.Add(new Reader(this));
                    chiavetta = chiave.OpenSubKey(chiavi[i], true);
                    Reader r = _readers[i];
                    r._regKeyName = chiavi[i];
                    r._readerAddress = (int)chiavetta.GetValue("ReaderAddress", 0);
                    r._deviceType = (int)chiavetta.GetValue("DeviceType", 0);
                    r._useNotificationLed = (int)chiavetta.GetValue("UseNotificationLed", 0);
                    r._useNotificationPopUp = (int)chiavetta.GetValue("UseNotificationPopup", 0);
                    r._useNotificationWedge = (int)chiavetta.GetValue("UseNotificationWedge", 0);
                    r._useNotificationWedgeLC = (int)chiavetta.GetValue("UseNotificationWedgeLC", 0);
                    r._wedgeLastChars = (int)chiavetta.GetValue("NotificationWedgeLastChars", 0);
                    r._putCRAfterTag = (int)chiavetta.GetValue("NotificationWedgePutCR", 0);
                    r._useNotificationIcon = (int)chiavetta.GetValue("UseNotificationIcon", 0);
                    r._useNotificationSounds = (int)chiavetta.GetValue("UseNotificationSounds", 0);
                    r._readKey = (int)chiavetta.GetValue("ReadKey", 0);
                    r._readingTime = (int)chiavetta.GetValue("ReadingTime", 5);
                    r._eidSoundFile = (string)chiavetta.GetValue("EidSoundFile", "");
                    r._failSoundFile = (string)chiavetta.GetValue("FailSoundFile", "");
                    r._startSoundFile = (string) chiavetta.GetValue("StartSoundFile", "");
                    chiavetta.Close();

                }
            }

            if (chiave != null) chiave.Close();
            chiaveLocalMachine.Close();

        }

        private bool OpenCommunication()
        {
            // Opens the stream for both reading and writing and lets other handles share it.
            handlerComunication = CEAPI.CreateFile(@"RFD1:",
                           (UInt32)(CEAPI.FileAccess.GenericRead | CEAPI.FileAccess.GenericWrite),
                           (UInt32)(CEAPI.FileShare.Read | CEAPI.FileShare.Write),
                           IntPtr.Zero,
                           (UInt32)CEAPI.CreationDisposition.OpenExisting,
                           0,
                           IntPtr.Zero);
            
            // A failed CreateFile gives INVALID_HANDLE_VALUE (-1).
            return handlerComunication != IntPtr.Zero && handlerComunication != new IntPtr(-1);
        }

        private void CloseCommunicaion() {
            if (handlerComunication != IntPtr.Zero)
            {
                CEAPI.CloseHandle(handlerComunication);
                handlerComunication = IntPtr.Zero;
            }
        }

        /// <summary>
        /// Sends the command name followed by the parameter as UTF-16; for example VER with ""
        /// becomes "VER", six bytes. Returns false when the stream is not open or WriteFile fails,
        /// and no reply is awaited here.
        /// </summary>
        internal bool SendCommand(Comand command, string Parameter)
        {
            bool ret = false;
            
            if (IsOpen)
            {
                byte[] outbuffer=null;
                string inputtext = command.ToString()+Parameter;
                outbuffer = _StringToByteArray(inputtext);
                ret = CEAPI.WriteFile(handlerComunication, outbuffer, (UInt32)outbuffer.Length, out numberofwrittenbytes, IntPtr.Zero);               
            }
            return ret;
        }

        /// <summary>
        /// Reads up to 256 bytes, which is 128 UTF-16 characters, and decodes the whole buffer
        /// whatever count was read. Trim(new char[1]) strips '\0' from both ends, so the zero
        /// padding of a fresh buffer disappears. Returns null when not open.
        /// </summary>
        private string ReceiveCommandfromRFD() {

            string sresponse = null;
            
            if (IsOpen) {
                byte[] buffer = new byte[256];
                CEAPI.ReadFile(handlerComunication, buffer, 256, ref numberofbytesread, System.IntPtr.Zero);
                sresponse = Encoding.Unicode.GetString(buffer, 0, 256);
                sresponse = sresponse.Trim(new char[1]);
            }
            return sresponse;
        }
        /// <summary>
        /// Runs on the listener thread started by Open and loops while IsOpen holds, reading one
        /// reply on each pass.
        /// </summary>
        internal void ListenRFDThreadProc()
        {
            // Starts as Unknown, which blocks dispatch until a reply with a recognised prefix
            // arrives.
            Comand listenComand = Comand.Unknown;
            while (IsOpen)
            {
                try
                {
                    string s = ReceiveCommandfromRFD();
                    if (s != null && s.Length > 0)
                    {
                        #region match with enum comand
                        if (s.StartsWith("PWR"))
                        {
                            listenComand = Comand.PWR;
                        }
                        else if (s.StartsWith("CNT"))
                        {
                            listenComand = Comand.CNT;
                        }
                        else if (s.StartsWith("KEY"))
                        {
                            listenComand = Comand.KEY;
                        }
                        else if (s.StartsWith("MOD"))
                        {
                            listenComand = Comand.MOD;
                        }
                        else if (s.StartsWith("NTF"))
                        {
                            listenComand = Comand.NTF;
                        }
                        else if (s.StartsWith("PAR"))
                        {
                            listenComand = Comand.PAR;
                        }
                        else if (s.StartsWith("PRG"))
                        {
                            listenComand = Comand.PRG;
                        }
                        else if (s.StartsWith("RDT"))
                        {
                            listenComand = Comand.RDT;
                        }
                        else if (s.StartsWith("REL"))
                        {
                            listenComand = Comand.REL;
                        }
                        else if (s.StartsWith("SND"))
                        {
                            listenComand = Comand.SND;
                        }
                        else if (s.StartsWith("TUN"))
                        {
                            listenComand = Comand.TUN;
                        }
                        else if (s.StartsWith("STP"))
                        {
                            listenComand = Comand.STP;
                        }
                        else if (s.StartsWith("VER"))
                        {
                            // A reply is split on '.', and at least four parts are needed:
                            // "VER.1.2.3" gives Version(1,2,0,3). Otherwise the version stays
                            // 0.0.0.0. The event is signalled either way, and continue skips
                            // address dispatch.
                            _version = new Version(0, 0, 0, 0);
                            string[] split = s.Split('.');
                            if (split.Length >= 4)
                            {
                                _version = new Version(int.Parse(split[1]), int.Parse(split[2]), 0, int.Parse(split[3]));
                            }
                            eventHandleVER.Set();
                            continue;
                            
                        }
                        else if (s.StartsWith("TAG"))
                        {
                            listenComand = Comand.TAG;
                        }
                        #endregion

                        // Reply layout: characters 0 to 2 hold the command, 3 to 4 the hex
                        // address, the character at index 5 is skipped and the payload starts at
                        // 6. For "TAG01:ABC" the address is "01" and the payload "ABC". A reply
                        // shorter than five characters throws here and is caught below.
                        Reader rdr = GetReaderWithAddress(s.Substring(3, 2));
                        // A length above 6 makes sure the payload handed to CommandReceived is not
                        // empty.
                        if (rdr != null && listenComand != Comand.Unknown && s.Length > 6)
                        {
                            rdr.CommandReceived(listenComand, s.Substring(6));
                        }
                    }
                }
                catch (ThreadAbortException)
                {
                    // Close and Disconnect call Abort on this thread; returning leaves the loop.
                    return;
                }
                catch (Exception)
                {
                    // A reply too short for its address or a VER with a field that is no number
                    // is dropped; the listener goes on with the next one.
                }
                finally { }
            }
        }

        /// <summary>
        /// IsOpen is set first so each later step can clear it, and the steps after that check the
        /// flag. Without configured readers the device is not touched and false is returned.
        /// </summary>
        public bool Open()
        {
            if (IsOpen) return true;

            IsOpen = true;
            if (_readers.Count < 1)
            {
                IsOpen = false;
                return IsOpen;
            }

            if (!ActivateDevice())
            {
                IsOpen = false;
            }

            if (!OpenCommunication())
            {
                DeactivateDevice();
                IsOpen = false;
            }

            // The listener starts before VER is sent so it is already reading when the reply
            // arrives. When the one-second wait times out, Open still returns true and Version
            // keeps its earlier value.
            if (IsOpen)
            {
                listenerThread = new System.Threading.Thread(ListenRFDThreadProc);
                listenerThread.Start();
                SendCommand(Comand.VER, "");
                eventHandleVER.WaitOne(1*1000, false);
                
            }

            return IsOpen;
        }

        /// <summary>
        /// Asks each Reader in list order to fetch its information.
        /// </summary>
        public void RefreshInfo() {
            for (int i = 0; i < _readers.Count; i++) {
                _readers[i].GetInfo();
            }
        }

        /// <summary>
        /// Closes the stream, deactivates the driver, clears IsOpen so the listener loop stops and
        /// then aborts the thread.
        /// </summary>
        public void Close()
        {
            if (IsOpen)
            {
                CloseCommunicaion();
                DeactivateDevice();
                IsOpen = false;
                listenerThread.Abort();
            }
        }

        /// <summary>
        /// Unlike Close this leaves the driver active, so handlerDriver stays set and the next Open
        /// skips the device search.
        /// </summary>
        public void Disconnect()
        {
            if (IsOpen)
            {
                CloseCommunicaion();
                IsOpen = false;
                listenerThread.Abort();
            }
        }

        /// <summary>
        /// Null until a VER reply has been parsed.
        /// </summary>
        public Version Version
        {
            get { return _version; }
        }

        public int NumOfReaders
        {
            get { return _readers.Count; }
        }

        /// <summary>
        /// Returns null when index is equal to or greater than the reader count.
        /// </summary>
        public Reader GetReaderAtIndex(int index)
        {
            if (index < _readers.Count)
            {
                return _readers[index];
            }
            else
            {
                return null;
            }
        }

        /// <summary>
        /// Compares without regard to case against the reader address formatted as two hex digits,
        /// so address 26 gives "1A" and matches "1a". The first match wins when two readers share
        /// an address.
        /// </summary>
        private Reader GetReaderWithAddress(string addr)
        {
            foreach (Reader rdr in _readers)
            {
                if (addr.ToLower().Equals(rdr._readerAddress.ToString("X2").ToLower()))
                {
                    return rdr;
                }
            }
            return null;
        }

        public Reader[] GetAllReaders()
        {
            return _readers.ToArray();
        }

        /// <summary>
        /// Sets the back-link, appends the reader and saves the whole list at once through Apply.
        /// </summary>
        public void Add(Reader rdr)
        {
            rdr._linker = this;
            _readers.Add(rdr);
            Apply();
        }

        /// <summary>
        /// Deletes every subkey and then rewrites them from the list, so after each change the
        /// subkeys are numbered 1 to n in list order. REL goes out only while the stream is open;
        /// otherwise SendCommand returns false.
        /// </summary>
        public void Apply()
        {
            RemoveReadersFromReg();
            SaveReadersToReg();
            SendCommand(Comand.REL, "");
        }

        /// <summary>
        /// An index at or above the count leaves the list and registry unchanged.
        /// </summary>
        public void RemoveReaderAtIndex(int selectedReader)
        {
            if (_readers.Count > selectedReader)
            {
                _readers.RemoveAt(selectedReader);
                Apply();
            }
        }

        /// <summary>
        /// Starts from all six keys and removes each one a reader already uses, so the result keeps
        /// the order None, F1 to F4, READ. None is never removed. The readers are fetched through
        /// iMan.GetInstance().Readers.
        /// </summary>
        public List<ReadKey> GetAvailableKeys()
        {
            List<ReadKey> ret = new List<ReadKey>();
            ret.Add(ReadKey.None);
            ret.Add(ReadKey.F1);
            ret.Add(ReadKey.F2);
            ret.Add(ReadKey.F3);
            ret.Add(ReadKey.F4);
            ret.Add(ReadKey.READ);

            Reader[] readers = iMan.GetInstance().Readers.GetAllReaders();

            foreach (Reader reader in readers)
            {
                if (reader.ReadKey != ReadKey.None) ret.Remove(reader.ReadKey);
            }

            return ret;
        }

        /// <summary>
        /// DeleteSubKey with false does not throw for a missing subkey, and an
        /// UnauthorizedAccessException is swallowed so the remaining subkeys are still tried.
        /// </summary>
        internal void RemoveReadersFromReg()
        {
            Microsoft.Win32.RegistryKey chiaveLocalMachine = Registry.LocalMachine;

            RegistryKey chiave = chiaveLocalMachine.OpenSubKey(@"DorsaBex\Readers", true);

            if (chiave != null)
            {
                //Il numero di chiavi interne mi dice che ci sono n readers
                string[] chiavi = chiave.GetSubKeyNames(); //Legge tutte le sezioni dentro readers
                for (int i = 0; i < chiavi.Length; i++)
                {
                    try
                    {
                        chiave.DeleteSubKey(chiavi[i], false);
                    }
                    catch (UnauthorizedAccessException)
                    {
                    }
                }
            }

            if (chiave != null) chiave.Close();
            
        }

        /// <summary>
        /// Writes nothing if DorsaBex\Readers does not exist. Each reader's _regKeyName is reset to
        /// its new subkey number so it stays in step with the registry.
        /// </summary>
        internal void SaveReadersToReg()
        {
            Microsoft.Win32.RegistryKey chiaveLocalMachine = Registry.LocalMachine;

            chiaveLocalMachine = chiaveLocalMachine.OpenSubKey(@"DorsaBex\Readers", true);

            if (chiaveLocalMachine != null)
            {
                RegistryKey chiave;
                for (int i = 0; i < _readers.Count; i++)
                {

                    chiave = chiaveLocalMachine.CreateSubKey((i + 1).ToString());
                    Reader r = _readers[i];
                    r._regKeyName = (i + 1).ToString();
                    chiave.SetValue("ReaderAddress", r._readerAddress); //Indirizzo lettore
                    chiave.SetValue("DeviceType", r._deviceType); //Tipo dispositivo
                    chiave.SetValue("UseNotificationLed", r._useNotificationLed); //Vuoi utilizzare le notifiche LED
                    chiave.SetValue("UseNotificationPopup", r._useNotificationPopUp); //Vuoi utilizzare le notifiche Popup?
                    chiave.SetValue("UseNotificationWedge", r._useNotificationWedge); //Vuoi utilizzare le notifiche Wedge?
                    chiave.SetValue("UseNotificationWedgeLC", r._useNotificationWedgeLC); //Ultimi caratteri
                    chiave.SetValue("NotificationWedgeLastChars", r._wedgeLastChars); //Num caratteri da utilizzare
                    chiave.SetValue("NotificationWedgePutCR", r._putCRAfterTag); //Inserire carriage return dopo?
                    chiave.SetValue("UseNotificationIcon", r._useNotificationIcon); //Vuoi utilizzare le notifiche Icona?
                    chiave.SetValue("UseNotificationSounds", r._useNotificationSounds); //Vuoi utilizzare le notifiche Sonore?
                    chiave.SetValue("ReadKey", r._readKey); //Tasto: 0=--; 112=F1; 113=F2; 114=F3; 115=F4; 42=READ;
                    chiave.SetValue("ReadingTime", r._readingTime); // 5..30
                    chiave.SetValue("EidSoundFile", r._eidSoundFile);
                    chiave.SetValue("FailSoundFile", r._failSoundFile);
                    chiave.SetValue("StartSoundFile", r._startSoundFile);
                    chiave.Close();
                }
            }

            if (chiaveLocalMachine != null) chiaveLocalMachine.Close();
        }

        /// <summary>
        /// The handle is cleared only on success, so after a failed deactivation it is kept for
        /// another try.
        /// </summary>
        internal bool DeactivateDevice()
        {
            if (CEAPI.DeactivateDevice(handlerDriver))
            {
                handlerDriver = IntPtr.Zero;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Looks first for a device already loaded under the name pattern "RFD*"; only if none is
        /// found does it load the driver from the registry path \Dorsabex\RfidDriver1.
        /// </summary>
        internal bool ActivateDevice()
        {

            if (handlerDriver != IntPtr.Zero) return true;
            
            // The encode and decode round trip yields the same "RFD*" text, which is passed to
            // FindFirstDevice as a BSTR pointer.
            byte[] procNameBytes = Encoding.Unicode.GetBytes(@"RFD*");
            string procName = Encoding.Unicode.GetString(procNameBytes, 0,procNameBytes.Length);
            IntPtr pBuf = Marshal.AllocHGlobal(procName.Length);
            pBuf = Marshal.StringToBSTR(procName);

            CEAPI.DEVMGR_DEVICE_INFORMATION dev_info = new CEAPI.DEVMGR_DEVICE_INFORMATION();
            // dwSize must hold the structure size before FindFirstDevice fills it in.
            dev_info.dwSize = (UInt32)Marshal.SizeOf(dev_info);
            dev_info.hDevice = IntPtr.Zero;
            CEAPI.FindFirstDevice(searchType, pBuf, ref dev_info);
            if (dev_info.hDevice != IntPtr.Zero)
                handlerDriver = dev_info.hDevice;
            if (handlerDriver == IntPtr.Zero)
                handlerDriver = CEAPI.ActivateDeviceEx(@"\Dorsabex\RfidDriver1", IntPtr.Zero, 0, IntPtr.Zero);

            return handlerDriver != IntPtr.Zero;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Both the Dispose and the finalizer path call Close. The disposed flag turns repeated
        /// calls into no-ops.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if(!disposed)
            {
                Close();
                handlerDriver = IntPtr.Zero;
                disposed = true;
            }
        }

        ~Readers()
        {
            Dispose(false);
        }

        //Utils
        private byte[] _StringToByteArray(string s)
        {
            // UTF-16 little-endian with two bytes per character, the same encoding
            // ReceiveCommandfromRFD decodes.
            return Encoding.Unicode.GetBytes(s);
        }

        private string _ByteArrayToString(byte[] bytes)
        {
            // Decodes every byte of the array as UTF-16, the inverse of _StringToByteArray.
            return Encoding.Unicode.GetString(bytes, 0, bytes.Length);
        }
    }
}
