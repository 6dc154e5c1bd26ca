/*
 * Response class for ContinueSelfTest that adds no output fields to the plain response base; each
 * constructor only records the ContinueSelfTest ordinal.
 */
using TpmOrdinals.DataStructure; 

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ContinueSelfTestResp : TPM_ORD_RESP
    {
        #region Constructors
        public TPM_ContinueSelfTestResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ContinueSelfTest;
        }
        public TPM_ContinueSelfTestResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ContinueSelfTest;
        }
        #endregion
    }
}
