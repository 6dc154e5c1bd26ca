using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_PhysicalDisableResp; it has no fields beyond the base response.
    /// </summary>
    public class TPM_PhysicalDisableResp : TPM_ORD_RESP
    {
        public TPM_PhysicalDisableResp()
            : base()
        {
            this._ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalDisable;
        }

        public TPM_PhysicalDisableResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalDisable;
        }
    }
}
