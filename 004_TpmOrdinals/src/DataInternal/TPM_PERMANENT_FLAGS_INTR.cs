/*
 * Keeps one process-wide set of permanent TPM flags in memory, each flag a single byte behind a
 * plain get/set property. The private constructor fills in the starting values, and GetInstance is
 * the only way to obtain the object: it creates it on the first call and hands back that same
 * object afterward. Because every caller shares that instance, a value written through any
 * property is what every later reader sees, and nothing in this class puts the starting values
 * back.
 */
using System;
using System.Runtime.InteropServices;

using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataInternal
{
    /// <summary>
    /// With sequential layout and Pack=1, instance fields sit in declaration order with no padding:
    /// the 2-byte tag, then 20 one-byte flags, 22 bytes in all. The static field takes no space in
    /// that layout, and adding, removing or reordering instance fields changes the byte layout.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack=1)]
    [Serializable]
    public class TPM_PERMANENT_FLAGS_INTR
    {
        /// <summary>
        /// Stays null until the first GetInstance call, then holds the one shared object for the
        /// rest of the process.
        /// </summary>
        private static TPM_PERMANENT_FLAGS_INTR _tpmPermanentFlags;

        /// <summary>
        /// Written only by the constructor, with 0x001F; no property reads or changes it, but it
        /// still leads the packed layout.
        /// </summary>
        private ushort _tag;
        private byte _disable;
        private byte _ownership;
        private byte _deactivated;
        private byte _readPubek;
        private byte _disableOwnerClear;
        private byte _allowMaintenance;
        private byte _physicalPresenceLifetimeLock;
        private byte _physicalPresenceHWEnable;
        private byte _physicalPresenceCMDEnable;
        private byte _CEKPUsed;
        private byte _TPMpost;
        private byte _TPMpostLock;
        private byte _FIPS;
        private byte _operator;
        private byte _enableRevokeEK;
        private byte _nvLocked;
        private byte _readSRKPub;
        private byte _tpmEstablished;
        private byte _maintenanceDone;
        private byte _disableFullDALogicInfo;

        /// <summary>
        /// Private, so no code outside the class can make a second instance; it sets the tag and
        /// the default value of every flag.
        /// </summary>
        private TPM_PERMANENT_FLAGS_INTR()
        {
            this._tag = 0x001F;
            // Five flags start at 0x01 (this one, ownership, deactivated, readPubek and
            // allowMaintenance), and the other fifteen start at 0x00.
            this._disable = 0x01;
            this._ownership = 0x01;
            this._deactivated = 0x01;
            this._readPubek = 0x01;
            this._disableOwnerClear = 0x00;
            this._allowMaintenance = 0x01;
            this._physicalPresenceLifetimeLock = 0x00;
            this._physicalPresenceHWEnable = 0x00;
            this._physicalPresenceCMDEnable = 0x00;
            this._CEKPUsed = 0x00;
            this._TPMpost = 0x00;
            this._TPMpostLock = 0x00;
            this._FIPS = 0x00;
            this._operator = 0x00;
            this._enableRevokeEK = 0x00;
            this._nvLocked = 0x00;
            this._readSRKPub = 0x00;
            this._tpmEstablished = 0x00;
            this._maintenanceDone = 0x00;
            this._disableFullDALogicInfo = 0x00;
        }

        /// <summary>
        /// The first call finds the field null, builds the object with its defaults and stores it.
        /// Every later call skips the branch and returns that stored object, so changes made by one
        /// caller are visible to all.
        /// </summary>
        public static TPM_PERMANENT_FLAGS_INTR GetInstance()
        {
            if (_tpmPermanentFlags == null)
            {
                _tpmPermanentFlags = new TPM_PERMANENT_FLAGS_INTR();
            }

            return _tpmPermanentFlags;
        }

        /// <summary>
        /// Each flag property reads or writes its byte directly with no range check, so values
        /// other than 0x00 and 0x01 are stored as given.
        /// </summary>
        public byte Disable
        {
            get
            {
                return _disable;
            }
            set
            {
                _disable = value;
            }
        }
        public byte Ownership
        {
            get
            {
                return _ownership;
            }
            set
            {
                _ownership = value;
            }
        }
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
        public byte ReadPubek
        {
            get
            {
                return _readPubek;
            }
            set
            {
                _readPubek = value;
            }
        }
        public byte DisableOwnerClear
        {
            get
            {
                return _disableOwnerClear;
            }
            set
            {
                _disableOwnerClear = value;
            }
        }
        public byte AllowMaintenance
        {
            get
            {
                return _allowMaintenance;
            }
            set
            {
                _allowMaintenance = value;
            }
        }
        public byte PhysicalPresenceLifetimeLock
        {
            get
            {
                return _physicalPresenceLifetimeLock;
            }
            set
            {
                _physicalPresenceLifetimeLock = value;
            }
        }
        public byte PhysicalPresenceHWEnable
        {
            get
            {
                return _physicalPresenceHWEnable;
            }
            set
            {
                _physicalPresenceHWEnable = value;
            }
        }
        public byte PhysicalPresenceCMDEnable
        {
            get
            {
                return _physicalPresenceCMDEnable;
            }
            set
            {
                _physicalPresenceCMDEnable = value;
            }
        }
        public byte CEKPUsed
        {
            get
            {
                return _CEKPUsed;
            }
            set
            {
                _CEKPUsed = value;
            }
        }
        public byte TPMpost
        {
            get
            {
                return _TPMpost;
            }
            set
            {
                _TPMpost = value;
            }
        }
        public byte TPMpostLock
        {
            get
            {
                return _TPMpostLock;
            }
            set
            {
                _TPMpostLock = value;
            }
        }
        public byte FIPS
        {
            get
            {
                return _FIPS;
            }
            set
            {
                _FIPS = value;
            }
        }
        public byte Operator
        {
            get
            {
                return _operator;
            }
            set
            {
                _operator = value;
            }
        }
        public byte EnableRevokeEK
        {
            get
            {
                return _enableRevokeEK;
            }
            set
            {
                _enableRevokeEK = value;
            }
        }
        public byte NvLocked
        {
            get
            {
                return _nvLocked;
            }
            set
            {
                _nvLocked = value;
            }
        }
        public byte ReadSRKPub
        {
            get
            {
                return _readSRKPub;
            }
            set
            {
                _readSRKPub = value;
            }
        }
        public byte TpmEstablished
        {
            get
            {
                return _tpmEstablished;
            }
            set
            {
                _tpmEstablished = value;
            }
        }
        public byte MaintenanceDone
        {
            get
            {
                return _maintenanceDone;
            }
            set
            {
                _maintenanceDone = value;
            }
        }
        /// <summary>
        /// This is the last field in the packed layout; like the other flags it starts at 0x00, and
        /// any byte written here is kept in the shared instance.
        /// </summary>
        public byte DisableFullDALogicInfo
        {
            get
            {
                return _disableFullDALogicInfo;
            }
            set
            {
                _disableFullDALogicInfo = value;
            }
        }
    }
}
