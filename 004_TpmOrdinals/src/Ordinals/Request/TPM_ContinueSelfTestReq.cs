/*
 * Request for the continue-self-test ordinal with no fields beyond TPM_ORD_REQ. Each constructor
 * only sets the ordinal, the header one after base(header) runs.
 */
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ContinueSelfTestReq : TPM_ORD_REQ
    {
        #region Constructor
        public TPM_ContinueSelfTestReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ContinueSelfTest;
        }
        public TPM_ContinueSelfTestReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ContinueSelfTest;
        }
        #endregion
    }
}
