using System;
using System.Linq;

namespace TpmOrdinals.DataEnum
{
    /// <summary>
    /// ME_ERROR has the same value, 0x04, as _ME_STATUS.STATUS_WAIT_ERROR. Passing it to
    /// MeStatusOutput therefore gives "STATUS_WAIT_ERROR (0x4)", and the name ME_ERROR never
    /// appears in the output.
    /// </summary>
    public class ME_STATUS
    {
        //0x00000004 	STATUS_WAIT_ERROR 	Indicates a generic application error when using a core OS service.
        public const Byte ME_ERROR = 0x04;

        #region ME status output
        //ME status is used to show the result of an inspection command execution.
        //Type: 8 bit Hex decimal number
        public static string MeStatusOutput(Byte Value)
        {
            // Casting a byte to the enum never throws, even when no member has that value. Values
            // with no member keep their number: 0x21 through 0x7F, 0xAC through 0xAF, and anything
            // above 0xCE. The enum's ToString then prints that number in decimal, so 0x21 comes
            // out as "33 (0x21)".
            _ME_STATUS status = (_ME_STATUS)Value;
            // The "X" format gives uppercase hex with no leading zeros, so 0x0A becomes "A" and
            // 0xBF becomes "BF". The shown value is one or two digits, never the eight digits
            // written in the enum literals.
            string output = Value.ToString("X");
            // The enum turns into text by its member name, so renaming a member changes this
            // output. For 0x85 the result is "STATUS_INVALID_PARAMS (0x85)".
            return status + " (0x" + output + ")";
        }
        //CheckMeAllowed and CheckMeFeatureAllowed commands’ result should be compared with the ME_STATUS_SUCCESS data which is defined to 0x00000000 by default.
        #endregion

