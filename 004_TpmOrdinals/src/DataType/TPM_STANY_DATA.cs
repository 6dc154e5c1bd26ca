using TpmOrdinals.Utils;

namespace TpmOrdinals.DataType
{
    /// <summary>
    /// Members run from 1 to 6 with no zero member, so default(_TPM_STANY_DATA) matches none of the
    /// names.
    /// </summary>
    public class TPM_STANY_DATA
    {
        /// <summary>
        /// Indicates the structural type.
        /// </summary>
        public enum _TPM_STANY_DATA:uint {
            /// <summary>
            /// state save blob is a session blob 
            /// </summary>
	        TPM_AD_CONTEXTNONCESESSION 	= 0x00000001,  
            TPM_AD_AUDITDIGEST			= 0x00000002,	
	        TPM_AD_CURRENTTICKS		= 0x00000003,		
	        TPM_AD_CONTEXTCOUNT		= 0x00000004,		
	        TPM_AD_CONTEXTLIST			= 0x00000005,		
	        TPM_AD_SESSIONS			= 0x00000006,		
        }
    }
}
