using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using System.Security.Cryptography;
using TpmOrdinals.Ordinals.Response;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Vendor Specific VEN_GetContextInfo Request Structure
    /// </summary>
    /// 1. TPM_HEADER
    public class TPM_VEN_GetContextInfoReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Defualt Constructor
        /// </summary>
        public TPM_VEN_GetContextInfoReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetContextInfo;
        }

        /// <summary>
        /// Constructor that only sets the Header
        /// </summary>
        /// <param name="header"></param>
        public TPM_VEN_GetContextInfoReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetContextInfo;
        }

        /// <summary>
        /// ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            return base.ToString();
        }
    }
}
