using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_PhysicalEnableResp; it has no fields beyond the base response.
    /// </summary>
    public class TPM_PhysicalEnableResp : TPM_ORD_RESP
    {
        public TPM_PhysicalEnableResp()
            : base()
        {
            this._ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalEnable;
        }

        public TPM_PhysicalEnableResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalEnable;
        }
    }
}
