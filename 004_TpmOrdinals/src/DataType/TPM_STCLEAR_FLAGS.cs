/*
 * Numbers five flag identifiers 1 to 5 in a uint enum. They are sequential indices, not separate
 * bits (3 equals 1 OR 2).
 */
namespace TpmOrdinals.DataType
{
    public class TPM_STCLEAR_FLAGS
    {
        public TPM_STCLEAR_FLAGS() {
		}

        public enum _TPM_STCLEAR_FLAGS : uint
        {
            TPM_SF_DEACTIVATED = 1,
            TPM_SF_DISABLEFORCECLEAR = 2,
            TPM_SF_PHYSICALPRESENCE = 3,
            TPM_SF_PHYSICALPRESENCELOCK = 4,
            TPM_SF_GLOBALLOCK = 5,
        }
    }
}
