/*
 * Response for the reset ordinal, adding no fields beyond TPM_ORD_RESP. Each constructor only sets
 * the ordinal, the header one after base(header) runs.
 */
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ResetResp : TPM_ORD_RESP
    {
        #region Constructors
        public TPM_ResetResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Reset;
        }
        public TPM_ResetResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Reset;
        }
        #endregion
    }
}
