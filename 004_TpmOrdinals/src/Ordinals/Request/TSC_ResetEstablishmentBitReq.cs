/*
 * Builds the unauthenticated TSC_ORD_ResetEstablishmentBit request, which has no body fields. Each
 * constructor only sets the ordinal; the header variant first passes its header to the base.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Ordinal: TSC_ORD_ResetEstablishmentBit
    /// </summary>
    public class TSC_ResetEstablishmentBitReq : TPM_ORD_REQ
    {
        public TSC_ResetEstablishmentBitReq()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_ResetEstablishmentBit;
        }

        public TSC_ResetEstablishmentBitReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_ResetEstablishmentBit;
        }
    }

   
}
