/*
 * Declares the two endorsement key type codes as 16-bit values.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_EK_TYPE
    {
        public enum _TPM_EK_TYPE : ushort
        {
            TPM_EK_TYPE_ACTIVATE = 0x0001,
            TPM_EK_TYPE_AUTH = 0x0002
        }
    }
}
