/*
 * Holds the unauthenticated response to TPM_ORD_RevokeTrust, which has no body fields. Each
 * constructor only sets the ordinal; the header variant first hands its header to the base.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    ///  Ordinal: TPM_ORD_RevokeTrust
    /// </summary>
    public class TPM_RevokeTrustResp : TPM_ORD_RESP
    {
        public TPM_RevokeTrustResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_RevokeTrust;
        }

        public TPM_RevokeTrustResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_RevokeTrust;
        }
    }
}
