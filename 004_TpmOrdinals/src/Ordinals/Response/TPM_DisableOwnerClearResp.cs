/*
 * Authorized response for DisableOwnerClear that has no output parameters. It sets its ordinal
 * from the command enum and, in its text form, shows the trailer only when data follows the
 * header.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.Ordinals;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_DisableOwnerClearResp : TPM_ORD_RESP_AUTH1
    {
        #region Initialization
        public TPM_DisableOwnerClearResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableOwnerClear;
        }
        /// <summary>
        /// Initialize defaults and Ordinal (_ordinal) for the class.
        /// </summary>
        public TPM_DisableOwnerClearResp(TPM_HEADER header)
            : base(header)
        {
            // The ordinal is assigned after the header-based base constructor has run.
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DisableOwnerClear;
        }
        #endregion

        #region Override
        public override string ToString()
        {
            // When Size equals the header size, no trailer is printed.
            if(this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();
            return base.ToString() +
                "Trailer1 " + _trailer1.ToString() + Common.NEW_LINE;
        }
        #endregion
    }
}
