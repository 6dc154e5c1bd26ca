/*
 * A byte enum of locality flags with one bit per locality from zero (0x01) to four (0x10). It also
 * has three reserved high bits, and TPM_LOC_ALL (0x1F) is the OR of the five locality bits.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_LOCALITY_SELECTION
    {
        public enum _TPM_LOCALITY_SELECTION : byte
        {
            TPM_LOC_RESERVED128 = 0x80,
            TPM_LOC_RESERVED64 = 0x40,
            TPM_LOC_RESERVED32 = 0x20,
            TPM_LOC_FOUR = 0x10,
            TPM_LOC_THREE = 0x08,
            TPM_LOC_TWO = 0x04,
            TPM_LOC_ONE = 0x02,
            TPM_LOC_ZERO = 0x01,
            TPM_LOC_ALL = 0x1F,
        }
    }
}
