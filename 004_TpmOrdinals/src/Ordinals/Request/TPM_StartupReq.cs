/*
 * Builds the TPM_Startup command. Both constructors stamp the Startup ordinal, whether or not a
 * header is passed in, and the caller sets the startup type through its property before sending.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Request for TPM_ORD_Startup; its only parameter is the startup type.
    /// </summary>
    public class TPM_StartupReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Order 2 places the startup type in the packed body, and Sha1 marks it as part of the
        /// parameter digest.
        /// </summary>
        [Order(Order = 2), Sha1()]
        private ushort _startupType;

        public TPM_StartupReq()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Startup;
        }
        public TPM_StartupReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Startup;
        }

        public override string ToString()
        {
            return base.ToString() +
                "Startup Type: " + Common.ValueOutput(_startupType) + Common.NEW_LINE;
        }

        public ushort StartupType
        {
            get { return _startupType; }
            set { _startupType = value; }
        }
    }
}
