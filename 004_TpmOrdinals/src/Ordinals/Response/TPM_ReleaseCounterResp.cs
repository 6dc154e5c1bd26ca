/*
 * Holds the one-authorization response to TPM_ORD_ReleaseCounter, which has no body fields. The
 * constructors only set the ordinal, and ToString is inherited unchanged.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_ReleaseCounter
    /// 
    ///  Release a monotonic counter for this session.
    ///  
    /// </summary>
    public class TPM_ReleaseCounterResp : TPM_ORD_RESP_AUTH1
    {
        public TPM_ReleaseCounterResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounter;
        }

        /// <summary>
        /// Passes the header to the base before setting the ordinal.
        /// </summary>
        public TPM_ReleaseCounterResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseCounter;
        }
    }
}