        #region The ME_STATUS enumeration contains the BRINGUP status defined in the ServicebusErrorCodes.h file.  It is used to report the status of the command execution.
        public enum _ME_STATUS : byte
        {
            //Success -- command was completed without error.
            STATUS_SUCCESS = 0X00000000,
            //Not used
            STATUS_DELETED = 0X00000001,
            //Not used
            STATUS_POOL_ERROR = 0X00000002,
            //Not used
            STATUS_PTR_ERROR = 0X00000003,
            //Semaphore/Event still have thread(s) waiting for it.
            STATUS_WAIT_ERROR = 0X00000004,
            //Size parameters don't make sense
            STATUS_SIZE_ERROR = 0X00000005,
            //Group pointer is NULL
            STATUS_GROUP_ERROR = 0X00000006,
            //No events present in event group
            STATUS_NO_EVENTS = 0X00000007,
            //Event group specified wait options that are invalid
            STATUS_OPTION_ERROR = 0X00000008,
            //Not used
            STATUS_QUEUE_ERROR = 0X00000009,
            //Not used
            STATUS_QUEUE_EMPTY = 0X0000000A,
            //Not used
            STATUS_QUEUE_FULL = 0X0000000B,
            //Not used
            STATUS_SEMAPHORE_ERROR = 0X0000000C,
            //no thread(s) suspended on semaphore when trying to get an instance, also used 
            //when a service uses response buffer that is not big enough
            STATUS_NO_INSTANCE = 0X0000000D,
            //bad pointers etc
            STATUS_THREAD_ERROR = 0X0000000E,
            //Priority not between 0 - 31
            STATUS_PRIORITY_ERROR = 0X0000000F,
            //bad thread pointer
            STATUS_START_ERROR = 0X00000010,
            //Thread still running, or other reasons
            STATUS_DELETE_ERROR = 0X00000011,
            //thread in wrong state to resume
            STATUS_RESUME_ERROR = 0X00000012,
            //threads can't suspend themselves
            STATUS_CALLER_ERROR = 0X00000013,
            //cannot suspend - other reasons
            STATUS_SUSPEND_ERROR = 0X00000014,
            //Not used
            STATUS_TIMER_ERROR = 0X00000015,
            //Not used
            STATUS_TICK_ERROR = 0X00000016,
            //Expiration routine activation error
            STATUS_ACTIVATE_ERROR = 0X00000017,
            //Invalid threshold
            STATUS_THRESH_ERROR = 0X00000018,
            //Something is fishy
            STATUS_SUSPEND_LIFTED = 0X00000019, 
            //Requested wait aborted
            STATUS_WAIT_ABORTED = 0X0000001A,
            //Wait abort failed
            STATUS_WAIT_ABORT_ERROR = 0X0000001B,
            //Not used
            STATUS_MUTEX_ERROR = 0X0000001C,
            //Service unavailable due to sticky error
            STATUS_NOT_AVAILABLE = 0X0000001D,
            //Attempt to put mutex when not owned
            STATUS_NOT_OWNED = 0X0000001E,
            //Inheritance not allowed for mutex
            STATUS_INHERIT_ERROR = 0X0000001F,
            //Attempt to start a time that is running
            STATUS_TIMER_RUNNING = 0X00000020,
            //ME Specific  General errors: client and service. For system specific errors, see kernel status above.
            //This indicates that the service called is not present in this TOC.
            STATUS_INVALID_FUNCTION = 0X00000080,
            //information provided to the service is in the wrong format, or otherwise not valid.
            STATUS_NOT_FOUND = 0X00000081,
            //calling client did not have the proper credentials to execute the service.
            STATUS_ACCESS_DENIED = 0X00000082,
            //The SCI/BIOS requested this client service. However, a security violation was detected and access to the HECI interface by this client is being denied.
            STATUS_INVALID_COMP_HANDLE = 0X00000083,
            //A failure occurred during service execution that was unexpected. This is the “what, me worry” error.
            STATUS_INVALID_ACCESS = 0X00000084,
            //One or more of the input parameters to the service is not supported.
            STATUS_INVALID_PARAMS = 0X00000085,
            //A Power Management event is already in progress, other requests may be rejected.
            STATUS_PM_EVENT_IN_PROGRESS = 0X00000086,
            //Indicates that an operation to write to a file or table was requested and the device or file system is write protected.
            STATUS_WRITE_PROTECTED = 0X00000087,
            //Service not ready        
            STATUS_NOT_READY = 0X00000088,
            //Service not supported        
            STATUS_NOT_SUPPORTED = 0X00000089,
            //Network busy        
            STATUS_NETWORK_BUSY = 0X0000008A,
            //Error in device hardware such as a CRC failure or Non-Existent Physical Address detected.
            STATUS_DEVICE_ERROR = 0X0000008B,
            //Backup memory address out of range
            STATUS_INVALID_ADDRESS = 0X0000008C,
            //Invalid command
            STATUS_INVALID_COMMAND = 0X0000008D,
            //Buffer overflow
            STATUS_STACK_OVER_FLOW = 0X0000008E,
            //Buffer too small
            STATUS_BUFFER_TOO_SMALL = 0X0000008F,
            //Not used
            STATUS_LOAD_ERROR = 0X00000090,
            //Invalid buffer
            STATUS_INVALID_BUFFER = 0X00000091,
            //Indicates service could not be completed, or facility does not respond.
            STATUS_NO_RESPONSE = 0X00000092,
            //This value is returned when no services are enqueued in a facility and a request is issued that requires a services enqueued, or when the deferral time specified in a request has elapsed. It can also indicate that a HW, or fabric fault has caused a time-out condition
            STATUS_TIMED_OUT = 0X00000093,
            //Indicates that a requested operation cannot be performed because the requested device or service has not been started.
            STATUS_NOT_STARTED = 0X00000094,
            //Indicates that a requested operation cannot be performed because the requested device or service has already been started.
            STATUS_ALREADY_STARTED = 0X00000095,
            //Indicates an internal protocol error that was detected.
            STATUS_PROTOCOL_ERROR = 0X00000096,
            //Mismatch or conflict in versions. This may occur either when forming the BPF, or in the OS or in the ME
            STATUS_INCOMPATIBLE_VERSION = 0X00000097,
            //A security violation was detected and the operation is being denied. It is used extensively in the implementation of the AMT client and server.
            STATUS_SECURITY_VIOLATION = 0X00000098,
            //A MEI/HMRFPO client/service authentication failed
            STATUS_AUTHENTICATION_FAIL = 0X00000099,
            //Invalid HECI client memory type
            STATUS_INVALID_MEM_TYPE = 0X0000009A,
            //Specified operation mode is not supported
            STATUS_MODE_NOT_SUPPORTED = 0X0000009B,
            //Requested resource is busy and unavailable
            STATUS_RESOURCE_BUSY = 0X0000009C,
            //Requested operation failed due to not enough available resources
            STATUS_OUT_OF_RESOURCES = 0X0000009D,
            //General failure
            STATUS_FAILURE = 0X0000009E,
            //Action is being queued for later processing
            STATUS_QUEUED = 0X0000009F,
            //Attempted to write flash beyond the allowed flash wear out limit
            STATUS_WEAR_OUT_VIOLATION = 0X000000A0,
            //Generic Error
            STATUS_GENERAL_ERROR = 0X000000A1,
            //SMBus is empty
            STATUS_SMB_EMPTY = 0X000000A2,
            //SMBus has no more entries
            STATUS_SMB_NO_MORE_ENTRIES = 0X000000A3,
            //Bus error
            STATUS_BUS_ERROR = 0X000000A4,
            //HW/FW components hash verification failed in FWUpdate CB
            STATUS_UPDATE_IMAGE_INVALID = 0X000000A5,
            //HECI client authentication failed in FWUpdate CB
            STATUS_UPDATE_AUTH_FAILED = 0X000000A6,
            //FWUpdate action is allowed
            STATUS_UPDATE_ALLOWED = 0X000000A7,
            //FWUpdate action is not allowed
            STATUS_UPDATE_NOT_ALLOWED = 0X000000A8,
            //Resource is locked
            STATUS_LOCKED = 0X000000A9,
            //Driver initialization failed in OEM component
            STATUS_NOT_INITIALIZED = 0X000000AA, 
            //End of file
            STATUS_END_OF_FILE = 0X000000AB,
            //Unable to update BIOS PKI with new or update request due to not enough space
            STATUS_NO_STORAGE_AVAILABLE = 0X000000B0, 
            //Error in Locking Info memory record in locking enabled mode
            STATUS_LOCKING_NOT_ALLOWED = 0X000000B1,  
            //Found unknown LAN fuse capabilities configurations
            STATUS_UNKNOWN_LAN_FUSE_CAPS = 0X000000B2,
            //Found unknown feature id in HECI message
            STATUS_INVALID_FEATURE_ID = 0X000000B3, 
            //Start petInfo message was rejected since PET transmit is disabled
            STATUS_PET_TRANSMIT_DISABLED = 0X000000B4,
            //MAX_KERB_DOMAIN_REACHED
            STATUS_MAX_KERB_DOMAIN_REACHED = 0X000000B5,
            //Update status HW SKU MISMATCH
            STATUS_UPDATE_MISMATCH_HW_SKU = 0X000000B6,
            //Update status FW SKU MISMATCH	
            STATUS_UPDATE_MISMATCH_FW_SKU = 0X000000B7,
            //Update status FW Version MISMATCH
            STATUS_UPDATE_MISMATCH_VERSION =  0X000000B8, 
            //Event is disabled via intel AMT configuration
            STATUS_EVENT_DISABLED_CONFIG = 0X000000B9,
            /// <summary>
            /// From 0xB9 the values rise one by one up to 0xCE with no gaps. These four members
            /// have no description, so MeStatusOutput can only show their names.
            /// </summary>
            STATUS_NOT_REGISTERED = 0X000000BA,
            STATUS_INVALID_EVENT  =     0X000000BB,
            STATUS_BAD_CONTEXT  =       0X000000BC,
            STATUS_NET_RESTART_NEEDED  =	0X000000BD,
            //no memory available that can satisfy the request.
            STATUS_OUT_OF_MEMORY = 0X000000BE, 
            STATUS_COUNTER_ROLLOVER =            0X000000BF, 
            STATUS_BLOB_INTEGRITY_FAILED  =      0X000000C0, //The Kerberos blob failed the integrity check.
            STATUS_BLOB_CONFIDENTIALITY_FAILED = 0X000000C1, // The Kerberos blob confidentiality failed.
            STATUS_BLOB_AR_FAILED  =	0X000000C2, // The Kerberos blob anti-replay failed.
            /// <summary>
            /// STATUS_PROCESSING and STATUS_REGISTERED do not describe failures. The same holds for
            /// STATUS_QUEUED and STATUS_UPDATE_ALLOWED earlier. A nonzero status is therefore not
            /// always an error; only STATUS_SUCCESS is zero.
            /// </summary>
            STATUS_PROCESSING =	  0X000000C3, // The requested operation is still processing
            STATUS_REGISTERED =	0X000000C4, // The requested operation is registered
            STATUS_EAC_NOT_PERMITTED = 0X000000C5, //The request is not permitted with this EAC, AMT-enable command was sent through EAC SoL 
            STATUS_EAC_NO_ASSOCIATION = 0X000000C6, // No Association between host ID and EAC-realm (greater-then: error, equal: successful)
            STATUS_AUDIT_FAIL = 0X000000C7,
            STATUS_DUPLICATED = 0X000000C8, //Record duplication with the storage    
            STATUS_IPP_INTERNAL_ERROR = 0X000000C9, //internal error within IPP module	
            STATUS_IPP_CORRUPTED_KEY = 0X000000CA, //unsuccessful key integrity check	
            STATUS_IPP_DATA_NOT_ALIGNED = 0X000000CB, //failure on Data alignment check	
            STATUS_IPP_OPERATION_ABORTED = 0X000000CC, //operation aborted from the task handler.
            STATUS_IPP_CACHE_CONVERTION_FAILED = 0X000000CD, // cache convertion failed
            /// <summary>
            /// This is the highest defined value. The underlying type is byte, so a new member must
            /// stay at 0xFF or below or the file will not compile, however many hex digits the
            /// literal is written with. Values must also stay unique: if two members share a value,
            /// the enum's ToString may return either name, and MeStatusOutput would stop being
            /// predictable.
            /// </summary>
            STATUS_IPP_EXPONENT_CHANGED = 0X000000CE, // attempting to replace the key with a key that has a different Public Exponent 
        }
        #endregion
    }
}
