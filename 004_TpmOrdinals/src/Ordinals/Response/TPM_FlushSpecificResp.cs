/*
 * Models a FlushSpecific response with no body fields: both constructors only set the ordinal, and
 * ToString prints the base header text.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_FlushSpecificResp : TPM_ORD_RESP
    {
        public TPM_FlushSpecificResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FlushSpecific;
        }

        public TPM_FlushSpecificResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FlushSpecific;
        }

        public override String ToString()
        {
            return base.ToString();
        }
    }
}
