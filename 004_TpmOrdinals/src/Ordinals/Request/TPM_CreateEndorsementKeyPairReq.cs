/*
 * Builds the unauthenticated TPM_ORD_CreateEndorsementKeyPair request, which carries an
 * anti-replay nonce and the key parameters. Each constructor sets the ordinal and creates a fresh
 * empty nonce and parameter object. The header variant hands its header to the base first.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Ordinal: TPM_ORD_CreateEndorsementKeyPair
    /// </summary>
    public class TPM_CreateEndorsementKeyPairReq : TPM_ORD_REQ
    {

        /// <summary>
        /// Order numbers start at 2 here, as in the other ordinal classes, so a new field needs the
        /// next free number.
        /// </summary>
        [Order(Order = 2), Sha1]
        private TPM_NONCE _antiReplay;

        [Sha1, Order(Order = 3)]
        private TPM_KEY_PARMS _keyInfo;

        public TPM_CreateEndorsementKeyPairReq()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateEndorsementKeyPair;
            this._antiReplay = new TPM_NONCE();
            this._keyInfo = new TPM_KEY_PARMS();
        }

        public TPM_CreateEndorsementKeyPairReq(TPM_HEADER header) 
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateEndorsementKeyPair;
            this._antiReplay = new TPM_NONCE();
            this._keyInfo = new TPM_KEY_PARMS();
        }

        public override String ToString()
        {
            // Labels and values are joined with no separators except the final NEW_LINE.
            return base.ToString() + "Anti Replay " + this._antiReplay.ToString() + "Key Info " + this._keyInfo.ToString() + Common.NEW_LINE;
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

    }
}
