/*
 * Represents the TPM_NV_DefineSpace response, which adds no fields to the AUTH1 response base; the
 * constructors only set the ordinal.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_NV_DefineSpaceResp : TPM_ORD_RESP_AUTH1
    {
        public TPM_NV_DefineSpaceResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_DefineSpace;
        }
        public TPM_NV_DefineSpaceResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_DefineSpace;
        }

        public override String ToString()
        {
            // When only the header is present, the auth trailer is not printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString()
                + "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
        }
    }
}
