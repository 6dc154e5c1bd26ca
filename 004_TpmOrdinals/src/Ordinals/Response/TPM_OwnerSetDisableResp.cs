using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_OwnerSetDisableResp, it inherits TPM_ORD_RESP_AUTH1
    /// </summary>
    public class TPM_OwnerSetDisableResp : TPM_ORD_RESP_AUTH1
    {   
        /// <summary>
        /// Default constructor
        /// </summary>
        public TPM_OwnerSetDisableResp()
            : base()
        {
            // The ordinal is taken from the command-code enum and is set the same way in both
            // constructors.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerSetDisable;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_OwnerSetDisableResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerSetDisable;
        }

        /// <summary>
        /// Override ToString method: for debugging
        /// </summary>
        public override string ToString()
        {
            // For a header-only reply of 10 bytes there is no auth trailer to print.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }

            return base.ToString() + "Trailer1 " + this._trailer1 + Common.NEW_LINE;
        }
    }
}
