/*
 * Holds the ResetLockValue response, which has no body fields beyond the single authorization
 * trailer of TPM_ORD_RESP_AUTH1.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ResetLockValueResp : TPM_ORD_RESP_AUTH1
    {
        public TPM_ResetLockValueResp() : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ResetLockValue;
        }

        public TPM_ResetLockValueResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ResetLockValue;
        }

        public override string ToString()
        {
            // When only a header came back, the trailer holds nothing that was read, so it is left
            // out of the text.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();

            return base.ToString() + Common.NEW_LINE +
                "Trailer " + _trailer1.ToString() + Common.NEW_LINE;
        }
    }
}
