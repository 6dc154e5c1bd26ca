/*
 * Models the single-session OwnerSetDisable request, whose one operand is a disable-state byte.
 * Both constructors set the ordinal and start that byte at 0x00, and ToString appends the byte and
 * the base's first trailer to the base text.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Table 42
    /// </summary>
    public class TPM_OwnerSetDisableReq : TPM_ORD_REQ_AUTH1
    {
        [Order(Order=2.0)]
        [Sha1]
        private byte _disableState;

        #region Constructors
        public TPM_OwnerSetDisableReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerSetDisable;
            _disableState = 0x00;
        }
        public TPM_OwnerSetDisableReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerSetDisable;
            _disableState = 0x00;
        }
        #endregion

        public override string ToString()
        {
            // Reads _trailer1 from the single-session base directly, so it must not be null when
            // printing.
            return base.ToString() + "Disable state " + Common.ValueOutput(_disableState) + Common.NEW_LINE +
                   "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
        }

        #region Public Properties
        public byte DisableState
        {
            get { return _disableState; }
            set { _disableState = value; }
        }
        #endregion
    }
}
