/*
 * Builds a request that carries only the vendor ordinal VEN_ORD_CALRINO_DeleteEK and has no body
 * fields. The header constructor passes its header to TPM_ORD_REQ first.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{    
    public class VEN_CALRINO_DeleteEKReq : TPM_ORD_REQ
    {
        #region Constructors
        public VEN_CALRINO_DeleteEKReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_CALRINO_DeleteEK;
        }

        public VEN_CALRINO_DeleteEKReq(TPM_HEADER header)
            : base(header)
        {         
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_CALRINO_DeleteEK;
        }
        #endregion
    }           
}
