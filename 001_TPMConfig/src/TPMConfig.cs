using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Xml.Serialization;
using System.Security.Cryptography;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.DataEnum;
using Utils;

namespace TPMConfig
{
    #region Reporting

    [Serializable]
    public class TpmReportingConfig
    {
        /// <summary>
        /// Created lazily by GetInstance, with no lock, so two threads making the first call at the
        /// same time can each build an instance.
        /// </summary>
        private static TpmReportingConfig _config;

        // EK CERT data
        private TPM_NONCE _EKReset;
        /// <summary>
        /// Starts as an empty TPM_STORE_PUBKEY; stays that way until a test stores the EK read back
        /// from the chip.
        /// </summary>
        private TPM_STORE_PUBKEY _EKPubKey;
        /// <summary>
        /// Null until set; no default is assigned in the constructor.
        /// </summary>
        private byte[] _EKPublicExponent;
        /// <summary>
        /// Zero until set, since the constructor leaves it at the default.
        /// </summary>
        private uint _EKLength;

        // PCR data. 
        private TPM_DIGEST[] _pcrValues;

        // Current locality.
        private byte _locality;

        // Define the current active DAA session
        private uint _daaSession;

        /// <summary>
        /// False by default, so no DAA session counts as active until a test sets this.
        /// </summary>
        private bool _isDaaActive;

        // DAA - Issuer Data
        private TPM_DAA_ISSUER _DAA_issuerSettings;

        // DAA - TPM - Specific
        private TPM_DAA_TPM _DAA_tpmSpecific;

        // Define the current speration used for the DAA operations.
        private TPM_DAA_CONTEXT _DAA_session;

        // Define the current session for the DAA join operations. 
        private TPM_DAA_JOINDATA _DAA_joinSession;

        /// <summary>
        ///  Define the reporting settings.
        ///  
        /// The settings include data for the 1.2 Get/Extend Capabilities, DAA and Device Migration.
        /// 
        /// Default EK_RESET nonce data is provided.
        /// </summary>
        private TpmReportingConfig()
        {
            // Seeded from TPM_CONSTANT.EK_RESET_NONCE, so every run starts from the same EK reset
            // nonce unless the config file or a test replaces it.
            _EKReset = new TPM_NONCE(TPM_CONSTANT.EK_RESET_NONCE);
            // Non-null from the start, so readers can touch EKPubKey before any EK read has run.
            _EKPubKey = new TPM_STORE_PUBKEY();

            // Initialize for the TPM_SHA1_160_HASH_LEN* MAX_PCR_COUNT bytes of PCR data.
            _pcrValues = new TPM_DIGEST[TPM_CONSTANT.TPM_NUM_PCR];
            // Locality starts at 1, not 0.
            _locality = 0x1;
        }

