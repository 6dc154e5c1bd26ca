/*
 * A console tool that runs one TPM 1.2 command per run, chosen by the first command-line argument,
 * and prints the TPM return code and any data it gets back. Main prints the banner and builds the
 * one instance, whose constructor fills the shared static service singletons and opens the driver
 * pipe. ProcessCommand then sends the lower-cased name to one static command method. Each method
 * gathers any password or number from the console, calls a service object, stores the return code
 * in the shared status field and prints it. Owner-authorized commands hand the hashed password to
 * the services through the shared config object, not as an argument.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Reflection;
using System.Threading;
using System.IO;
using System.Security.Cryptography;
using Utils;
using TpmUtils;
using TPMConfig;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.Tddl;

namespace OrdinalUtil
{
    class OrdinalUtil
    {
        /// <summary>
        /// Driver DLL file name used on every OS except major version 6, for which the TBS library
        /// below is used; both are looked up in the system folder.
        /// </summary>
        private const string TPM_TDDL_NAME = "TDDL.dll";
        private const string TPM_VISTA_TDDL_NAME = "tbs.dll";
        /// <summary>
        /// The only OS major version that IsVista treats as Vista; 6.0, 6.1 and 6.2 all match,
        /// while 5.1 or 10.0 do not.
        /// </summary>
        private const int VISTA_VER_MAJOR = 6;

        /// <summary>
        /// Return code of the latest TPM call, shared by all command methods; each command
        /// overwrites it, so it holds nothing from an earlier command.
        /// </summary>
        private static uint _status;

        /// <summary>
        /// These service references are static but are only set by the instance constructor, so an
        /// OrdinalUtil must be built before any static command method runs or they are still null.
        /// </summary>
        private static TpmStorage _tpmStorage;
        private static TpmSession _tpmSession;
        private static TpmAdmin _tpmAdmin;
        private static TpmReporting _tpmReporting;
        private static TpmCrypto _tpmCrypto;
        private static TpmCapability _tpmCapability;
        private static TPMConfig.TpmConfig _tpmConfig;
        private static Logger _logger;
        /// <summary>
        /// Driver pipe opened in SetPipe; Main reads its last command duration, and the TDDL
        /// status, version and locality helpers talk to it directly.
        /// </summary>
        private static TpmPipe pipe;

        /// <summary>
        /// Fills the static service singletons, sets verbose logging and opens the pipe;
        /// Common.NEW_LINE stays empty for the whole construction and Main sets it back to "\n"
        /// only afterwards.
        /// </summary>
        public OrdinalUtil()
        {
            _tpmAdmin = TpmAdmin.GetInstance();
            _tpmSession = TpmSession.GetInstance();
            _tpmReporting = TpmReporting.GetInstance();
            _tpmStorage = TpmStorage.GetInstance();
            _tpmCrypto = TpmCrypto.GetInstance();
            _tpmConfig = TPMConfig.TpmConfig.GetInstance();
            _logger = Logger.GetInstance();

            _logger.debugVerboseMode = Logger.DebugVerboseModeEnum.VERBOSE;
            Common.NEW_LINE = "";
            // SetPipe reads _tpmConfig, so it has to run after the config singleton is fetched
            // above.
            SetPipe();

        }

        /// <summary>
        /// Exits with the general error code when no argument is given; with one or more arguments
        /// only the first is read and the rest are ignored.
        /// </summary>
        static void Main(string[] args)
        {
            // Any exception from construction, console parsing or a command ends up here and
            // leaves through DisplayMsgAndExit with the general error code.
            try
            {
                PrintVersionAndCopyrights();

                if (args.Length < 1)
                {
                    usage();
                    Environment.Exit(ErrorHandler.EXITCODE_GENERALERROR);
                }

                OrdinalUtil ordinalUtil = new OrdinalUtil();
                Console.WriteLine("\n");
                Common.NEW_LINE = "\n";
                // Both TpmGeneral flags are set after construction and before dispatch, so they
                // hold for whatever command runs.
                TpmGeneral.FailureMode = true;
                TpmGeneral.DAMode = true;
                // The name is lower-cased first, so "TPMInfo", "tpminfo" and "TPMINFO" all reach
                // the same case in ProcessCommand.
                bool ret = ordinalUtil.ProcessCommand(args[0].ToLower());
                // ProcessCommand returns true for any recognised name even if the TPM reported an
                // error, so the timing line appears after failed commands too; it shows the
                // duration of the last command sent on the pipe.
                if (ret)
                {
                    Console.WriteLine("Done in " + TpmGeneral.CommandDurationFormated(pipe.LastCommandDuration));
                }

            }
            catch (Exception ex)
            {
                ErrorHandler.DisplayMsgAndExit(ex.Message, ErrorHandler.EXITCODE_GENERALERROR, ex);
            }
        }

        /// <summary>
        /// Prints OrdinalUtil tool version and copyrights info
        /// </summary>
        private static void PrintVersionAndCopyrights()
        {
            // The version text comes from the running assembly's metadata, so it changes only when
            // the assembly version does.
            string version = Assembly.GetExecutingAssembly().GetName().Version.ToString();

            Console.WriteLine(string.Format(
"TPM Ordinal Util v{0}\nCopyrights 2007 (C) Contoso Ltd. All rights reserved.\n"
                , version));
        }

        /// <summary>
        /// OrdinalUtil CLI  usage
        /// </summary>
        private static void usage()
        {
            // Main calls this only when no argument is given and exits right after; the names
            // shown in mixed case are matched lower-cased by ProcessCommand.
            Console.WriteLine(@"
OrdinalUtil usage: OrdinalUtil <command> 

Supported commands: 

 -------- TPM Gerneal Info --------------- 

TPMState                 - Get TPM current state 
TPMInfo                  - Get TPM manufacturer info (FW ver. ,Vendor ID, etc.)
TPMCapabilities          - Get TPM capabilities 

 -------- TPM Capabilities Info ---------- 

EnumerateKeys             - Get loaded key handles 
EnumerateSessions         - Get active session handles 
EnumerateCounters         - Get created counters handles 
EnumerateSessionContext   - Get context count values 
EnumerateDAAses           - Get current DAAses 
TPMStartupEffects         - Get TPM Startup Effects 
GetDAInfo                 - Return current TPM_DA_INFO (Dictionary attack mitigation mechanism info) 
GetStClearFlags           - Return current TPM_STCLEAR_FLAGS 
GetPermanentFlags         - Return current TPM_PERMANENT_FLAGS 

 -------- TPM Startup Commands ----------- 

Startup                   - Startup TPM with ST_CLEAR flag 
StartupState              - Startup TPM with ST_STATE flag 
SaveState                 - Save current state internally
SelfTestFull              - Perform SelfTestFull 
ContinueSelfTest          - Perform ContinueSelfTest 
GetTestResult             - Return last test result 

 -------- TPM Opt-in Commands ------------ 

ResetDALock               - Reset DA mitigation mechanism 
ForceClear                - Clear TPM under physical presence 
DisableForceClear         - Disable ForceClear command with physical presence 
OwnerClear                - Clear TPM with owner auth 
DisableOwnerClear         - Disable OwnerClear with owner auth 
TakeOwnership             - Takes ownership on TPM (need to provide a password) 
PhysicalPresence          - Enable Physical Presence 
PhysicalEnable            - Enable TPM using Physical Presence 
OwnerEnable               - Enable TPM (need to provide a password) 
PhysicalDisable           - Disable TPM using Physical Presence 
OwnerDisable              - Disable TPM (need to provide a password) 
PhysicalSetDeactivated    - Deactivated TPM using Physical Presence (need to restart to take effect) 
PhysicalSetActivated      - Activated TPM using Physical Presence (need to restart to take effect) 
SetOperatorAuth           - Add an operator to the TPM (need to provide a password) 

 -------- TPM Storage Commands ---------- 

CreateWrapKey             - Create a Storage Key (need to provide a SRK password) 

 -------- TPM EK Commands --------------- 
CreateEndorsementKeyPair  - Create a non revokable EK 
CreateRevocableEK         - Create a revokable EK (need to provide a password a.k.a EKResetPassword) 

 --------- TPM Reporting Commands -------- 

PCRRead                   - Return current PCR value (need to provide PCR number) 
PCRReadAll                - Return current values of all PCR 
ExtendRandomly            - Extend a PCR with some random data (need to provide PCR number) 
ExtendRandomlyAllPcrs     - Extend all PCR with some random data 

 -------- TPM Crypto Commands ---------- 

GetRandom             - Returns the next bytesRequested bytes from the random number generator to the caller (need to provide bytesRequested) 
StirRandom            - Adds entropy to the RNG state (need to provide number of bytes) 

");
        }

        /// <summary>
        /// Order matters: the DLL must exist, the pipe type follows from IsVista, the config is
        /// told the DLL path and Vista state, and only then is the pipe opened.
        /// </summary>
        public void SetPipe()
        {
            // A missing driver DLL ends the process here, before any pipe is requested.
            if (!File.Exists(TddlPath))
            {
                ErrorHandler.DisplayMsgAndExit(string.Format("Can't find tddl in '{0}'", TddlPath), ErrorHandler.EXITCODE_GENERALERROR);
            }

            TpmPipe._PIPETYPE pipeType = IsVista ? TpmPipe._PIPETYPE.VISTA : TpmPipe._PIPETYPE.BASIC;

            // The timeout passed to the pipe comes from the remote section of the shared config.
            pipe = TpmPipe.GetPipe(pipeType, TddlPath, _tpmConfig.ConfGeneral.ConfigRemote.Timeout);


            // Only sets the config flag on Vista and never clears it, so a value already true in
            // config stays true on other systems.
            if (IsVista)
            {
                _tpmConfig.ConfGeneral.Vista = true;
            }
            _tpmConfig.ConfGeneral.DllPath = TddlPath;

            // A null pipe exits at once; a pipe that already reports a previous command is used as
            // it is, without Open.
            if (pipe == null)
            {
                ErrorHandler.DisplayMsgAndExit("Failed to open TPM Driver.", ErrorHandler.EXITCODE_GENERALERROR);
            }
            else if (pipe.PreviousCommand == null)
            {
                uint res = pipe.Open();
                // An already-opened result counts as success along with plain success; any other
                // TDDL code ends the process.
                if (res != (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS && res != (uint)TDDL_ERROR._TDDL_ERROR.TDDL_E_ALREADY_OPENED)
                {
                    ErrorHandler.DisplayMsgAndExit("Failed to open TPM Driver.", ErrorHandler.EXITCODE_GENERALERROR);
                }
            }
        }

        /// <summary>
        /// Built from the system folder on each read; for example a system folder of
        /// C:\Windows\system32 on OS major 6 gives C:\Windows\system32\tbs.dll, and on major 5
        /// gives C:\Windows\system32\TDDL.dll.
        /// </summary>
        public string TddlPath
        {
            get
            {
                string tddlName;
                if (IsVista)
                {
                    tddlName = TPM_VISTA_TDDL_NAME;
                }
                else
                {
                    tddlName = TPM_TDDL_NAME;
                }

                return string.Format("{0}\\{1}", Environment.GetFolderPath(Environment.SpecialFolder.System), tddlName);
            }
        }

        /// <summary>
        /// True only on the Win32NT platform with major version exactly 6; any other platform or
        /// major version gives false and selects the basic pipe and TDDL.dll.
        /// </summary>
        public bool IsVista
        {
            get
            {
                OperatingSystem osVersion = Environment.OSVersion;
                if (osVersion != null && osVersion.Platform == PlatformID.Win32NT &&
                    osVersion.Version.Major == VISTA_VER_MAJOR)
                {
                    return true;
                }

                return false;
            }
        }

        /// <summary>
        /// Expects an already lower-cased name; returns false only for an unknown name, which
        /// prints "Invalid command", and true once the chosen method returns.
        /// </summary>
        public bool ProcessCommand(string cmd)
        {
            switch (cmd)
            {
                case "tpminfo":
                    TPMInfo();
                    break;
                case "tpmcapabilities":
                    TPMCapabilities();
                    break;
                case "tpmstate":
                    TPMState();
                    break;
                case "tpmstartupeffects":
                    TPMStartupEffects();
                    break;
                case "enumeratekeys":
                    EnumerateResource(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_KEY);
                    break;
                case "enumeratesessions":
                    EnumerateResource(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_AUTH);
                    break;
                case "enumeratecounters":
                    EnumerateResource(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_COUNTER);
                    break;
                case "enumeratesessioncontext":
                    EnumerateResource(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_CONTEXT);
                    break;
                case "enumeratedaases":
                    EnumerateResource(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE.TPM_RT_DAA_TPM);
                    break;
                case "savestate":
                    SaveState();
                    break;
                case "forceclear":
                    ForceClear();
                    break;
                case "disableforceclear":
                    DisableForceClear();
                    break;
                case "resetdalock":
                    ResetDALock();
                    break;
                case "revoketrust":
                    RevokeTrust();
                    break;
                case "ownerclear":
                    OwnerClear();
                    break;
                case "disableownerclear":
                    DisableOwnerClear();
                    break;
                case "createrevocableek":
                    CreateRevocableEK();
                    break;
                case "createendorsementkeypair":
                    CreateEndorsementKeyPair();
                    break;
                case "takeownership":
                    TakeOwnership();
                    break;
                case "startup":
                    Startup((ushort)TPM_STARTUP_TYPE._TPM_STARTUP_TYPE.TPM_ST_CLEAR);
                    break;
                case "startupstate":
                    Startup((ushort)TPM_STARTUP_TYPE._TPM_STARTUP_TYPE.TPM_ST_STATE);
                    break;
                case "continueselftest":
                    ContinueSelfTest();
                    break;
                case "selftestfull":
                    SelfTestFull();
                    break;
                case "gettestresult":
                    GetTestResult();
                    break;
                case "physicalpresence":
                    PhysicalPresence();
                    break;
                case "physicalenable":
                    PhysicalEnable();
                    break;
                case "physicaldisable":
                    PhysicalDisable();
                    break;
                case "ownerenable":
                    OwnerEnable();
                    break;
                case "ownerdisable":
                    OwnerDisable();
                    break;
                case "physicalsetdeactivated":
                    // TPM_CONSTANT.TRUE deactivates and FALSE activates, so one method serves both
                    // physicalsetdeactivated and physicalsetactivated.
                    PhysicalSetDeactivated(TPM_CONSTANT.TRUE);
                    break;
                case "physicalsetactivated":
                    PhysicalSetDeactivated(TPM_CONSTANT.FALSE);
                    break;
                case "setoperatorauth":
                    SetOperatorAuth();
                    break;
                case "getstclearflags":
                    GetStClearFlags();
                    break;
                case "getpermanentflags":
                    GetPermanentFlags();
                    break;
                case "getdainfo":
                    GetDAInfo();
                    break;
                case "pcrread":
                    PCRRead();
                    break;
                case "pcrreadall":
                    PCRReadAll();
                    break;
                case "extendrandomly":
                    ExtendRandomly();
                    break;
                case "extendrandomlyallpcrs":
                    ExtendRandomlyAllPcrs();
                    break;
                case "createwrapkey":
                    CreateWrapKey();
                    break;
                case "getrandom":
                    GetRandom();
                    break;
                case "stirrandom":
                    StirRandom();
                    break;
                default:
                    System.Console.WriteLine("Invalid command");
                    return false;
            }

            return true;
        }

        /// <summary>
        /// Prints exitString and exits
        /// </summary>
        /// <param name="exitString"></param>
        public static void ExitCLI(string exitString)
        {
            System.Console.WriteLine(exitString);
            System.Environment.Exit(ErrorHandler.EXITCODE_SUCCESS);
        }

       

        
        /// <summary>
        /// Reads TPM_CAP_VERSION_INFO and prints firmware, revision, spec level, errata and vendor
        /// ID; a non-zero status prints the code and returns before any field is read.
        /// </summary>
        public static void TPMInfo()
        {
            TPM_CAP_VERSION_INFO result;
            TPM_VERSION_INFO verinfo;

            _status = _tpmAdmin.GetTPMVersionInfo(out result);
            if (_status != 0)
            {
                System.Console.WriteLine("TPM_GetCapability: " + Common.ReturnCodeOutput(_status));
                return;
            }

            string fwVersion = "N/A";
            if (result.VendorSpecificSize == 8)
            {
                ushort[] fwVersionParts = result.VendorSpecific.ToUInt16Array();
                fwVersion = fwVersionParts[0] + "." + fwVersionParts[1] + "." + fwVersionParts[2] + "." + fwVersionParts[3];
            }

            verinfo.Version = result.Version;
            verinfo.SpecLevel = result.SpecLevel;
            verinfo.ErrataRev = result.ErrataRev;
            verinfo.VendorSpecificFwVersion = fwVersion;
            verinfo.TpmVendorID = result.TpmVendorID;

            // The vendor ID bytes are decoded as ASCII text and printed as they are.
            System.Console.WriteLine("=========== TPM INFO =========== \n\n" +
                "FW Version:           " + fwVersion +
                "\nRevision Version:     " + verinfo.Version.Major + "." + verinfo.Version.Minor + "." +
                verinfo.Version.RevMajor + "." + verinfo.Version.RevMinor +
                "\nSpec level supported: " + verinfo.SpecLevel +
                "\nErrata Version:       " + verinfo.ErrataRev +
                "\nTPM Vendor ID:        " + Encoding.ASCII.GetString(verinfo.TpmVendorID) + "\n");
        }

        /// <summary>
        /// The capability singleton is fetched here, not in the constructor, so the figures reflect
        /// what it holds when this command runs.
        /// </summary>
        public static void TPMCapabilities()
        {
            System.Console.WriteLine("=========== TPM Capabilities =========== \n\n");
            _tpmCapability = TpmCapability.GetInstance();

            System.Console.WriteLine("PCR Number:                       " + _tpmCapability.PCRNum +
                                        "\nMax supported Auth Sessions:      " + _tpmCapability.MaxAuthsess +
                                        "\nMax supported Transport Sessions: " + _tpmCapability.MaxTransess +
                                        "\nMax supported Counters:           " + _tpmCapability.MaxCounters +
                                        "\nMax supported 2048 keys:          " + _tpmCapability.MaxKeys +
                                        "\nMax supported DAA sessions:       " + _tpmCapability.MaxDAAsess +
                                        "\nMax supported input buffer size:  " + _tpmCapability.MaxBufferSize +
                                        "\nMax supported family rows:        " + _tpmCapability.MaxFamilyRows +
                                        "\nMax supported delegate rows:      " + _tpmCapability.MaxDelegateRows +
                                        "\n");
        }

        public static void TPMState()
        {
            System.Console.WriteLine("=========== TPM State =========== \n\n");
            _tpmCapability = TpmCapability.GetInstance();

            // Each line pairs a loaded count with an available count, for example 2/3 for auth
            // sessions, and every figure is read from _tpmAdmin.
            System.Console.WriteLine("Mode of operation:                 " + _tpmAdmin.TpmState(true) +
                                        "\nLoaded/avail. auth sessions:       " + _tpmAdmin.GetLoadedSessions.Loaded + "/" +
                                        _tpmAdmin.GetAvailableAuthSessions + "\n" +
                                        "Loaded/avail. transport sessions:  " + _tpmAdmin.GetLoadedTransports.Loaded + "/" +
                                        _tpmAdmin.GetAvailableTransportSessions + "\n" +
                                        "Loaded/avail. counters:            " + _tpmAdmin.GetLoadedCounters.Loaded + "/" +
                                        _tpmAdmin.GetAvailableCounters + "\n" +
                                        "Loaded/avail. keys:                " + _tpmAdmin.GetLoadedKeys.Loaded + "/" +
                                        _tpmAdmin.GetAvailableKeys + "\n" +
                                        "Loaded/avail. DAAses:              " + _tpmAdmin.GetDAATPM.Loaded + "/" +
                                        _tpmAdmin.GetAvailableDAA + "\n" +
                                        "Loaded/avail. session context:     " + _tpmAdmin.GetLoadedContext.Loaded
                                        + "/" +
                                        _tpmAdmin.GetAvailabeContext +
                                        "\n");
        }

        public static void TPMStartupEffects()
        {
            System.Console.WriteLine("=========== TPM Startup Effects =========== \n\n");
            // The startup effects value is formatted by Common.StartupEffectsOutput before it is
            // printed.
            System.Console.WriteLine(Common.StartupEffectsOutput(_tpmAdmin.GetStartUpEffects));
        }

        public static void SaveState()
        {
            _status = _tpmAdmin.SaveState();
            System.Console.WriteLine("TPM_SaveState: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Builds a raw TPM_Startup request and sends it through TpmGeneral, not through a service
        /// object, so the result is read from the response's own return code and _status is left
        /// unchanged.
        /// </summary>
        public static void Startup(ushort type)
        {
            TPM_StartupReq req = new TPM_StartupReq();
            TPM_StartupResp resp = new TPM_StartupResp();

            req.StartupType = type;

            TpmGeneral.SendTpmOrdinal(req, resp);
            System.Console.WriteLine("TPM_Startup: " + Common.ReturnCodeOutput(resp.ReturnCode));
        }

        public static void ContinueSelfTest()
        {
            // Sets the PkTpm flag in the shared admin config before the self-test call; the flag
            // stays set after the command.
            _tpmConfig.ConfAdmin.PkTpm = true;
            _status = _tpmAdmin.ContinueSelfTest();
            System.Console.WriteLine("TPM_ContinueSelfTest: " + Common.ReturnCodeOutput(_status));
        }

        public static void SelfTestFull()
        {
            // Same PkTpm setting as ContinueSelfTest, applied before the full self-test.
            _tpmConfig.ConfAdmin.PkTpm = true;
            _status = _tpmAdmin.SelfTestFull();
            System.Console.WriteLine("TPM_SelfTestFull: " + Common.ReturnCodeOutput(_status));
        }

        public static void GetTestResult()
        {
            byte[] outData;
            string meStatus = "N/A";
            _status = _tpmAdmin.GetTestResult(out outData);
            System.Console.WriteLine("TPM_GetTestResult: " + Common.ReturnCodeOutput(_status));
            // The result bytes are decoded only on success; at least four bytes are needed, byte 2
            // picks the ME or TPM decoder and byte 3 is the status they turn into text.
            if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                if ((outData != null) && (outData.Length > 3) && (outData[2] == (byte)ResultDataEnum.ME))
                {
                    meStatus = ME_STATUS.MeStatusOutput(outData[3]);
                }
                else if ((outData != null) && (outData.Length > 3) && (outData[2] == (byte)ResultDataEnum.TPM))
                {
                    meStatus = TPM_STATUS.TpmErrorOutput(outData[3]);
                }
                // The whole buffer is printed as hex next to the decoded text, which stays "N/A"
                // when the buffer is short or byte 2 matches neither kind.
                System.Console.WriteLine("TestResult: " + meStatus + " - " + HexEncoding.ToString(outData));
            }
        }

        /// <summary>
        /// Two physical presence calls are sent in a fixed order: first enabling the presence
        /// command, then asserting presence, since the TPM accepts the assertion only once the
        /// command is enabled; the second call runs even if the first one fails.
        /// </summary>
        public static void PhysicalPresence()
        {
            System.Console.WriteLine("TSC_PhysicalPresence: TPM_PHYSICAL_PRESENCE_CMD_ENABLE");
            _status = _tpmAdmin.PhysicalPresencePresent((ushort)TPM_PHYSICAL_PRESENCE._TPM_PHYSICAL_PRESENCE.TPM_PHYSICAL_PRESENCE_CMD_ENABLE);
            System.Console.WriteLine("TSC_PhysicalPresence: " + Common.ReturnCodeOutput(_status));
            System.Console.WriteLine("TSC_PhysicalPresence: TPM_PHYSICAL_PRESENCE_PRESENT");
            _status = _tpmAdmin.PhysicalPresencePresent((ushort)TPM_PHYSICAL_PRESENCE._TPM_PHYSICAL_PRESENCE.TPM_PHYSICAL_PRESENCE_PRESENT);
            System.Console.WriteLine("TSC_PhysicalPresence: " + Common.ReturnCodeOutput(_status));
        }

        public static void ForceClear()
        {
            // The success message is printed only when the return code is TPM_SUCCESS; other codes
            // are just shown.
            _status = _tpmAdmin.ForceClear(true);
            System.Console.WriteLine("TPM_ForceClear: " + Common.ReturnCodeOutput(_status));
            if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                System.Console.WriteLine("TPM is cleared \n");
            }
        }

        public static void DisableForceClear()
        {
            _status = _tpmAdmin.DisableForceClear();
            System.Console.WriteLine("DisableForceClear: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// The owner password is read as UTF-16LE bytes and hashed with SHA-1 into the 20-byte auth
        /// value; for example "ab" gives the bytes 61 00 62 00 before hashing, so the same text
        /// gives the same digest only with this encoding.
        /// </summary>
        public static void ResetDALock()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please enter owner password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());
            
            TPM_AUTHDATA ownerAuth = new TPM_AUTHDATA(sha1.ComputeHash(arrPasswd));
            // The digest reaches ResetLockValue only through the shared config, so it is stored
            // before the call and stays stored after it.
            _tpmConfig.ConfAdmin.OwnerAuthData = ownerAuth.AuthData;
            
            _status = _tpmAdmin.ResetLockValue();
            System.Console.WriteLine("TPM_ResetLockValue: " + Common.ReturnCodeOutput(_status));
            if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                System.Console.WriteLine("DA Lock has been reset \n");
            }
        }

        /// <summary>
        /// Dispatched by the name "revoketrust"; the EKReset password is hashed like the owner
        /// password and wrapped as a 20-byte TPM_NONCE, the size of a SHA-1 digest.
        /// </summary>
        public static void RevokeTrust()
        {
            byte[] password;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please EKReset password: ");
            password = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            TPM_NONCE EKResetAuth = new TPM_NONCE(sha1.ComputeHash(password));

            _status = _tpmReporting.RevokeTrust(EKResetAuth);
            System.Console.WriteLine("TPM_RevokeTrust: " + Common.ReturnCodeOutput(_status));
		}

        /// <summary>
        /// Uses the same password-to-nonce step as RevokeTrust, so the same password text later
        /// gives the same EKReset value for revoking.
        /// </summary>
        public static void CreateRevocableEK()
        {
            byte[] password;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please EKReset password: ");
            password = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            TPM_NONCE EKResetAuth = new TPM_NONCE(sha1.ComputeHash(password));

            _status = _tpmReporting.CreateRevocableEK(EKResetAuth);
            System.Console.WriteLine("TPM_CreateRevocableEK: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Takes no input; the result depends only on the TPM state and is printed as a return
        /// code.
        /// </summary>
        public static void CreateEndorsementKeyPair()
        {
            _status = _tpmReporting.CreateEndorsementKeyPair();
            System.Console.WriteLine("TPM_CreateEndorsementKeyPair: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Creates a storage key under the SRK handle with empty auth values and an empty key
        /// template; the SRK password digest is used only to open the OSAP session passed as the
        /// last argument.
        /// </summary>
        public static void CreateWrapKey()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please enter srk password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());
            
            byte[] passwordDigest = sha1.ComputeHash(arrPasswd);

            _status = _tpmStorage.CreateWrapKey(
                (uint)TPM_RESERVED_KEY_HANDLES._TPM_RESERVED_KEY_HANDLES.TPM_KH_SRK,
                new TPM_AUTHDATA(),
                new TPM_AUTHDATA(),
                new TPM_KEY12(),
                _tpmSession.CreateOSAPSrk(passwordDigest));

            System.Console.WriteLine("TPM_CreateWrapKey: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Asks for the handle list of one resource type through the handle capability area; every
        /// type, keys included, is parsed into a TPM_KEY_HANDLE_LIST and printed through its
        /// ToString.
        /// </summary>
        public static void EnumerateResource(TPM_RESOURCE_TYPE._TPM_RESOURCE_TYPE resType)
        {
            byte[] outData;
            _status = _tpmAdmin.GetCapability((uint)TPM_CAPABILITY_AREA._TPM_CAPABILITY_AREA.TPM_CAP_HANDLE, (uint)resType, out outData);
            // Any non-zero code prints the code and returns before the output bytes are parsed.
            if (_status != 0)
            {
                System.Console.WriteLine("EnumerateResource Failed , returncode =  " + Common.ReturnCodeOutput(_status));
                return;
            }

            TPM_KEY_HANDLE_LIST handleList = new TPM_KEY_HANDLE_LIST();
            handleList.ToObject(outData);

            // handleList was created just above, so this branch never runs; parse errors surface as
            // exceptions instead.
            if (handleList == null)
            {
                System.Console.WriteLine("EnumerateResource Failed ");
                return;
            }

            System.Console.WriteLine("Resource enumeration for " + Common.ResourceTypeOutput((uint)resType) + ": \n" +
                                    handleList);
        }

        /// <summary>
        /// The owner password digest is passed through the shared config like in ResetDALock and
        /// stays there after the call.
        /// </summary>
        public static void OwnerClear()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please enter owner password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            TPM_AUTHDATA ownerAuth = new TPM_AUTHDATA(sha1.ComputeHash(arrPasswd));
            _tpmConfig.ConfAdmin.OwnerAuthData = ownerAuth.AuthData;
            _status = _tpmAdmin.OwnerClear();
            System.Console.WriteLine("TPM_OwnerClear: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Same owner-auth step as OwnerClear, followed by the disable call.
        /// </summary>
        public static void DisableOwnerClear()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please enter owner password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());
            
            TPM_AUTHDATA ownerAuth = new TPM_AUTHDATA(sha1.ComputeHash(arrPasswd));
            _tpmConfig.ConfAdmin.OwnerAuthData = ownerAuth.AuthData;
            _status = _tpmAdmin.DisableOwnerClear();
            System.Console.WriteLine("TPM_DisableOwnerClear: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Reads two passwords in a fixed order, owner first and SRK second, and hashes each with
        /// SHA-1 over UTF-16LE bytes; the arrPasswd buffer is reused between them.
        /// </summary>
        public static void TakeOwnership()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();

            System.Console.WriteLine("Please enter owner password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            byte[] ownerDigest = sha1.ComputeHash(arrPasswd);

            System.Console.WriteLine("Please enter srk password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            byte[] srkDigest = sha1.ComputeHash(arrPasswd);


            // The SRK template sets only storage key usage and zero key flags; everything else is
            // left at the defaults of a new TPM_KEY.
            TPM_KEY srk = new TPM_KEY();
            srk.KeyUsage = (ushort)TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_STORAGE;
            srk.KeyFlags = 0;
            System.Console.WriteLine("Trying to TakeOwnership ... \n");
            TPM_KEY_GEN srkOut;
            _status = _tpmAdmin.TakeOwnership(ownerDigest, srkDigest, srk, out srkOut);

            System.Console.WriteLine("TPM_TakeOwnership: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Takes no password; the outcome depends on physical presence already being asserted, for
        /// example by the PhysicalPresence command.
        /// </summary>
        public static void PhysicalEnable()
        {
            _status = _tpmAdmin.PhysicalEnable();
            System.Console.WriteLine("TPM_PhysicalEnable: " + Common.ReturnCodeOutput(_status));
        }

        public static void PhysicalDisable()
        {
            _status = _tpmAdmin.PhysicalDisable();
            System.Console.WriteLine("TPM_PhysicalDisable: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Enables through SetCapability with owner auth, so the owner digest is stored in config
        /// before the call.
        /// </summary>
        public static void OwnerEnable()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please enter owner password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            TPM_AUTHDATA ownerAuth = new TPM_AUTHDATA(sha1.ComputeHash(arrPasswd));
            _tpmConfig.ConfAdmin.OwnerAuthData = ownerAuth.AuthData;
            _status = _tpmAdmin.TPMEnableUsingSetCapabilityWithAuth();
            System.Console.WriteLine("EnableTPM: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Mirror of OwnerEnable: stores the owner digest in config, then disables through
        /// SetCapability.
        /// </summary>
        public static void OwnerDisable()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();
            System.Console.WriteLine("Please enter owner password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            TPM_AUTHDATA ownerAuth = new TPM_AUTHDATA(sha1.ComputeHash(arrPasswd));
            _tpmConfig.ConfAdmin.OwnerAuthData = ownerAuth.AuthData;
            _status = _tpmAdmin.TPMDisableUsingSetCapabilityWithAuth();
            System.Console.WriteLine("DisableTPM: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// The state byte is printed as text by Common.TpmBoolOutput next to the return code, so
        /// the output shows which direction was asked for.
        /// </summary>
        public static void PhysicalSetDeactivated(byte state)
        {
            _status = _tpmAdmin.PhysicalSetDeactivated(state);
            System.Console.WriteLine("TPM_PhysicalSetDeactivated (state = " + Common.TpmBoolOutput(state) + "): " +
                                        Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Unlike the owner commands, the operator digest is passed straight to the call and is not
        /// stored in config.
        /// </summary>
        public static void SetOperatorAuth()
        {
            byte[] arrPasswd;
            SHA1 sha1 = new SHA1CryptoServiceProvider();

            System.Console.WriteLine("Please enter operator password: ");
            arrPasswd = Encoding.Unicode.GetBytes(System.Console.ReadLine());

            byte[] operatorDigest = sha1.ComputeHash(arrPasswd);

            _status = _tpmAdmin.SetOperatorAuth(operatorDigest);

            System.Console.WriteLine("TPM_SetOperatorAuth: " + Common.ReturnCodeOutput(_status));
        }

        public static void GetStClearFlags()
        {
            TpmOrdinals.DataStructure.TPM_STCLEAR_FLAGS stClearFlags;
            // The return code is kept in _status but not printed; the structure from the out
            // parameter is printed through its ToString.
            _status = _tpmAdmin.GetTPM_STCLEAR_FLAGS(out stClearFlags);
            System.Console.WriteLine("TPM_STCLEAR_FLAGS:\n " + stClearFlags);
        }

        public static void GetPermanentFlags()
        {
            TpmOrdinals.DataStructure.TPM_PERMANENT_FLAGS permFlgs;
            _status = _tpmAdmin.GetTPM_PERMANENT_FLAGS(out permFlgs);
            System.Console.WriteLine("GetTPM_PERMANENT_FLAGS:\n " + permFlgs);
        }

        public static void GetDAInfo()
        {
            // The DA info is read from a property on the admin service, so no return code is
            // stored or printed.
            TPM_DA_INFO daInfo = _tpmAdmin.GetDAInfo;
            System.Console.WriteLine("DAInfo :\n " + daInfo);
        }

        public static void PCRRead()
        {
            // The prompt names 0-23, but no range check happens here; text that is not a number
            // makes Convert.ToUInt32 throw, which Main catches and reports as a general error.
            System.Console.WriteLine("Please enter index of the PCR to be read [0-23]: ");
            uint readPCR = Convert.ToUInt32(System.Console.ReadLine());

            TPM_DIGEST pcrValue;

            _status = _tpmReporting.ReadPCR(readPCR, out pcrValue);
            // The PCR value is printed only on success, while the return code line is printed in
            // every case.
            if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                System.Console.WriteLine("PCR #" + readPCR + " = " + pcrValue.ToString());
            }

            System.Console.WriteLine("TPM_PCRRead: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// The config PCR array is first reset to TPM_NUM_PCR initial entries with no startup
        /// types; ReadAllPCRs then fills that array, and the loop prints from it, so the reset must
        /// come first.
        /// </summary>
        public static void PCRReadAll()
        {
            _tpmConfig.ConfReporting.PcrValues = TpmReporting.GetPCRValuesInitial(TPM_CONSTANT.TPM_NUM_PCR, new TPM_STARTUP_TYPE._TPM_STARTUP_TYPE[0]);
            _tpmReporting.ReadAllPCRs();
            for (int i = 0; i < TPM_CONSTANT.TPM_NUM_PCR; i++)
            {
                System.Console.WriteLine("PCR #" + i + " = " + HexEncoding.ToString(_tpmConfig.ConfReporting.PcrValues[i].Digest));

            }
        }

        /// <summary>
        /// Reads the PCR, extends it with random data, and reads it again only if the extend
        /// succeeded, so both values are shown around one extend.
        /// </summary>
        public static void ExtendRandomly()
        {
            System.Console.WriteLine("Please enter index of the PCR to be extend [0-23]: ");
            uint incrPCR = Convert.ToUInt32(System.Console.ReadLine());

            TPM_DIGEST pcrValue;

            _status = _tpmReporting.ReadPCR(incrPCR, out pcrValue);

            if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                System.Console.WriteLine("Before TPM_Extend, PCR #" + incrPCR + " = " + pcrValue.ToString());
            }

            // The extend result is kept apart from _status, because the reads before and after
            // overwrite _status; the final line prints the extend result.
            uint extendStatus = _tpmReporting.ExtendRandomly(incrPCR);

            if (extendStatus == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                _status = _tpmReporting.ReadPCR(incrPCR, out pcrValue);
                if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
                {
                    System.Console.WriteLine("After TPM_Extend, PCR #" + incrPCR + " = " + pcrValue.ToString());
                }
            }

            System.Console.WriteLine("TPM_Extend: " + Common.ReturnCodeOutput(extendStatus));

        }

        /// <summary>
        /// The count is read as unsigned; a negative or non-numeric entry throws in
        /// Convert.ToUInt32 and is reported by Main.
        /// </summary>
        public static void GetRandom()
        {
            System.Console.WriteLine("Please enter the number of random byte you want: ");
            uint bytesNum = Convert.ToUInt32(System.Console.ReadLine());

            byte[] outData;
            _status = _tpmCrypto.GetRandom(bytesNum, out outData);

            System.Console.WriteLine("TPM_GetRandom: " + Common.ReturnCodeOutput(_status));
            if (_status == (uint)TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                // Prints the length of the returned buffer rather than the requested count, since
                // the TPM may return fewer bytes than asked for.
                System.Console.WriteLine(outData.Length + " random bytes: \n" + HexEncoding.ToString(outData));
            }
        }

        public static void StirRandom()
        {
            System.Console.WriteLine("Please enter the number of random byte you want to add to the RNG: ");
            uint bytesNum = Convert.ToUInt32(System.Console.ReadLine());

            // Passes the requested count together with an empty byte array; what goes into the RNG
            // is decided inside _tpmCrypto.StirRandom.
            _status = _tpmCrypto.StirRandom(bytesNum, new byte[0]);

            System.Console.WriteLine("TPM_StirRandom: " + Common.ReturnCodeOutput(_status));
        }

        /// <summary>
        /// Resets the config PCR array the same way as PCRReadAll before assigning random values;
        /// the fixed message is printed whatever the assignment did.
        /// </summary>
        public static void ExtendRandomlyAllPcrs()
        {
            _tpmConfig.ConfReporting.PcrValues = TpmReporting.GetPCRValuesInitial(TPM_CONSTANT.TPM_NUM_PCR, new TPM_STARTUP_TYPE._TPM_STARTUP_TYPE[0]);
            _tpmReporting.AssignRandomValuesToPCRs();
            System.Console.WriteLine("PCRs, for which it's possible given the current locality, were extended with random values");
        }

        /// <summary>
        /// Unlike the dispatched commands, exceptions here are caught and printed locally; if the
        /// driver status query throws, the device status is not queried.
        /// </summary>
        public static void GetTDDStatus()
        {
            try
            {
                TDDL_CONSTANT.DRIVER_STATUS driverStatus = pipe.GetDriverStatus();
                System.Console.WriteLine("Driver Status : " + driverStatus + "\n");
                TDDL_CONSTANT.DEVICE_STATUS deviceStatus = pipe.GetDeviceStatus();
                System.Console.WriteLine("Device Status : " + deviceStatus + "\n");
            }
            catch (Exception ex)
            {
                System.Console.WriteLine("Failed to get Driver status , " + ex.Message);
            }

        }

        /// <summary>
        /// The buffer and its length are sized from TPM_VERSION.Size(), and the length is passed by
        /// reference for the driver; the bytes are parsed into the version only on TDDL success.
        /// </summary>
        public static void GetTDDVersion()
        {
             TPM_VERSION version = new TPM_VERSION();

            uint length = version.Size();
            byte[] outData = new byte[length];
            uint ret =  pipe.GetCapability((uint)TDDL_CAPABILITY_AREA._TDDL_CAPABILITY_AREA.TDDL_CAP_VERSION, (uint)TDDL_CAPABILITY_AREA._TDDL_SUBCAP.TDDL_CAP_VER_DRV, outData, ref length);
            if (ret == (uint)TDDL_ERROR._TDDL_ERROR.TDDL_SUCCESS)
            {
                version.ToObject(outData);
                System.Console.WriteLine("Driver version : " + version);
            }
            else
            {
                // On failure the raw code is cast to the TDDL error enum, so a known value prints
                // its name and an unknown one prints its number.
                System.Console.WriteLine("Failed to get Driver Version , returncode = " + (TDDL_ERROR._TDDL_ERROR)ret);
            }
        }

        /// <summary>
        /// Sets the locality straight on the pipe with the typed index and prints the result as a
        /// TDDL error enum value; non-numeric input throws from Convert.ToUInt32.
        /// </summary>
        public static void SetLocality()
        {
            System.Console.WriteLine("Please enter index of locality to set to: ");
            uint locality = Convert.ToUInt32(System.Console.ReadLine());
            System.Console.WriteLine("SetLocality("+ locality + ") returned " + (TDDL_ERROR._TDDL_ERROR)pipe.SetLocality(locality));
        }

    }
}
