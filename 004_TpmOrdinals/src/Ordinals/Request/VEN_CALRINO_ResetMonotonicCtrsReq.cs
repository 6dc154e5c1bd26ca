/*
 * Builds a request that carries only the vendor ordinal VEN_ORD_CALRINO_ResetMonotonicCtrs and has
 * no body fields. One constructor passes a header to TPM_ORD_REQ before setting the ordinal.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{    
    public class VEN_CALRINO_ResetMonotonicCtrsReq : TPM_ORD_REQ
    {
        #region Constructors
        public VEN_CALRINO_ResetMonotonicCtrsReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_CALRINO_ResetMonotonicCtrs;
        }

        public VEN_CALRINO_ResetMonotonicCtrsReq(TPM_HEADER header)
            : base(header)
        {    
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_CALRINO_ResetMonotonicCtrs;
        }
        #endregion
    }      
}
