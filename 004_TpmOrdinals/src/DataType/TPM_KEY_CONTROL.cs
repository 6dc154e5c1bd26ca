/*
 * Defines one key control flag, owner evict, as bit 0 of a uint.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_KEY_CONTROL
    {
        public enum _TPM_KEY_CONTROL : uint
        {
            TPM_KEY_CONTROL_OWNER_EVICT = 0x00000001
        }
    }
}
