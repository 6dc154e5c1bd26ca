/*
 * Represents the TPM_SaveState response, which adds no fields to the plain response base; the
 * constructors only set the ordinal.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_SaveStateResp : TPM_ORD_RESP
    {
        public TPM_SaveStateResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveState;
        }

        public TPM_SaveStateResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SaveState;
        }
    }
}
