using TpmOrdinals.Utils;

namespace TpmOrdinals.DataType
{
    public class TPM_NV_INDEX
    {
        /// <summary>
        /// Special value that indicates that no index is defined. 
        /// </summary>
        public enum _TPM_NV_INDEX:uint
        {
            /// <summary>
            /// Every member has an explicit value, so listing order has no meaning. LOCK has all 32
            /// bits set.
            /// </summary>
            TPM_NV_INDEX_LOCK = 0xffffffff,
            TPM_NV_INDEX0 = 0x00000000, 
            
            TPM_NV_INDEX_DIR = 0x10000001,
            TPM_NV_INDEX_EKCert = 0x0000F000,		// EK Cert
            TPM_NV_INDEX_TPM_CC = 0x0000F001,		// TPM Component Cert
            TPM_NV_INDEX_PlatformCert = 0x0000F002,	// Platform Cert
            TPM_NV_INDEX_Platform_CC = 0x0000F003,	// Platform Component Cert
            TPM_NV_INDEX_TRIAL = 0x0000F004		    // Used internally by TPM as trial space
        }
    }

}
