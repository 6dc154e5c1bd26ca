namespace TpmOrdinals.DataEnum
{
    /// <summary>
    /// Tag Definitions
    /// 
    /// TPM_TAG_RQU_COMMAND       Command has no authentication
    /// TPM_TAG_RQU_AUTH1_COMMAND Command has one authentication area
    /// TPM_TAG_RQU_AUTH2_COMMAND Command has two authentication areas
    /// TPM_TAG_RSP_COMMAND       Response has no authentication
    /// TPM_TAG_RSP_AUTH1_COMMAND Response has one authentication area
    /// TPM_TAG_RSP_AUTH2_COMMAND Response has two authentication areas
    /// 
    /// </summary>
    public class TPM_TAG
    {
        /// <summary>
        /// Request tags run from 0xC1 to 0xC3 and response tags from 0xC4 to 0xC6, each with zero,
        /// one or two auth areas.
        /// </summary>
        public enum _TPM_TAG : ushort
        {
            TPM_TAG_RQU_COMMAND = 0xC1,
            TPM_TAG_RQU_AUTH1_COMMAND = 0xC2,
            TPM_TAG_RQU_AUTH2_COMMAND = 0xC3,
            TPM_TAG_RSP_COMMAND = 0xC4,
            TPM_TAG_RSP_AUTH1_COMMAND = 0xC5,
            TPM_TAG_RSP_AUTH2_COMMAND = 0xC6,
        }
    }
}
