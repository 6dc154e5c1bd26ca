/*
 * Builds the request for the TPM_ORD_ChangeAuthAsymStart ordinal with one authorization trailer.
 * It adds an identity handle, an anti-replay nonce and temporary key parameters, with Order
 * numbers 2 to 4. The two constructors differ only in whether a header is forwarded to the base,
 * and both reset the added fields the same way.
 */
using System;
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ChangeAuthAsymStartReq : TPM_ORD_REQ_AUTH1
    {
        [Order(Order = 2)]
        private UInt32 _idHandle;
        [Order(Order = 3)]
        [Sha1]
        private TPM_NONCE _antiReplay;
        /// <summary>
        /// The nonce and the key parameters carry the Sha1 mark; the handle does not.
        /// </summary>
        [Order(Order = 4)]
        [Sha1]
        private TPM_KEY_PARMS _tempKey;

        public TPM_ChangeAuthAsymStartReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymStart;
            _idHandle = 0;
            _antiReplay = new TPM_NONCE();
            _tempKey = new TPM_KEY_PARMS();
        }

        public TPM_ChangeAuthAsymStartReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ChangeAuthAsymStart;
            _idHandle = 0;
            _antiReplay = new TPM_NONCE();
            _tempKey = new TPM_KEY_PARMS();
        }

        public override string ToString()
        {
            // Labels follow each value with no separator, and a single newline ends the text.
            return base.ToString() + "IdHandle: " + Common.ValueOutput(_idHandle) + "AntiReplay: "
                + _antiReplay.ToString() + "TempKey: " + _tempKey.ToString() + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
        }

        public uint IdHandle
        {
            get { return _idHandle; }
            set { _idHandle = value; }
        }

        public TPM_NONCE AntiReplay
        {
            get { return _antiReplay; }
            set { _antiReplay = value; }
        }

        public TPM_KEY_PARMS TempKey
        {
            get { return _tempKey; }
            set { _tempKey = value; }
        }
    }
}
