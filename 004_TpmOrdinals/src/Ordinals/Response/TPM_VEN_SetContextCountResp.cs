/*
 * Response for the vendor SetContextCount ordinal; it holds no fields beyond the base header.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_VEN_SetContextCountResp : TPM_ORD_RESP
    {
        public TPM_VEN_SetContextCountResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetContextCount;

        }

        public TPM_VEN_SetContextCountResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_SetContextCount;

        }

        /// <summary>
        /// No fields follow the header, so the base text is the full output.
        /// </summary>
        public override string ToString()
        {
            return base.ToString();
        }
    }
}
