/*
 * Builds the TPM_GetTestResult request, which has no fields of its own; each constructor only sets
 * the ordinal, the second after the base takes the given header.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Request of command TPM_GetTestResult
    /// </summary>
    public class TPM_GetTestResultReq : TPM_ORD_REQ
    {
        public TPM_GetTestResultReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTestResult;
        }
        public TPM_GetTestResultReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTestResult;
        }
    }
}
