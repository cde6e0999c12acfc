using System;

namespace DorsaBex
{
    /// <summary>
    /// The process-wide entry point of the library: one Readers collection for all callers.
    /// </summary>
    public class iMan : IDisposable
    {
        #region private Fields
        private static readonly object _lock = new object();
        private static iMan _instance;
        private readonly Readers _readers;
        #endregion

        private iMan()
        {
            _readers = new Readers();
        }

        /// <summary>
        /// The instance of this process; after Dispose the next call makes a new one.
        /// </summary>
        public static iMan GetInstance()
        {
            lock (_lock)
            {
                if (_instance == null) _instance = new iMan();
                return _instance;
            }
        }

        /// <summary>
        /// The readers configured in the registry.
        /// </summary>
        public Readers Readers
        {
            get { return _readers; }
        }

        /// <summary>
        /// Closes the readers and releases the instance.
        /// </summary>
        public void Dispose()
        {
            lock (_lock)
            {
                if (_instance == this) _instance = null;
                _readers.Dispose();
            }
        }
    }
}
