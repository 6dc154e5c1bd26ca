namespace TpmOrdinals.DataType
{
    public class TPM_DA_STATE
    {
        /// <summary>
        /// A default-initialized value is 0, which reads as TPM_DA_STATE_INACTIVE.
        /// </summary>
        public enum _TPM_DA_STATE : uint
        {
            TPM_DA_STATE_ACTIVE = 0x00000001, // The anti-hammering logic in the TPM is active
            TPM_DA_STATE_INACTIVE = 0x00000000, // The anti-hammering logic in the TPM is inactive
        }
    }
}
