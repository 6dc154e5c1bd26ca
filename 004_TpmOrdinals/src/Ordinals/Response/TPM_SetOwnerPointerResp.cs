using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_SetOwnerPointerResp
    /// </summary>
    public class TPM_SetOwnerPointerResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public TPM_SetOwnerPointerResp()
            : base()
        {
            // The ordinal is taken from the command-code enum and is set the same way in both
            // constructors.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerPointer;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_SetOwnerPointerResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SetOwnerPointer;
        }

        /// <summary>
        /// Override ToString method: for debugging
        /// </summary>
        public override string ToString()
        {
            // Both branches return only the header text, because this response has no body fields.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }

            return base.ToString();
        }
    }
}
