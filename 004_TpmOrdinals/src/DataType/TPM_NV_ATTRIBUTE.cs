/*
 * Lists NV attribute flags as a uint enum nested in an otherwise empty class. Each value is a
 * single bit, so several combine with bitwise OR; for example, TPM_NV_PER_OWNERREAD |
 * TPM_NV_PER_OWNERWRITE gives 0x00020002.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_NV_ATTRIBUTE
    {
        public TPM_NV_ATTRIBUTE() {
		}

        public enum _TPM_NV_ATTRIBUTE : uint
        {
            TPM_NV_PER_READ_STCLEAR = 0x80000000,
            TPM_NV_PER_AUTHREAD = 0x00040000,
            TPM_NV_PER_OWNERREAD = 0x00020000,
            TPM_NV_PER_PPREAD = 0x00010000,
            TPM_NV_PER_GLOBALLOCK = 0x00008000,
            TPM_NV_PER_WRITE_STCLEAR = 0x00004000,
            TPM_NV_PER_WRITEDEFINE = 0x00002000,
            TPM_NV_PER_WRITEALL = 0x00001000,
            TPM_NV_PER_AUTHWRITE = 0x00000004,
            TPM_NV_PER_OWNERWRITE = 0x00000002,
            TPM_NV_PER_PPWRITE = 0x00000001
        }
    }
}
