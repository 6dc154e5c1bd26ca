using System.Linq;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Request to create a revocable endorsement key.
    /// </summary>
    public class TPM_CreateRevocableEKReq : TPM_ORD_REQ
    {
        /// <summary>
        /// Nonce provided for external use
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private TPM_NONCE _antiReplay;

        /// <summary>
        /// The key parameters for the creation key Part2 : Capability Areas Section 5 defines correct input
        /// </summary>
        [Order(Order = 3)]
        [Sha1]
        private TPM_KEY_PARMS _keyInfo;

        /// <summary>
        /// * : 0 0x01 = generate new secret from TPM RNG 
        ///       0x00 = use input value to generate the secret (normal use)
        /// </summary>
        [Order(Order = 4)]
        [Sha1]
        private byte _generateReset;

        /// <summary>
        /// If generateReset == 0x00, AuthData for the new EKreset
        /// </summary>
        [Sha1]
        [Order(Order = 5)]
        private TPM_NONCE _inputEKreset;



        /// <summary>
        /// The reset flag starts at 0x00, so by default the supplied value is used to build the
        /// secret rather than a chip-generated one.
        /// </summary>
        public TPM_CreateRevocableEKReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateRevocableEK;
            _antiReplay = new TPM_NONCE();
            _keyInfo = new TPM_KEY_PARMS();
            _generateReset = 0x00;
            _inputEKreset = new TPM_NONCE();
        }

        public TPM_CreateRevocableEKReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateRevocableEK;
            _antiReplay = new TPM_NONCE();
            _keyInfo = new TPM_KEY_PARMS();
            _generateReset = 0x00;
            _inputEKreset = new TPM_NONCE();
        }

        public override string ToString()
        {
            return base.ToString()
                 + "AntiReplay: " + _antiReplay.ToString()
                 + "KeyInfo: " + _keyInfo.ToString()
                 + "GenerateReset: " + Common.TpmBoolOutput(_generateReset)
                 + "InputEKreset: " + _inputEKreset.ToString()
                 + Common.NEW_LINE;
        }

        public TPM_NONCE AntiReplay
        {
            get { return _antiReplay; }
            set { _antiReplay = value; }
        }

        public TPM_KEY_PARMS KeyInfo
        {
            get { return _keyInfo; }
            set { _keyInfo = value; }
        }

        public byte GenerateReset
        {
            get { return _generateReset; }
            set { _generateReset = value; }
        }

        public TPM_NONCE InputEKreset
        {
            get { return _inputEKreset; }
            set { _inputEKreset = value; }
        }
    }
}
