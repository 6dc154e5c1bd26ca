/*
 * Nested ushort enums give the codes for encryption schemes, key usages and signature schemes.
 * Casting a member to ushort yields its listed code.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_KEY_USAGE
    {
    	#region Enums
        public enum _TPM_ENC_SCHEME : ushort
        {
            TPM_ES_NONE = 0x0001,
            TPM_ES_RSAESPKCSv15 = 0x0002,
            TPM_ES_RSAESOAEP_SHA1_MGF1 = 0x0003,
            TPM_ES_SYM_CTR = 0x0004,
            TPM_ES_SYM_OFB = 0x0005
        }

        public enum _TPM_KEY_USAGE : ushort
        {
            /// <summary>
            /// Usage codes run in order from 0x0010 to 0x0016 and stay clear of the two scheme
            /// enums, which both start at 0x0001 and overlap each other.
            /// </summary>
            TPM_KEY_SIGNING = 0x0010,
            TPM_KEY_STORAGE = 0x0011,
            TPM_KEY_IDENTITY = 0x0012,
            TPM_KEY_AUTHCHANGE = 0x0013,
            TPM_KEY_BIND = 0x0014,
            TPM_KEY_LEGACY = 0x0015,
            TPM_KEY_MIGRATE = 0x0016
        }

        public enum _TPM_SIG_SCHEME : ushort
        {
            TPM_SS_NONE = 0x0001,
            TPM_SS_RSASSAPKCS1v15_SHA1 = 0x0002,
            TPM_SS_RSASSAPKCS1v15_DER = 0x0003,
            TPM_SS_RSASSAPKCS1v15_INFO = 0x0004
        }
        #endregion
    }
}
