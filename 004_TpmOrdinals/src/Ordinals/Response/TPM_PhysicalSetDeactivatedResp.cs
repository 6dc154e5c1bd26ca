using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Represent TPM_PhysicalSetDeactivatedResp
    /// </summary>
    public class TPM_PhysicalSetDeactivatedResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Default constructor
        /// </summary>
        public TPM_PhysicalSetDeactivatedResp()
            : base()
        {
            // The ordinal is taken from the command-code enum, so this response stays matched to
            // its command.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalSetDeactivated;
        }

        /// <summary>
        /// Overload constructor. To set header.
        /// </summary>
        public TPM_PhysicalSetDeactivatedResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PhysicalSetDeactivated;
        }
    }
}
