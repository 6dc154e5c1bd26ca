using TpmOrdinals.Utils;

namespace TpmOrdinals.DataType
{
    /// <summary>
    /// TPM_ALGORITHM_ID
    /// typedef UINT32 TPM_ALGORITHM_ID;
    /// // Constant values are
    ///	#define TPM_ALG_RSA 0x00000001
    ///	// reserved by IEEE  0x00000002
    ///	// reserved by IEEE  0x00000003
    ///	#define TPM_ALG_SHA 0x00000004
    ///	#define TPM_ALG_HMAC 0x00000005
    ///	#define TPM_ALG_AES128 0x00000006
    ///	#define TPM_ALG_MGF1 0x00000007
    ///	#define TPM_ALG_AES192 0x00000008 
    ///	#define TPM_ALG_AES256 0x00000009
    ///	#define TPM_ALG_XOR 0x0000000A
    /// </summary>
    public class TPM_ALGORITHM_ID
    {
        /// <summary>
        /// The value zero is kept outside the enum as a "no encryption" marker, so it is not a
        /// member of _TPM_ALGORITHM_ID.
        /// </summary>
        public const uint TPM_ALG_NO_ENC = 0x00000000;

        public enum _TPM_ALGORITHM_ID : uint
        {
            TPM_ALG_RSA = 0x00000001,
            /// <summary>
            /// The placeholders for 2 and 3 keep the reserved values named, so a cast from a wire
            /// value prints a name instead of a bare number.
            /// </summary>
            reserved = 0x00000002,
            reserved1 = 0x00000003,
            TPM_ALG_SHA = 0x00000004,
            TPM_ALG_HMAC = 0x00000005,
            TPM_ALG_AES128 = 0x00000006,
            TPM_ALG_MGF1 = 0x00000007,
            TPM_ALG_AES192 = 0x00000008,
            TPM_ALG_AES256 = 0x00000009,
            TPM_ALG_XOR = 0x0000000A
        }
    }
}
