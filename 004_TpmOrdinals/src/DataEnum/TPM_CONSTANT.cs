using System;
using System.Text;
using System.IO;
using System.Security.Cryptography;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataEnum
{
    public class TPM_CONSTANT
    {


        #region constants
        /// <summary>
        /// These enums are never used in the constants shown here.
        /// </summary>
        public enum DURATION { SHORT, MEDIUM, LONG };
        /// <summary>
        /// Timeout A = TPM_SHORT_TIMEOUT
	    /// Timeout B = TPM_MEDIUM_TIMEOUT
	    /// Timeout C = TPM_LONG_TIMEOUT
        /// Timeout D (ST33ZP24) = Response time is 1ms 
        /// </summary>
        public enum TIS_TIME_OUT { TIMEOUT_A, TIMEOUT_B, TIMEOUT_C, TIMEOUT_D };

        public const byte TRUE = 0x01;
        public const byte FALSE = 0x00;
        public const byte ERROR = 0x01;
        public const byte SUCCESS = 0x00;


        /// <summary>
        /// Key and size limits in bytes unless named otherwise; NONCE_SIZE and DIGEST_SIZE are the
        /// 20-byte SHA-1 output.
        /// </summary>
        public const int MAX_LOADED_KEYS = 31;

        public const int AES128_KEY_SIZE = 16;
        public const int NONCE_SIZE = 20;
        public const int DIGEST_SIZE = 20;
        public const int TPM_COMMAND_ERROR_SIZE = 10;
        /// <summary>
        /// A bare header is 10 bytes: a 2-byte tag, a 4-byte size and a 4-byte ordinal or return
        /// code. A response of exactly this size carries no body.
        /// </summary>
        public const int TPM_HEADER_SIZE = 10;
        public const int TPM_TRAILER_RSP_SIZE = 41;
        public const int TPM_TRAILER_REQ_SIZE = 45;
        public const int TPM_HANDLE_SIZE = 4;

        /// <summary>
        /// The extra bytes ExecuteTransport adds around a wrapped command and its response.
        /// </summary>
        public const int TPM_EXECUTE_TRANSPORT_REQ_OVERHEAD = 59;
        public const int TPM_EXECUTE_TRANSPORT_RSP_OVERHEAD = 67;

        public const int TPM_Vendor_ID_Size = 4;
        public const uint TPM_Vendor_Specific32 = 0x00000400;
        public const byte TPM_Vendor_Specific8 = 0x80;

        public const uint TPM_Loop_Size = 10;
        public const uint TPM_Stress_Loop_Size = 250;
        


        /// <summary>
        /// Largest command or response buffer, in bytes; TpmVistaPipe.SubmitCommand uses the same
        /// 1112.
        /// </summary>
        public const int TPM_MAX_ORDINAL_SIZE = 1112;
        public const int TPM_MAX_GETRANDOM_WRAPPEDINTRANSPORT = 1031;
        public const int TPM_MAX_GETRANDOM = 1098;
        public const int TPM_MAX_STIRRANDOM = 256;

        public const int TPM_MAX_SEALED_DATA_RSAESOAEP_SHA1_MGF1 = 149;

        public const int TPM_MIN_COUNTERS = 4;
        public const int TPM_NUM_PCR = 24;
        public const int TPM_MIN_SESSION_LIST = 16;
        public const int TPM_MIN_SESSIONS = 3;
        public const int MAX_RNG_RETRIES = 100;


        /// <summary>
        /// Same value as TPM_NUM_PCR.
        /// </summary>
        public const int TPM_NUMBER_OF_PCRS = 24;
        public const int POINTER_SIZE_ON_64_BIT_PLATFORM = 8;

        #endregion

        #region restrictions/flags
        /// <summary>
        /// BIT SET TO 1 owner or a TPM OWNER delegation should set a TPM BIT 
        /// </summary>
        public const int TPM_DEL_OWNER_BITS = 0x00000001;
        /// <summary>
        /// A delegation with a TPM KEY BIT should set this bit to 1  
        /// </summary>
        public const int TPM_DEL_KEY_BITS = 0x00000002;
        /// <summary>
        /// A delegation that has the TPM KEY BIT set should also have this bit SET  
        /// </summary>
        public const int TPM_DELEGATE_ADMIN_LOCK_BIT = 0x00000002;

        /// <summary>
        /// Family is Enabled 
        /// Enable/disable the use of the this family
        /// delegation is currently enabled. 
        /// When enabling or disabling the delegation, the 
        /// command should set the familyFlags attribute of the TPM_FAMILY_TABLE_ENTRY 
        /// to the required state and 
        /// invalidate any delegations. 
        /// </summary>
        public const int TPM_FAMFLAG_ENABLED_BIT = 0x00000001;

        /// <summary>
        /// Value 0x00000003 is the two lowest bits together.
        /// </summary>
        public const int TPM_MAXIMUM_FAMILY_FLAGS = 0x00000003;


        /// <summary>
        /// Maximum value for owner delegation permissions
        /// </summary>
        public const int MAX_DELEGATE_OWNER_PERMISSIONS = 0x7FFFFFFF;

        /// <summary>
        /// Maximum value for key delegation permissions
        /// </summary>
        public const int MAX_DELEGATE_KEY_PERMISSIONS = 0x1FFFFFFF; //limit 29 bits

        /// <summary>
        /// TPM_NUM_FAMILY_TABLE_ENTRY_MIN (no fix 8) Minimum number of families for a TPM supporting delegations.
        /// </summary>
        public const int TPM_NUM_FAMILY_TABLE_ENTRY_MIN  = 8;

        /// <summary>
        /// (Delegate tables MINIMUM - no fix value 2  Minimum number of delegation entries.  
        /// </summary>
        public const int TPM_NUM_DELEGATE_TABLE_ENTRY_MIN = 2;



        #endregion

        #region misc flag

        /// <summary>
        /// 0x0000 RESTART -  restart a TPM shutdown or restart before the Host platform shuts down. 
        /// This is the value for a simple cold reboot.  
        /// </summary>
        public const byte RESTART = 0x00;

        /// <summary>
        /// 0x0003 STANDBY  Place a TPM in the standby state before the Host platform shuts down. 
        /// This may be a sleep state or hibernate state. 
        /// </summary>
        public const byte STANDBY = 0x03;

        /// <summary>
        /// 0x0004 HIBERNATE   Place the TPM in the deepest available sleep state before the Host platform hibernates. 
        /// </summary>
        public const byte HIBERNATE = 0x04;

        /// <summary>
        /// 0x0005 SHUTDOWN -Shutdown a TPM before the Host platform shuts down. This is sometimes misnamed as soft off.  
        /// It is also sometimes referred to as hard disable.  
        /// </summary>
        public const byte SHUTDOWN = 0x05;

        public const int SECOND_IN_MS = 1000; 

        #endregion

        #region AUTHDATA

        /// <summary>
        /// Each authdata property hashes the UTF-16 (Encoding.Unicode) bytes of a fixed word with
        /// SHA-1, giving a 20-byte secret. The same word always gives the same bytes, so these work
        /// as well-known test secrets. A new array is returned on each read.
        /// </summary>
        public static byte[] OPERATOR_AUTHDATA
        {
            get
            {
                SHA1CryptoServiceProvider sha1 = new SHA1CryptoServiceProvider();
                return sha1.ComputeHash(Encoding.Unicode.GetBytes("operator"));
            }
        }

        public static byte[] OWNER_AUTHDATA
        {
            get
            {
                SHA1CryptoServiceProvider sha1 = new SHA1CryptoServiceProvider();
                return sha1.ComputeHash(Encoding.Unicode.GetBytes("owner"));
            }
        }

        public static byte[] SRK_AUTHDATA
        {
            get
            {
                SHA1CryptoServiceProvider sha1 = new SHA1CryptoServiceProvider();
                return sha1.ComputeHash(Encoding.Unicode.GetBytes("srk"));
            }
        }

        public static byte[] EK_RESET_NONCE
        {
            get
            {
                SHA1CryptoServiceProvider sha1 = new SHA1CryptoServiceProvider();
                return sha1.ComputeHash(Encoding.Unicode.GetBytes("ek"));
            }
        }

        public const int LABEL_SIZE = 16;
        #endregion

        #region practical constant

        public const int CONTEXT_KEY_SIZE = 16;
        public const uint TPM_DIR_INDEX = 0x00000000;
        public const uint TPM_NV_INDEX_LOCK = 0xFFFFFFFF;
        public const uint TPM_NV_INDEX_DIR = 0x10000001;

        /// <summary>
        /// 48 indices of 256 bytes fill the 12288 bytes of MAX_NV_SPACE.
        /// </summary>
        public const uint MAX_NV_INDEX = 48; // 12288/256
        public const uint MAX_NV_SPACE = 12288;
        public const int MAX_NV_ENTRY = 512; 
        public const int MIN_NV_ENTRY = 1;

        /// <summary>
        /// Handling the case of limited write obtain from bit toggling the the high order byte
        /// </summary>
        /// <remarks>P. 17 : If the bit that is toggled is the high order bit of the high order
        ///byte in any index, then the TPM only dedicates the bit to that particular index
        ///in spite of a non-compliant setting of TPM_NV_PER.TPM_NV_PER_NO_OWNER_WRITE
        ///upon index creation.
        /// </remarks>
        public const uint TPM_MAX_NV_WRITE_NOOWNER = 64;
        #endregion

        #region Time constant
        /// <summary>
        /// Durations are in microseconds: 2 000 000 is 2 seconds, 600 000 000 is 600 seconds, which
        /// still fits in a uint.
        /// </summary>
        public const uint COMMAND_SHORT_DURATION = 2 * 1000000;
        public const uint COMMAND_MEDIUM_DURATION = 5 * 1000000;
        public const uint COMMAND_LONG_DURATION = 600 * 1000000;

        #endregion

        #region TPM_NV_ATTRIBUTE

        /// <summary>
        /// Each trailing comment gives the bit position of the attribute in the 32-bit permission
        /// word.
        /// </summary>
        public enum _NV_ATTRIBUTE : uint
        {
            /// <summary>Reads unlocked by TPM_GlobalLock</summary>
            TPM_NV_PER_READ_STCLEAR = 0x80000000, // 31
            /// <summary>Reads require TPM authorization</summary>
            TPM_NV_PER_AUTHREAD = 0x00040000, // 18
            /// <summary>Owner read</summary>
            TPM_NV_PER_OWNERREAD = 0x00020000, // 17
            /// <summary>PP read</summary>
            TPM_NV_PER_PPREAD = 0x00010000, // 16
            /// <summary>Writes signified by TPM_GlobalLock</summary>
            TPM_NV_PER_GLOBALLOCK = 0x00008000, // 15
            /// <summary>Unlocked by TPM_WriteLock</summary>
            TPM_NV_PER_WRITE_STCLEAR = 0x00004000, // 14
            /// <summary>Unlocked only by successful TPM_NV_DefineSpace</summary>
            TPM_NV_PER_WRITEDEFINE = 0x00002000, // 13
            /// <summary>Unlocked only by writing all N-byte of the NV index</summary>
            TPM_NV_PER_WRITEALL = 0x00001000, // 12
            /// <summary>Writes require TPM authorization, uses noOwnerNV value</summary>
            TPM_NV_PER_AUTHWRITE = 0x00000004, // 2
            /// <summary>Owner write</summary>
            TPM_NV_PER_OWNERWRITE = 0x00000002, // 1
            /// <summary>PP write</summary>
            TPM_NV_PER_PPWRITE = 0x00000001, // 0
        }

        #endregion 

        #region TPM Proof
        public static byte[] TPM_VENDOR_ID_CALRINO
        {
            get { return new byte[] { 0x49, 0x4E, 0x54, 0x43 }; } // 'I', 'N', 'T', 'C'
        }

        /// <summary>
        /// A shared, writable 20-byte array; any code that writes into it changes it for every
        /// user.
        /// </summary>
        public static byte[] TPM_PROOF = new byte[20];
        #endregion

        #region TPM File Path

        /// <summary>
        /// Computed once when the type is first used, and ends with a path separator.
        /// </summary>
        public static string SYSTEM32_PATH = System.Environment.SystemDirectory + "\\";
        public static string DRIVERS_PATH = SYSTEM32_PATH + "drivers" + "\\";

        #endregion

        #region Misc constant

        public static byte[] RSA_DEFAULT_EXPONENT
        {
            // The bytes 01 00 01 are the public exponent 65537, written big-endian.
            get { return new byte[] { 0x01, 0x00, 0x01 }; }
        }

        #endregion
    }
}