        /// <summary>
        /// Return this object as a TpmReportingConfig singleton.
        /// </summary>
        /// <returns>TpmReportingConfig singleton.</returns>
        internal static TpmReportingConfig GetInstance()
        {
            // Lazy, lock-free creation; the same pattern is used by every config section in this
            // file.
            if (_config == null)
            {
                _config = new TpmReportingConfig();
            }
            return _config;
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// The EK's nonce value for a TPM_CreateEndorsementKeyPair, TPM_OwnerReadPubek, and
        /// TPM_ReadPubek command.
        /// </summary>
        public TPM_NONCE EKReset
        {
            get { return _EKReset; }
            set { _EKReset = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// EK hash used by the TPM_OwnerReadPubek command.
        /// </summary>
        public TPM_STORE_PUBKEY EKPubKey
        {
            get { return _EKPubKey; }
            set { _EKPubKey = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// EK hash used with ImportedPublicKeyProperties for the TPM_GetCapability command.
        /// </summary>
        public byte[] EKPublicExponent
        {
            get { return _EKPublicExponent; }
            set { _EKPublicExponent = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// The length of the EK used for a TPM_ReadPubek and TPM_OwnerReadPubek command.
        /// </summary>
        public uint EKLength
        {
            get { return _EKLength; }
            set { _EKLength = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// PCR hash values used for a TPM_GetCapability and TPM_Extend command.
        /// </summary>
        public TPM_DIGEST[] PcrValues
        {
            // The array is handed back by reference, so writing to an element changes the shared
            // settings directly.
            get { return _pcrValues; }
            set { _pcrValues = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// The locality of the TPM.
        /// </summary>
        public byte Locality
        {
            get { return _locality; }
            set { _locality = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// The active DAA session.
        /// </summary>
        public uint DaaSession
        {
            get { return _daaSession; }
            set { _daaSession = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// Whether a DAA session is active.
        /// </summary>
        public bool IsDaaActive
        {
            get { return _isDaaActive; }
            set { _isDaaActive = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// The Issuer side initial settings necessary for DAA.
        /// </summary>
        public TPM_DAA_ISSUER DAA_issuerSettings
        {
            get { return _DAA_issuerSettings; }
            set { _DAA_issuerSettings = value; }
        }

        //-----------------------------------------------------------------------------------------
        /// <summary>
        /// The TPM side initial settings necessary for DAA.
        /// </summary>
        public TPM_DAA_TPM DAA_tpmSpecific
        {
            get { return _DAA_tpmSpecific; }
            set { _DAA_tpmSpecific = value; }
        }

        //-----------------------------------------------------------------------------------------
        public TPM_DAA_CONTEXT DAA_session
        {
            get { return _DAA_session; }
            set { _DAA_session = value; }
        }

        //-----------------------------------------------------------------------------------------
        public TPM_DAA_JOINDATA DAA_joinSession
        {
            get { return _DAA_joinSession; }
            set { _DAA_joinSession = value; }
        }
    }
    #endregion

    #region TPM class
    #region HIM

    [Serializable]
    public class TpmHimConfig
    {
        /// <summary>
        /// Localities the tests run against; by default only Locality0.
        /// </summary>
        private TpmHim.Locality.TPM_HIM_Locality[] _availableLocalities;

        private bool _isFpga;

        /// <summary>
        /// Only one of these is meant to be used, chosen by IsFPGA.
        /// </summary>
        private uint _siliconBaseAddress, _fpgaBaseAddress;

        private bool _logHimRegisters, _checkReservedBits;

        private static TpmHimConfig _config;

        private TpmHimConfig()
        {
            // The default is a one-element array, so tests cover locality 0 only unless the config
            // lists more.
            _availableLocalities = new TpmHim.Locality.TPM_HIM_Locality[1];
            _availableLocalities[0] = TpmHim.Locality.TPM_HIM_Locality.Locality0;
            _isFpga = false;
            // Default memory-mapped base address for silicon parts.
            _siliconBaseAddress = 0xFED40000;
            // Default memory-mapped base address for FPGA parts; used only when IsFPGA is true.
            _fpgaBaseAddress = 0xFE940000;

            _logHimRegisters = false;
            // Reserved-bit checks are on by default; a tester has to turn them off on purpose.
            _checkReservedBits = true;
        }

        /// <summary>
        /// Return this object as a TpmHimConfig singleton.
        /// </summary>
        /// <returns>TpmHimConfig singleton.</returns>
        internal static TpmHimConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmHimConfig();
            }
            return _config;
        }

        /// <summary>
        /// Array to denote which locality to test.
        /// </summary>
        public TpmHim.Locality.TPM_HIM_Locality[] AvailableLocalities
        {
            get { return _availableLocalities; }
            set { _availableLocalities = value; }
        }

        /// <summary>
        /// Indicates whether the target device is on an FPGA or silicon.
        /// The Base Address selection depends on this field.
        /// </summary>
        public bool IsFPGA
        {
            get { return _isFpga; }
            set { _isFpga = value; }
        }

        /// <summary>
        /// Base address for Silicon TPM. This address should be HEX.
        /// </summary>
        public uint SiliconBaseAddress
        {
            get { return _siliconBaseAddress; }
            set { _siliconBaseAddress = value; }
        }

        /// <summary>
        /// Base address for FPGA TPM. This address should be HEX.
        /// </summary>
        public uint FpgaBaseAddress
        {
            get { return _fpgaBaseAddress; }
            set { _fpgaBaseAddress = value; }
        }

        /// <summary>
        /// If true, the test will log reads and writes to TPM memory space.
        /// </summary>
        public bool LogHimRegisters
        {
            get { return _logHimRegisters; }
            set { _logHimRegisters = value; }
        }

        /// <summary>
        /// Exposed as ReservedBitsCheckEnforcement, which is the name written to the XML file,
        /// while the field is called _checkReservedBits.
        /// </summary>
        public bool ReservedBitsCheckEnforcement
        {
            get { return _checkReservedBits; }
            set { _checkReservedBits = value; }
        }
    }
    #endregion HIM

    #region GENERAL
    [Serializable]
    public class TpmGeneralConfig
    {
        /// <summary>
        /// File names the DllPath and DllPathOnRemoteMachine settings can point at; ITPM_TDDL is
        /// the default for both.
        /// </summary>
        public const string VISTA_TBS = "tbs.dll";
        public const string ITPM_TDDL = "tddl.dll";
        public const string IFX_TDDL = "IFXTDDL.dll";
        public const string ATMEL_TDDL = "TPMDDL.dll";
        public const string DEVPLATFORM_TDDL = "DevPlatformTddl.dll";

        // Debug Levels
        public const uint DEBUG_LEVEL_TEST_CASES = 0;
        /// <summary>
        /// Debug levels rise with detail: 0 for test cases only, 1 adds ordinal strings, 2 adds
        /// ordinal buffers.
        /// </summary>
        public const uint DEBUG_LEVEL_ORDINAL_STRING = 1;
        public const uint DEBUG_LEVEL_ORDINAL_BUFFER = 2;

        private static TpmGeneralConfig _config;

        private string _dllPath;

        private bool _vista;

        private uint _debugLevel;

        private bool _test;

        private bool _deprecated;

        private bool _infineon;

        private Remote _configRemote;

        private DevPlatform _configDevPlatform;

        private TpmOrdinals.Tddl.DriverDirect.DRIVER_INTERFACE _driverInterface;

        private bool _disableLogging;

        private Utils.Logger.LogFormatEnum _logFormat;

        private Utils.Logger.DebugVerboseModeEnum _debugVerboseMode;

        private TpmGeneralConfig()
        {
            // The default driver DLL is tddl.dll, reached through the TDDL interface chosen below.
            _dllPath = ITPM_TDDL;

            _driverInterface = TpmOrdinals.Tddl.DriverDirect.DRIVER_INTERFACE.TDDL;

            // Default vista is false.
            _vista = false;

            _disableLogging = false;
            // These three logging values are pushed into the Logger by TpmConfig.LoadConfiguration
            // after every load attempt, including a failed one.
            _logFormat = Logger.LogFormatEnum.HTML;
            _debugVerboseMode = Logger.DebugVerboseModeEnum.VERBOSEALL;

            // Default _debugLevel is test cases.
            _debugLevel = DEBUG_LEVEL_TEST_CASES;

            // Default _test is false.
            _test = false;

            // Default _deprecated is true.
            _deprecated = true;

            // Default _infineon is false.
            _infineon = false;

            // Default the configRemote to the remote singleton.
            _configRemote = Remote.GetInstance();

            // Same sharing as above, here for the DevPlatform singleton.
            _configDevPlatform = DevPlatform.GetInstance();
        }

        /// <summary>
        /// Public, unlike the other sections' GetInstance, so callers can reach the general
        /// settings without going through TpmConfig.
        /// </summary>
        public static TpmGeneralConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmGeneralConfig();
            }
            return _config;
        }

        /// <summary>
        /// Driver Interface to use this shell in Local Machine
        /// </summary>
        public TpmOrdinals.Tddl.DriverDirect.DRIVER_INTERFACE DriverInterface
        {
            get { return _driverInterface; }
            set { _driverInterface = value; }
        }

        /// <summary>
        /// Retrieves or Sets the DLL path.
        /// 
        /// The default DLL path is tddl.dll.
        /// </summary>
        public string DllPath
        {
            get { return _dllPath; }
            set { _dllPath = value; }
        }

        /// <summary>
        /// Checks to see if this wrapper is targetting a Vista machine.
        /// 
        /// The default value of _vista is false.
        /// </summary>
        public bool Vista
        {
            get { return _vista; }
            set { _vista = value; }
        }

        /// <summary>
        /// Checks to see if the test cases should be run.
        /// 
        /// The default value of _test is false.
        /// </summary>
        public bool Test
        {
            get { return _test; }
            set { _test = value; }
        }

        /// <summary>
        /// Verbose mode for logging.
        /// </summary>
        public Logger.DebugVerboseModeEnum DebugVerboseMode
        {
            get { return _debugVerboseMode; }
            set { _debugVerboseMode = value; }
        }

        public bool DisableLogging
        {
            get { return _disableLogging; }
            set { _disableLogging = value; }
        }

        public Logger.LogFormatEnum LogFormat
        {
            get { return _logFormat; }
            set { _logFormat = value; }
        }

        /// <summary>
        /// Determines the message printout level in GetTpmResultFromTpmString.
        /// </summary>
        public uint DebugLevel
        {
            get { return _debugLevel; }
            set { _debugLevel = value; }
        }

        /// <summary>
        /// Indicates whether TPM 1.1b Deprecated flags can and should be used.
        /// All uses of this flag should be marked as:
        ///
        /// if(Deprecated)
        /// {
        ///    << Deprecated API >>
        /// }
        /// else
        /// {
        ///    << Non-Deprecated API >>
        /// }
        /// 
        /// The default value of _deprecated is true.
        /// </summary>
        public bool Deprecated
        {
            get { return _deprecated; }
            set { _deprecated = value; }
        }

        /// <summary>
        /// Indicates whether this target device is an Infineon TPM.
        /// 
        /// The default value of _infineon is false.
        /// </summary>
        public bool Infineon
        {
            get { return _infineon; }
            set { _infineon = value; }
        }

        /// <summary>
        /// Indicates the remote configuration for use for the Vista TDDL wrapper.
        /// </summary>
        public Remote ConfigRemote
        {
            get { return _configRemote; }
            set { _configRemote = value; }
        }

        /// <summary>
        /// Dev Platform Attributes
        /// </summary>
        public DevPlatform ConfigDevPlatform
        {
            get { return _configDevPlatform; }
            set { _configDevPlatform = value; }
        }

        [Serializable]
        public class Remote
        {
            #region RESTART_TYPE enum

            /// <summary>
            /// The values skip 3: NETWORK is 4.
            /// </summary>
            public enum RESTART_TYPE : byte
            {
                APS_G3 = 0,
                APS_LONG_PWR_DOWN = 1,
                APS_SHORT_PWR_DOWN = 2,
                NETWORK = 4
            }

            #endregion

            /// <summary>
            /// Not referenced in this file; the default timeout is TEN_MIN_TIMEOUT.
            /// </summary>
            private const int SIX_MIN_TIMEOUT = 6;

            /// <summary>
            /// [DEFAULT] Driver wait time - activate.
            /// </summary>
            private const int TEN_MIN_TIMEOUT = 10;

            public const string FLASH_IMAGE_PATH = "image.bin";

            private static Remote _sRemote;

            private string _ipAddress;

            private int _listenPort;

            private int _timeout;

            private bool _isRemote;

            private RESTART_TYPE _restartType;

            private bool _aps;

            private string _dllPathOnRemoteMachine;

            private string _imagePath;

            /// <summary>
            /// Local mode by default: IsRemote is false and the IP address is empty, so nothing on
            /// the network is contacted until the config sets both.
            /// </summary>
            private Remote()
            {
                _ipAddress = string.Empty;
                // Default port the remote agent listens on.
                _listenPort = TpmOrdinals.Tddl.TpmRemotePipe.TPM_PIPE_LISTEN_PORT;
                // Set to 10; the unit is whatever the code that reads Timeout expects, and it is
                // not shown here.
                _timeout = TEN_MIN_TIMEOUT;
                _isRemote = false;
                _aps = false;
                _restartType = RESTART_TYPE.NETWORK;
                // The remote machine defaults to the same tddl.dll that is the local default.
                _dllPathOnRemoteMachine = ITPM_TDDL;
                _imagePath = FLASH_IMAGE_PATH;
            }

            internal static Remote GetInstance()
            {
                if (_sRemote == null)
                {
                    _sRemote = new Remote();
                }

                return _sRemote;
            }

            public bool IsRemote
            {
                get { return _isRemote; }
                set { _isRemote = value; }
            }

            public string IpAddress
            {
                get { return _ipAddress; }
                set { _ipAddress = value; }
            }

            public int ListenPort
            {
                get { return _listenPort; }
                set { _listenPort = value; }
            }

            public int Timeout
            {
                get { return _timeout; }
                set { _timeout = value; }
            }

            public bool Aps
            {
                get { return _aps; }
                set { _aps = value; }
            }

            public RESTART_TYPE RestartType
            {
                get { return _restartType; }
                set { _restartType = value; }
            }

            public string DllPathOnRemoteMachine
            {
                get { return _dllPathOnRemoteMachine; }
                set { _dllPathOnRemoteMachine = value; }
            }

            public string ImagePath
            {
                get { return _imagePath; }
                set { _imagePath = value; }
            }
        }

        [Serializable]
        public class DevPlatform
        {
            private static DevPlatform _sDevPlatform;

            private bool _isDevPlatform;

            private string _workingDir;

            private string _appName;

            private string _workingFlashImage;

            private string _cleanFlashImage;

            private DevPlatform()
            {
                // Absolute default path; it is only relevant when IsDevPlatform is true.
                _workingDir = @"C:\iTPM\Drop\iTPM_IP3.5\Dev_Platform";
                _appName = "ITPM.exe";
                _isDevPlatform = false;
                _workingFlashImage = "FlashImage.bin";
                // Default name of the clean flash image, kept apart from the working image so the
                // working copy can be replaced with it.
                _cleanFlashImage = @"Copy of FlashImage.bin";
            }

            internal static DevPlatform GetInstance()
            {
                if (_sDevPlatform == null)
                {
                    _sDevPlatform = new DevPlatform();
                }

                return _sDevPlatform;
            }

            public bool IsDevPlatform
            {
                get { return _isDevPlatform; }
                set { _isDevPlatform = value; }
            }

            public string WorkingDir
            {
                get { return _workingDir; }
                set { _workingDir = value; }
            }

            public string AppName
            {
                get { return _appName; }
                set { _appName = value; }
            }

            public string WorkingFlashImage
            {
                get { return _workingFlashImage; }
                set { _workingFlashImage = value; }
            }

            public string CleanFlashImage
            {
                get { return _cleanFlashImage; }
                set { _cleanFlashImage = value; }
            }

        }
    }

    #endregion GENERAL

    #region MIGRATION

    [Serializable]
    public class TpmMigrationConfig
    {
        /// <summary>
        /// Maps a uint key to the KeyHandle loaded under it; the key must be unique, since
        /// Dictionary.Add throws on a duplicate.
        /// </summary>
        private Dictionary<uint, TpmStorage.KeyHandle> _loadedKeys;
        private List<TpmStorage.KeyHandle> _keyList;

        private byte[] _ownerAuthData;
        private byte[] _srkAuthData;

        private TPM_STORE_PUBKEY _srkPub;

        private string _ipAddress;

        private static TpmMigrationConfig _config;

        private string _dllPathOnMigrationMachine;

        private TpmMigrationConfig()
        {
            _keyList = new List<TpmStorage.KeyHandle>();

            _loadedKeys = new Dictionary<uint, TpmStorage.KeyHandle>();

            // 20 bytes each, the same length as the other auth values in this file.
            _srkAuthData = new byte[20];
            _ownerAuthData = new byte[20];

            // Fresh random auth values every process run, so two machines in a migration test only
            // agree on them if they share the saved config.
            using (RandomNumberGenerator rand = RandomNumberGenerator.Create())
            {
                rand.GetBytes(_srkAuthData);
                rand.GetBytes(_ownerAuthData);
            }

            _srkPub = new TPM_STORE_PUBKEY();

            // Defaults to the same DLL name as the local and remote drivers.
            _dllPathOnMigrationMachine = TpmGeneralConfig.ITPM_TDDL;
        }

        /// <summary>
        /// Return this object as a TpmMigrationConfig singleton
        /// </summary>
        /// <returns>Migration Config singleton.</returns>
        internal static TpmMigrationConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmMigrationConfig();
            }
            return _config;
        }

        /// <summary>
        /// List of available keys.  Used to store migration blobs.
        /// 
        /// Updated in ReadbackKeySlots test.
        /// </summary>
        public List<TpmStorage.KeyHandle> KeyList
        {
            get { return _keyList; }
            set { _keyList = value; }
        }

        /// <summary>
        /// List of keys loaded into the TPM.
        /// 
        /// Updated in the ReadbackKeySlots test and the LoadKey/EvictKey api.
        /// </summary>
        [XmlIgnore]
        public Dictionary<uint, TpmStorage.KeyHandle> LoadedKeys
        {
            get { return _loadedKeys; }
            set { _loadedKeys = value; }
        }

        /// <summary>
        /// Random authdata value for the SRK.  Used to pass migration blobs from one TPM to another.
        /// </summary>
        public byte[] SrkAuthData
        {
            get { return _srkAuthData; }
            set { _srkAuthData = value; }
        }

        /// <summary>
        /// Backup SRK.
        /// </summary>
        public TPM_STORE_PUBKEY SrkPub
        {
            get { return _srkPub; }
            set { _srkPub = value; }
        }

        public byte[] OwnerAuthData
        {
            get { return _ownerAuthData; }
            set { _ownerAuthData = value; }
        }

        /// <summary>
        /// To be Migrated Destination System's IP address
        /// </summary>
        public string IpAddress
        {
            get { return _ipAddress; }
            set { _ipAddress = value; }
        }

        /// <summary>
        /// Default dll path to be set on the Migration System
        /// </summary>
        public string DllPathOnMigrationMachine
        {
            get { return _dllPathOnMigrationMachine; }
            set { _dllPathOnMigrationMachine = value; }
        }
    }
    #endregion MIGRATION

    #region SESSION

    [Serializable]
    public class TpmSessionConfig
    {
        /// <summary>
        /// Starts as 20 zero bytes; see the constructor.
        /// </summary>
        private byte[] _backupOwnerAuthData;
        private bool _backupOwner;
        private bool _transport;
        private uint _transportAttributes;

        private static TpmSessionConfig _config;

        /// <summary>
        /// Sets default backupowner authdata to 0.
        /// Sets default value for isBackupInstalled to false.
        /// Sets default transport value to false.
        /// Sets default transport attributes to 0x7.
        /// </summary>
        private TpmSessionConfig()
        {
            _backupOwnerAuthData = new byte[20];

            _backupOwner = false;

            _transport = false;

            // All three low bits set, so by default every attribute these bits cover is tested.
            _transportAttributes = 0x7;
        }

        /// <summary>
        /// Return this object as a TpmSessionConfig singleton.
        /// </summary>
        /// <returns>TpmSessionConfig singleton.</returns>
        internal static TpmSessionConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmSessionConfig();
            }
            return _config;
        }

        /// <summary>
        /// Is transport log turned on/off?
        /// </summary>
        public bool Transport
        {
            get { return _transport; }
            set { _transport = value; }
        }

        /// <summary>
        /// Which transport attributes will be tested for.
        /// </summary>
        public uint TransportAttributes
        {
            get { return _transportAttributes; }
            set { _transportAttributes = value; }
        }

        /// <summary>
        /// This is authdata the TPM uses for both the CreateMA and the "self owner".
        /// </summary>
        public byte[] BackupOwnerAuthData
        {
            get { return _backupOwnerAuthData; }
            set { _backupOwnerAuthData = value; }
        }

        public bool IsBackupOwnerInstalled
        {
            get { return _backupOwner; }
            set { _backupOwner = value; }
        }
    }
    #endregion SESSION

    #region CRYPTO
    [Serializable]
    public class TpmCryptoConfig
    {
        private static TpmCryptoConfig _config;

        /// <summary>
        /// Reset to a new, empty struct by GotClear.
        /// </summary>
        private TPM_CURRENT_TICKS _currentTick;

        /// <summary>
        /// Indicates whether or not the counters should be initialized.
        /// </summary>
        private bool _initCounters;

        /// <summary>
        /// Dictionary of the current counters.
        /// </summary>
        private Dictionary<uint, TpmCrypto.Counter> _counterStore;

        /// <summary>
        /// Internal base for creating internal IDs.
        /// </summary>
        private uint _counterInternalBase;

        /// <summary>
        /// Sets the default current TPM tick struct values.
        ///
        /// Sets the default counters as uninitilized.
        /// </summary>
        private TpmCryptoConfig()
        {
            _currentTick = new TPM_CURRENT_TICKS();
            _counterStore = new Dictionary<uint, TpmCrypto.Counter>();
            _initCounters = false;

            // Starts at 1, not 0.
            _counterInternalBase = 1;
        }

        /// <summary>
        /// Return this object as a TpmCryptoConfig singleton.
        /// </summary>
        /// <returns>TpmCryptoConfig singleton.</returns>
        internal static TpmCryptoConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmCryptoConfig();
            }
            return _config;
        }

        /// <summary>
        /// Resets the tpm crypto config object.
        /// </summary>
        public void GotClear()
        {
            _currentTick = new TPM_CURRENT_TICKS();
            // Clears the existing dictionary in place, so anyone still holding a reference to
            // CounterStore sees it emptied.
            _counterStore.Clear();
        }

        /// <summary>
        /// The current tick count. Used with TPM_GetTicks to retrieve a TPM_CURRENT_TICKS struct.
        /// </summary>
        public TPM_CURRENT_TICKS CurrentTick
        {
            get { return _currentTick; }
            set { _currentTick = value; }
        }

        /// <summary>
        /// Indicates whether or not the counters should be intiailized.
        /// </summary>
        public bool InitCounters
        {
            get { return _initCounters; }
            set { _initCounters = value; }
        }

        /// <summary>
        /// Base number for the counter store internal IDs.
        /// </summary>
        public uint CounterInternalBase
        {
            get { return _counterInternalBase; }
            set { _counterInternalBase = value; }
        }

        /// <summary>
        /// Counters indexed by their label as an unsigned int.
        /// </summary>
        [XmlIgnore]
        public Dictionary<uint, TpmCrypto.Counter> CounterStore
        {
            get { return _counterStore; }
            set { _counterStore = value; }
        }
    }
    #endregion CRYPTO

    /// <summary>
    ///  Holds all TPM configuration sections.
    /// </summary>
    [Serializable]
    public class TpmConfig : Config
    {
        /// <summary>
        /// Lazy, lock-free singleton; SaveConfiguration(true) sets it to null so the next
        /// GetInstance builds a fresh one.
        /// </summary>
        private static TpmConfig _config;
        private TpmReportingConfig _confReporting;

        private TpmSessionConfig _confSession;

        private TpmStorageConfig _confStorage;

        private TpmCryptoConfig _confCrypto;

        private TpmAdminConfig _confAdmin;

        private TpmGeneralConfig _confGeneral;

        private TpmHimConfig _confHim;

        private TpmMigrationConfig _confMigration;

        /// <summary>
        /// Public so the XML serializer can build an instance. Every TpmConfig, including one the
        /// serializer creates, starts by pointing at the same section singletons.
        /// </summary>
        public TpmConfig()
        {
            // init all singletons are program start.
            _confGeneral = TpmGeneralConfig.GetInstance();
            // The sections are all linked to their singletons here, but after a load the
            // deserialized TpmConfig may hold section objects that are not those singletons.
            _confAdmin = TpmAdminConfig.GetInstance();
            _confReporting = TpmReportingConfig.GetInstance();
            _confCrypto = TpmCryptoConfig.GetInstance();
            _confSession = TpmSessionConfig.GetInstance();
            _confStorage = TpmStorageConfig.GetInstance();
            _confHim = TpmHimConfig.GetInstance();
            _confMigration = TpmMigrationConfig.GetInstance();
        }

        /// <summary>
        /// Return this object as a TpmConfig singleton object.
        /// </summary>
        /// <returns>TpmConfig singleton object.</returns>
        public static TpmConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmConfig();
            }
            return _config;
        }

        /// <summary>
        /// Saves the configuration serialized to an XML file called "Config.xml" in the
        /// current directory.
        /// </summary>
        /// <param name="reset">Indicates if the singleton should be reset after saving.</param>
        public override void SaveConfiguration(bool reset)
        {
            // A relative path, so the file goes to the process's current directory, not the
            // directory the config was loaded from.
            const string configFilePath = "Config.xml";

            ObjectXMLSerializer objSerializer = new ObjectXMLSerializer();
            // Saves the static instance, not 'this'; if GetInstance has never run, what gets saved
            // is null.
            objSerializer.Save(_config, configFilePath);

            Console.WriteLine("Saved configuration to " + configFilePath);

            if (reset)
            {
                // Only the TpmConfig reference is dropped; the section singletons keep their
                // values, so a new TpmConfig picks them up again.
                _config = null;
            }
        }

        /// <summary>
        /// Loads the XML configuration from configurationFilePath, with workingFolder as the working folder. If the load fails,
        /// it uses a default configuration.
        /// </summary>
        /// <param name="configurationFilePath"></param>
        /// <param name="workingFolder">Not currently used for TPMConfig.</param>
        /// <returns>The loaded configuration, or a default configuration if loading failed.</returns>
        public override IConfig LoadConfiguration(string configurationFilePath, string workingFolder)
        {
            // Locks on this instance, while the code below replaces the shared static; calls on
            // different TpmConfig objects do not block each other.
            lock (this)
            {
                string message = string.Empty;
                bool loaded = false;

                // With a null path nothing is loaded, logged or defaulted; the current static
                // instance is returned, and it may be null.
                if (null != configurationFilePath)
                {
                    try
                    {
                        ObjectXMLSerializer objSerializer = new ObjectXMLSerializer();
                        // The serializer is given an existing instance, so one is made first if
                        // none exists yet.
                        if (_config == null) _config = new TpmConfig();
                        _config = (TpmConfig)objSerializer.Load(_config, configurationFilePath, out message);
                    }
                    catch (Exception)
                    {
                        // Any exception, such as a missing file or bad XML, sends the code to the
                        // default path in finally; the exception itself is not kept in the
                        // message.
                        _config = null;
                    }
                    finally
                    {
                        //if the configuration could not load from the configuration file, create a "default" configuration
                        if (null == _config)
                        {
                            // This also covers the serializer returning null without throwing;
                            // message then holds whatever text the serializer put out.
                            _config = new TpmConfig();
                            message = string.Format(
                                "Failed to load configuration from {0}; loading default configuration instead. ({1})",
                                configurationFilePath, message);
                            loaded = false;
                        }
                        else
                        {
                            message = "Loaded configuration from " + configurationFilePath;
                            loaded = true;
                        }

                        // Runs for both loaded and default settings, so the Logger always matches
                        // the configuration in use.
                        Logger.GetInstance().SetFormat(_config._confGeneral.LogFormat);
                        Logger.GetInstance().debugVerboseMode = _config._confGeneral.DebugVerboseMode;
                        Logger.GetInstance().EnableLogger(!_config._confGeneral.DisableLogging);

                        if (loaded)
                        {
                            Logger.GetInstance().AddColoredInfoMessage(Logger.MessageColor.CYAN, message);
                        }
                        else
                        {
                            Logger.GetInstance().AddWarningMessage(message);
                        }
                    }
                }

                return _config;
            }
        }

        /// <summary>
        /// Always reports the control network as discovered.
        /// </summary>
        /// <returns>Always true.</returns>
        public override bool DiscoverControlNetwork()
        {
            // Fixed result; nothing is probed.
            return true;
        }

        #region Properties
        public TpmGeneralConfig ConfGeneral
        {
            get { return _confGeneral; }
            set { _confGeneral = value; }
        }

        public TpmAdminConfig ConfAdmin
        {
            get { return _confAdmin; }
            set { _confAdmin = value; }
        }

        public TpmCryptoConfig ConfCrypto
        {
            get { return _confCrypto; }
            set { _confCrypto = value; }
        }

        public TpmReportingConfig ConfReporting
        {
            get { return _confReporting; }
            set { _confReporting = value; }
        }

        public TpmSessionConfig ConfSession
        {
            get { return _confSession; }
            set { _confSession = value; }
        }

        public TpmStorageConfig ConfStorage
        {
            get { return _confStorage; }
            set { _confStorage = value; }
        }

        public TpmMigrationConfig ConfMigration
        {
            get { return _confMigration; }
            set { _confMigration = value; }
        }

        public TpmHimConfig ConfHim
        {
            get { return _confHim; }
            set { _confHim = value; }
        }

        #endregion
    }
    #endregion TPM class

    #region Admin

    [Serializable]
    public class TpmAdminConfig
    {
        private static TpmAdminConfig _config;

        /// <summary>
        /// authDataOwner - Password protects the owner functions.
        /// </summary>
        private byte[] _ownerAuthData;

        /// <summary>
        /// authDataOperator - Password protects the operator functions.
        /// </summary>
        private byte[] _operatorAuthData;

        /// <summary>
        /// authDataSrk - Storage Root Key password.
        /// </summary>
        private byte[] _srkAuthData;

        /// <summary>
        /// SrkPub is of type TPM_STORE_PUBKEY, which contains only the public portion of the SRK, 
        /// used for wrapping TPM owned blobs.
        /// </summary>
        private TPM_STORE_PUBKEY _srkPub;

        /// <summary>
        ///  Indicates the current TPM state.
        /// </summary>
        private int _tpmState;

        /// <summary>
        /// pkTpm - Public Holder: Checks if the TPM is TPM_PublicKeyisTPMVendor.
        /// </summary>
        private bool _pkTpm;

        /// <summary>
        /// FWVersion is the firmware version of the TPM.
        /// </summary>
        private string _FWVersion;

        /// <summary>
        /// INPUT: upgradeImagePath is the path for the program binary to use for the firmware upgrade.
        /// </summary>
        private string _upgradeImagePath;

        /// <summary>
        /// vendorData is of type TPM_VENDOR_DATA, which contains the vendor specific data structure.
        /// </summary>
        private TPM_VENDOR_DATA _vendorData;

        /// <summary>
        /// Default constructor
        /// 
        /// By default:
        ///   The device starts in state "NOT_OWNED", now called "enabled/inactive/no-owner".
        /// </summary>
        private TpmAdminConfig()
        {
            _pkTpm = false;

            // The number 1 stands for the starting state the summary describes; the meaning of
            // each value is defined by the code that reads TpmState.
            _tpmState = 1;
            // Holds a reference to the constant arrays, not a copy, so changing an element through
            // these properties changes TPM_CONSTANT's data too.
            _srkAuthData = TPM_CONSTANT.SRK_AUTHDATA;
            _ownerAuthData = TPM_CONSTANT.OWNER_AUTHDATA;
            _operatorAuthData = TPM_CONSTANT.OPERATOR_AUTHDATA;
            // Default firmware version string; a config file can override it.
            _FWVersion = "4.0.0.1028";
            _upgradeImagePath = "upgradeImage.bin";

            _srkPub = new TPM_STORE_PUBKEY();
            _vendorData = new TPM_VENDOR_DATA();
        }

        internal static TpmAdminConfig GetInstance()
        {
            if (_config == null)
            {
                _config = new TpmAdminConfig();
            }
            return _config;
        }

        public byte[] OwnerAuthData
        {
            get { return _ownerAuthData; }
            set { _ownerAuthData = value; }
        }

        public byte[] OperatorAuthData
        {
            get { return _operatorAuthData; }
            set { _operatorAuthData = value; }
        }

        /// <summary>
        /// OUTPUT | INPUT: Authorization data of the SRK.
        /// </summary>
        public byte[] SrkAuthData
        {
            get { return _srkAuthData; }
            set { _srkAuthData = value; }
        }

        /// <summary>
        /// OUTPUT: Public portion of the SRK.
        /// </summary>
        public TPM_STORE_PUBKEY SrkPub
        {
            get { return _srkPub; }
            set { _srkPub = value; }
        }

        public int TpmState
        {
            get { return _tpmState; }
            set { _tpmState = value; }
        }

        public bool PkTpm
        {
            get { return _pkTpm; }
            set { _pkTpm = value; }
        }

        public string FwVersion
        {
            get { return _FWVersion; }
            set { _FWVersion = value; }
        }

        public string UpgradeImagePath
        {
            get { return _upgradeImagePath; }
            set { _upgradeImagePath = value; }
        }

        public TPM_VENDOR_DATA VendorData
        {
            get { return _vendorData; }
            set { _vendorData = value; }
        }
    }

    #endregion
}
