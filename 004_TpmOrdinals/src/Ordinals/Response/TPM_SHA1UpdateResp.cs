/*
 * Holds the SHA1Update response, which adds no fields and no trailer to TPM_ORD_RESP. It only
 * fixes the ordinal, and ToString returns the base text unchanged.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_SHA1UpdateResp : TPM_ORD_RESP
    {
        public TPM_SHA1UpdateResp()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Update;
        }

        public TPM_SHA1UpdateResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Update;
        }

        public override string ToString()
        {
            return base.ToString();
        }
    }
}
