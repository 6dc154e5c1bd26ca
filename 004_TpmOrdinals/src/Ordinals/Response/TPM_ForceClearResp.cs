using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_ForceClearResp
    /// </summary>
    public class TPM_ForceClearResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public TPM_ForceClearResp()
            : base()
        {
            // This response has no body fields. The ordinal is the only thing the constructors
            // set.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ForceClear;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_ForceClearResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ForceClear;
        }
    }
}
