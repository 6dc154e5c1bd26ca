namespace TpmOrdinals.DataInternal
{
    using System;
    using System.Runtime.InteropServices;
    using TpmOrdinals.Utils;

    /// <summary>
    /// The TPM_STCLEAR_FLAGS class contains the attributes and the methods for the structure TPM_STCLEAR_FLAGS.
    /// </summary>
    /// <seealso cref="TpmOrdinals.DataInternal.TPM_PERMANENT_DATA_INTR">TpmOrdinals.DataInternal.TPM_PERMANENT_DATA_INTR class</seealso>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_STCLEAR_FLAGS_INTR
    {
        /// <summary>
        /// An instance of the TPM_STCLEAR_FLAGS_INTR class
        /// </summary>
        private static TPM_STCLEAR_FLAGS_INTR _tpmStclearFlags;
        /// <summary>
        /// Tag, structure identifier
        /// </summary>
        private ushort _tag;
        /// <summary>
        /// Temporary invalid flag.  If TRUE, disable most commands until next startup or until deactivated set to FALSE
        /// </summary>
        private byte _deactivated;
        /// <summary>
        /// Disable the forced clear function for this clear cycle if ownership has been taken
        /// </summary>
        private byte _disableForceClear;
        /// <summary>
        /// Has physical presence been detected
        /// </summary>
        private byte _physicalPresence;
        /// <summary>
        /// Has the locality modifer pin been disabled
        /// </summary>
        private byte _physicalPresenceLock;
        /// <summary>
        /// Set to FALSE on each STARTUP TPM_STATE_CLEAR
        /// </summary>
        private byte _bGlobalLock;
        ///<summary>
        /// This is the constructor that construct an instance of the TPM_STCLEAR_FLAGS class with the default values.
        /// </summary>
        private TPM_STCLEAR_FLAGS_INTR()
        {

            // The constructor is private, so instances come only from GetInstance and every caller
            // shares the same flags.
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_STCLEAR_FLAGS;
            _deactivated = 0x00;
            _disableForceClear = 0x00;
            _physicalPresence = 0x00;
            // Any flag not assigned here keeps the byte default of 0.
            _bGlobalLock = 0x00;
        }
        /// <summary>
        /// This method is to get a single instance of the TPM_STCLEAR_FLAGS_INTR class (TPM_STCLEAR_FLAGS_INTR singleton).
        /// </summary>
        /// <returns>The single instance of the TPM_STCLEAR_FLAGS_INTR object that exists</returns>
        public static TPM_STCLEAR_FLAGS_INTR GetInstance()
        {
            // The instance is created on the first call only; later calls return the same object,
            // so changes made through one reference are seen by all.
            if (_tpmStclearFlags == null)
            {
                _tpmStclearFlags = new TPM_STCLEAR_FLAGS_INTR();
            }
            return _tpmStclearFlags;
        }
        /// <summary>
        /// Temporary invalid flag. If TRUE, disable most commands until next startup or until deactivated set to FALSE
        /// </summary>
        public byte Deactivated
        {
            get
            {
                return _deactivated;
            }
            set
            {
                _deactivated = value;
            }
        }
        /// <summary>
        /// Disable the forced clear function for this clear cycle if ownership has been taken
        /// </summary>
        public byte DisableForceClear
        {
            get
            {
                return _disableForceClear;
            }
            set
            {
                _disableForceClear = value;
            }
        }

        /// <summary>
        /// Has physical presence been detected
        /// </summary>
        public byte PhysicalPresence
        {
            get
            {
                return _physicalPresence;
            }
            set
            {
                _physicalPresence = value;
            }
        }

        /// <summary>
        /// Set to FALSE on each STARTUP TPM_STATE_CLEAR
        /// </summary>
        public byte BGlobalLock
        {
            get
            {
                return _bGlobalLock;
            }
            set
            {
                _bGlobalLock = value;
            }
        }
    }
}
