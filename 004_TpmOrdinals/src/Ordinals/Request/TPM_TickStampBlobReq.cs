/*
 * Models the single-session TickStampBlob request: a key handle, an anti-replay nonce and the
 * digest to be stamped. Both constructors set the ordinal, key handle 0, and fresh nonce and
 * digest objects. ToString prints those three operands after the base text, without the trailer.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;
using System.Security.Cryptography;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Table 224
    /// </summary>
    /// <remarks>
    /// See 3 Pubic/Publicly Verifiable Time Stamp
    /// </remarks>
    public class TPM_TickStampBlobReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Unlike the nonce and digest, the key handle has no Sha1 mark, although Order 2.0 still
        /// ranks it first.
        /// </summary>
        [Order(Order = 2.0)]
        private uint _keyHandle;
        [Order(Order = 3.0)]
        [Sha1]
        private TPM_NONCE _antiReplay;
        [Order(Order = 4.0)]
        [Sha1]
        private TPM_DIGEST _digestToStamp;

        #region Constructors
        public TPM_TickStampBlobReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TickStampBlob;
            _keyHandle = 0;
            // Because these are fresh objects, the nonce and digest are non-null after
            // construction; the AntiReplay and DigestToStamp setters can still replace them with
            // any value.
            _antiReplay = new TPM_NONCE();
            _digestToStamp = new TPM_DIGEST();
        }
        public TPM_TickStampBlobReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_TickStampBlob;
            _keyHandle = 0;
            _antiReplay = new TPM_NONCE();
            _digestToStamp = new TPM_DIGEST();
        }
        #endregion

        public override string ToString()
        {
            return base.ToString() +
                   " KeyHandle: " + Common.ValueOutput(_keyHandle) + Common.NEW_LINE +
                   " AntiReplay: " + _antiReplay.ToString() + Common.NEW_LINE +
                   " DigestToStamp: " + _digestToStamp.ToString() + Common.NEW_LINE;
        }

        #region Public Properties
        public uint KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value; }
        }
        public TPM_NONCE AntiReplay
        {
            get { return _antiReplay; }
            set { _antiReplay = value; }
        }
        public TPM_DIGEST DigestToStamp
        {
            get { return _digestToStamp; }
            set { _digestToStamp = value; }
        }
        #endregion
    }
}
