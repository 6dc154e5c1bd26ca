using System;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Ordinal for TPM StirRandom Response.
    /// </summary>
    public class TPM_StirRandomResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Constructor, initialize default members with TPM response header.
        /// </summary>
        public TPM_StirRandomResp()
        {
            // This response adds no fields of its own, so its wire form is only the base response;
            // the ordinal is set the same way in both constructors.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_StirRandom;
        }
        /// <summary>
        /// Constructor, initialize default members with specified TPM response header.
        /// </summary>
        /// <param name="header">The TPM response header.</param>
        public TPM_StirRandomResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_StirRandom;
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_StirRandomResp data.</returns>
        public override string ToString()
        {
            // This override only forwards to the base response's text.
            return base.ToString();
        }
    }
}
