/*
 * Holds the unauthenticated response to TPM_ORD_Terminate_Handle, which has no body fields. The
 * constructors only set the ordinal.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    ///  Ordinal: TPM_ORD_Terminate_Handle
    /// </summary>
    public class TPM_Terminate_HandleResp : TPM_ORD_RESP
    {
        public TPM_Terminate_HandleResp()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Terminate_Handle;
        }

        public TPM_Terminate_HandleResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Terminate_Handle;
        }

        public override String ToString()
        {
            // The override adds nothing, so the output is the base header text alone.
            return base.ToString();
        }

    }
}
