using System;
using Microsoft.Win32;

namespace DorsaBex
{
    /// <summary>
    /// One reader on the RFID driver, known by its address. Its settings are kept by Readers in the
    /// registry; its commands go out through the linked Readers and its replies come back through
    /// CommandReceived.
    /// </summary>
    public class Reader
    {
        #region internal Fields
        // Written to and read from the registry by Readers.
        internal Readers _linker;
        internal string _regKeyName;
        internal int _readerAddress;
        internal int _deviceType;
        internal int _useNotificationLed;
        internal int _useNotificationPopUp;
        internal int _useNotificationWedge;
        internal int _useNotificationWedgeLC;
        internal int _wedgeLastChars;
        internal int _putCRAfterTag;
        internal int _useNotificationIcon;
        internal int _useNotificationSounds;
        internal int _readKey;
        internal int _readingTime = 5;
        internal string _eidSoundFile = "";
        internal string _failSoundFile = "";
        internal string _startSoundFile = "";
        #endregion

        #region events
        /// <summary>
        /// A tag was read; the payload of the TAG reply is the tag.
        /// </summary>
        public event TagReceivedEventHandler TagReceived;

        /// <summary>
        /// A reading could not be started or the reader answered with an error.
        /// </summary>
        public event TagReadingErrorEventHandler ReadingFailed;

        /// <summary>
        /// The reader answered a programming (PRG) command.
        /// </summary>
        public event ReaderProgrammingEventHandler ReaderUpgraded;
        #endregion

        /// <summary>
        /// A reader not yet added to Readers.
        /// </summary>
        public Reader() { }

        internal Reader(Readers linker)
        {
            _linker = linker;
        }

        #region properties
        /// <summary>
        /// The address (0..255) the driver uses for this reader.
        /// </summary>
        public int Address { get { return _readerAddress; } set { _readerAddress = value; } }

        /// <summary>
        /// The kind of device.
        /// </summary>
        public ReaderType Type { get { return (ReaderType)_deviceType; } set { _deviceType = (int)value; } }

        /// <summary>
        /// The key that starts a reading on the device itself.
        /// </summary>
        public ReadKey ReadKey { get { return (ReadKey)_readKey; } set { _readKey = (int)value; } }

        /// <summary>
        /// The reader shows an icon.
        /// </summary>
        public bool NotificationIcon { get { return _useNotificationIcon != 0; } set { _useNotificationIcon = value ? 1 : 0; } }

        /// <summary>
        /// The reader lights its LED.
        /// </summary>
        public bool NotificationLED { get { return _useNotificationLed != 0; } set { _useNotificationLed = value ? 1 : 0; } }

        /// <summary>
        /// The reader shows a pop-up.
        /// </summary>
        public bool NotificationPopUp { get { return _useNotificationPopUp != 0; } set { _useNotificationPopUp = value ? 1 : 0; } }

        /// <summary>
        /// The reader plays its sounds.
        /// </summary>
        public bool NotificationSounds { get { return _useNotificationSounds != 0; } set { _useNotificationSounds = value ? 1 : 0; } }

        /// <summary>
        /// The reader types the tag as keystrokes.
        /// </summary>
        public bool NotificationWedge { get { return _useNotificationWedge != 0; } set { _useNotificationWedge = value ? 1 : 0; } }
        #endregion

        #region methods
        /// <summary>
        /// Starts an EID reading for the reading time of the reader's settings.
        /// </summary>
        public void StartReadingEID()
        {
            StartReadingEID(_readingTime);
        }

        /// <summary>
        /// Starts an EID reading that the reader ends after timeoutSeconds.
        /// </summary>
        public void StartReadingEID(int timeoutSeconds)
        {
            if (!Send(Comand.RDT, timeoutSeconds.ToString()))
            {
                OnReadingFailed(ReadingError.ReaderCommunicationFailed);
            }
        }

        /// <summary>
        /// Stops a running reading.
        /// </summary>
        public void StopReading()
        {
            Send(Comand.STP, "");
        }

        /// <summary>
        /// Reloads the reader's settings from its registry key.
        /// </summary>
        internal void GetInfo()
        {
            if (_regKeyName == null) return;
            RegistryKey key = Registry.LocalMachine.OpenSubKey(@"DorsaBex\Readers\" + _regKeyName, false);
            if (key == null) return;
            _readerAddress = (int)key.GetValue("ReaderAddress", _readerAddress);
            _deviceType = (int)key.GetValue("DeviceType", _deviceType);
            _useNotificationLed = (int)key.GetValue("UseNotificationLed", _useNotificationLed);
            _useNotificationPopUp = (int)key.GetValue("UseNotificationPopup", _useNotificationPopUp);
            _useNotificationWedge = (int)key.GetValue("UseNotificationWedge", _useNotificationWedge);
            _useNotificationWedgeLC = (int)key.GetValue("UseNotificationWedgeLC", _useNotificationWedgeLC);
            _wedgeLastChars = (int)key.GetValue("NotificationWedgeLastChars", _wedgeLastChars);
            _putCRAfterTag = (int)key.GetValue("NotificationWedgePutCR", _putCRAfterTag);
            _useNotificationIcon = (int)key.GetValue("UseNotificationIcon", _useNotificationIcon);
            _useNotificationSounds = (int)key.GetValue("UseNotificationSounds", _useNotificationSounds);
            _readKey = (int)key.GetValue("ReadKey", _readKey);
            _readingTime = (int)key.GetValue("ReadingTime", _readingTime);
            _eidSoundFile = (string)key.GetValue("EidSoundFile", _eidSoundFile);
            _failSoundFile = (string)key.GetValue("FailSoundFile", _failSoundFile);
            _startSoundFile = (string)key.GetValue("StartSoundFile", _startSoundFile);
            key.Close();
        }

        /// <summary>
        /// A reply of the driver for this reader: TAG carries the tag (or ERR), STP ends a reading
        /// without a tag, PRG reports a programming (OK or ERR).
        /// </summary>
        internal void CommandReceived(Comand command, string payload)
        {
            bool error = payload.StartsWith("ERR");
            switch (command)
            {
                case Comand.TAG:
                    if (error) OnReadingFailed(ReadingError.ReaderCommunicationFailed);
                    else if (TagReceived != null) TagReceived(this, payload);
                    break;
                case Comand.STP:
                    OnReadingFailed(ReadingError.NoTagInRange);
                    break;
                case Comand.PRG:
                    if (ReaderUpgraded != null) ReaderUpgraded(this, !error);
                    break;
            }
        }
        #endregion

        #region private methods
        // Layout read by Readers.ListenRFDThreadProc: command, two hex digits of the address, one
        // separator, payload.
        private bool Send(Comand command, string payload)
        {
            return _linker != null && _linker.SendCommand(command, _readerAddress.ToString("X2") + " " + payload);
        }

        private void OnReadingFailed(ReadingError error)
        {
            if (ReadingFailed != null) ReadingFailed(this, error);
        }
        #endregion
    }
}
