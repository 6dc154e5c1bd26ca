/*
 * Builds a RevokeTrust request with no authorization trailer. The only field after the header is
 * the EK reset nonce, which starts empty in both constructors.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_RevokeTrustReq : TPM_ORD_REQ
    {

        [Sha1]
        [Order(Order = 2)]
        private TPM_NONCE _ekReset;

        #region Download
        public TPM_RevokeTrustReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_RevokeTrust;
            // Starts as an empty nonce; callers assign the EK reset value through EKreset.
            _ekReset = new TPM_NONCE();

        }
        public TPM_RevokeTrustReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_RevokeTrust;
            _ekReset = new TPM_NONCE();

        }
        #endregion
        public override string ToString()
        {
            return base.ToString() +
                "EK reset " + _ekReset.ToString() + Utils.Common.NEW_LINE;
        }

        public TPM_NONCE EKreset
        {
            get
            {
                return _ekReset;
            }
            set
            {
                _ekReset = value;
            }
        }
    }
}
