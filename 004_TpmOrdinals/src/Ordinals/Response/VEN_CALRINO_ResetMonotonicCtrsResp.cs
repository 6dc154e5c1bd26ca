/*
 * Declares a response with no body fields and no ToString of its own. Its constructors only pass
 * through to the base and leave _ordinal as the base sets it.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class VEN_CALRINO_ResetMonotonicCtrsResp : TPM_ORD_RESP
    {
        public VEN_CALRINO_ResetMonotonicCtrsResp()
            : base()
        {
        }

        public VEN_CALRINO_ResetMonotonicCtrsResp(TPM_HEADER header)
            : base(header)
        {
        }
    }
}
