/*
 * Represents the response for the TPM_ORD_SelfTestFull ordinal and adds no fields to its base;
 * both constructors only record that ordinal, and one also forwards a header.
 */
using TpmOrdinals;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_SelfTestFullResp : TPM_ORD_RESP
    {

        public TPM_SelfTestFullResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SelfTestFull;
        }

        public TPM_SelfTestFullResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SelfTestFull;
        }
    }
}
