using System;

namespace TpmOrdinals.DataType
{
    /// <summary>
    /// TPM_AUTH_DATA_USAGE values
    /// <para />
    /// Recommended Minimum Flags for Key Auth
    /// TPM_ST_BIND   TPM_AUTH_ALWAYS
    /// TPM_ST_LEGACY TPM_AUTH_ALWAYS
    /// TPM_ST_IDENTITY. TPM_AUTH_NEVER MAY be allowed for AIKs under the control of a trusted process with a spotless record
    /// TPM_ST_SIGN      TPM_AUTH_PRIV_USE_ONLY
    /// TPM_ST_STORAGE   TPM_AUTH_PRIV_USE_ONLY 
    /// <para />
    /// </summary>
    public class TPM_AUTH_DATA_USAGE
    {
        /// <summary>
        /// The value 0x02 is skipped, so a cast from a raw byte may give a value that has no name.
        /// </summary>
        public enum _TPM_AUTH_DATA_USAGE : byte
        {
            TPM_AUTH_NEVER = 0x00,
            TPM_AUTH_ALWAYS = 0x01,
            TPM_AUTH_PRIV_USE_ONLY = 0x03,
        }
    }
}
