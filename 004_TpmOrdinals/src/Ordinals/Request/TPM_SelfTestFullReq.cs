/*
 * Builds the request for the full self-test command. Both constructors set the ordinal to
 * TPM_ORD_SelfTestFull, one of them also passing a header to the base, and the class adds no
 * fields of its own.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_SelfTestFullReq : TPM_ORD_REQ
    {
        public TPM_SelfTestFullReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SelfTestFull;
        }

        public TPM_SelfTestFullReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SelfTestFull;
        }
    }
}
