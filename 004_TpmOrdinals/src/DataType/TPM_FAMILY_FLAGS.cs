/*
 * Two uint flag values on separate bits, so they can be combined with bitwise OR.
 */
namespace TpmOrdinals.DataType
{
    public class TPM_FAMILY_FLAGS
    {
    	#region Enums
    
        public enum _TPM_FAMILY_FLAGS : uint
        {
            TPM_DELEGATE_ADMIN_LOCK = 0x00000002,
            TPM_FAMFLAG_ENABLED = 0x00000001
        }
        #endregion
    }
}
