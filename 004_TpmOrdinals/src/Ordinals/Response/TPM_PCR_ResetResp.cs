/*
 * Holds the PCR_Reset response, which adds no fields to TPM_ORD_RESP. Its constructors only set
 * the ordinal, and ToString appends a newline to the base text.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_PCR_ResetResp : TPM_ORD_RESP
    {
        public TPM_PCR_ResetResp()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PCR_Reset;
        }

        public TPM_PCR_ResetResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PCR_Reset;
        }

        public override string ToString()
        {
            return base.ToString() + Common.NEW_LINE;
        }
    }
}
