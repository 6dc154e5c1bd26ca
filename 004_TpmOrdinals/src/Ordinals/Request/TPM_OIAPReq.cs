using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Request for TPM_ORD_OIAP; it sends only the header and ordinal.
    /// </summary>
    public class TPM_OIAPReq : TPM_ORD_REQ
    {
        public TPM_OIAPReq()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OIAP;
        }
        public TPM_OIAPReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OIAP;
        }
    }
}
