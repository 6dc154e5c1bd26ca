/*
 * Response for the temporary-deactivate command. It adds no fields beyond the single-auth response
 * base. Both constructors only fix the ordinal.
 */
namespace TpmOrdinals.Ordinals.Response
{
    using System;
    using DataType;
    using TpmOrdinals.Utils;

    /// <summary>
    /// TPM_SetTempDeactivated response wrapper
    /// </summary>
    public class TPM_SetTempDeactivatedResp : TPM_ORD_RESP_AUTH1
    {
        public TPM_SetTempDeactivatedResp()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetTempDeactivated;
        }

        public TPM_SetTempDeactivatedResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetTempDeactivated;
        }

        public override String ToString()
        {
            // A header-sized response has no trailer, so only the base text is returned.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString() +
                    "Trailer1 " + _trailer1.ToString() + Common.NEW_LINE;
        }
    }
}
