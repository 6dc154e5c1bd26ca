/*
 * Response for DirWriteAuth: the header plus one authorization trailer from the base class.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_DirWriteAuthResp: TPM_ORD_RESP_AUTH1
    {
         public TPM_DirWriteAuthResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirWriteAuth;

        }
        public TPM_DirWriteAuthResp(TPM_HEADER  header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DirWriteAuth;

        }
        public override string ToString()
        {
            // A response that is only a header carries no trailer, so only the header part is
            // printed.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            
            return base.ToString() +
                "TRAILER AUTH1:" + _trailer1.ToString() + Utils.Common.NEW_LINE;
        }
    }
}
