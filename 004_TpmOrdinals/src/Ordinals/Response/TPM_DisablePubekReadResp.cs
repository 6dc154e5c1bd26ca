using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>  
    ///  Ordinal: TPM_ORD_DisablePubekRead
    /// 
    /// The TPM_DisablePubekRead command disables any future reading of the PUBEK. This command requires the TPM Owner authentication.
    ///  
    /// </summary>
    public class TPM_DisablePubekReadResp : TPM_ORD_RESP_AUTH1
    {
        public TPM_DisablePubekReadResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisablePubekRead;
        }

        public TPM_DisablePubekReadResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisablePubekRead;
        }

        public override String ToString()
        {
            // A size of 10 means a bare header with no trailer, which is an error reply, so the
            // trailer is left out.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString() + "Trailer " + this._trailer1.ToString() + Common.NEW_LINE;
        }
    }
}
