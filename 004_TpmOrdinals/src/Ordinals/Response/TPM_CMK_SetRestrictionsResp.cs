/*
 * Authorized response for the CMK_SetRestrictions ordinal with no output parameters. Its text form
 * prints the trailer only when the response is longer than the header.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.Ordinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_CMK_SetRestrictionsResp : TPM_ORD_RESP_AUTH1
    {
        #region Initialization
        public TPM_CMK_SetRestrictionsResp()
        {
            // The ordinal comes from the command enum, not a parsed literal, and both constructors
            // assign it.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_SetRestrictions;
        }

        /// <summary>
        /// Initialize defaults and Ordinal (_ordinal) for the class.
        /// </summary>
        public TPM_CMK_SetRestrictionsResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_SetRestrictions;
        }
        #endregion

        #region Override
        public override string ToString()
        {
            // A Size equal to the header size means nothing follows the header, so the trailer is
            // left out of the text.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();
            return base.ToString() +
                   "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
        }
        #endregion
    }
}
