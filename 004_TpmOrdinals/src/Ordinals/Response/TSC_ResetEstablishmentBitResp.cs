/*
 * Response class for the TSC ResetEstablishmentBit ordinal with no fields of its own beyond the
 * plain response base; both constructors only set that ordinal.
 */
using TpmOrdinals.DataStructure; 

namespace TpmOrdinals.Ordinals.Response
{
    public class TSC_ResetEstablishmentBitResp : TPM_ORD_RESP
    {
        #region Constructors
        public TSC_ResetEstablishmentBitResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_ResetEstablishmentBit;
        }
        public TSC_ResetEstablishmentBitResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TSC_ORD_ResetEstablishmentBit;
        }
        #endregion
    }
}
