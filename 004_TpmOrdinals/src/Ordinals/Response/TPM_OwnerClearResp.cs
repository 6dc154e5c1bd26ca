/*
 * Response for OwnerClear: the header plus one authorization trailer.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_OwnerClearResp : TPM_ORD_RESP_AUTH1
    {
         public TPM_OwnerClearResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerClear;

        }

         public TPM_OwnerClearResp(TPM_HEADER header)
             : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerClear;

        }

        public override string ToString()
        {
            // A header-only response has no trailer, so only the base text is returned.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString() +
                "Trailer1 " + _trailer1.ToString() + Utils.Common.NEW_LINE;
        }
    }
}
