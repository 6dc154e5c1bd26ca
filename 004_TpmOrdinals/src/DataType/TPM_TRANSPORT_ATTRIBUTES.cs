/*
 * Bit-flag values for transport attributes; each flag uses its own bit, so flags can be combined.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataType
{
    public class TPM_TRANSPORT_ATTRIBUTES
    {
        public enum _TPM_TRANSPORT_ATTRIBUTES:uint
        {
            TPM_TRANSPORT_NOTHING = 0,        
	        TPM_TRANSPORT_ENCRYPT = 0x00000001,   
	        TPM_TRANSPORT_LOG = 0x00000002,		
	        TPM_TRANSPORT_EXCLUSIVE = 0x00000004
        }
    }

}
