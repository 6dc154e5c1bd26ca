/*
 * Builds a Quote request on the one-auth request base: a key handle, external data and a PCR
 * selection, followed by the base trailer. Both constructors fix the ordinal and start with handle
 * 0, an empty nonce and a three-byte empty selection. Callers set the parts through properties
 * before sending.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_QuoteReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Order values rank this field and the ones below after the base class's fields.
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _keyHandle;

        [Sha1]
        [Order(Order = 3)]
        private TPM_NONCE _externalData;

        [Sha1]
        [Order(Order = 4)]
        private TPM_PCR_SELECTION _targetPCR;
        #region Download
        public TPM_QuoteReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote;
            _keyHandle = 0;
            _externalData = new TPM_NONCE();
            _targetPCR = new TPM_PCR_SELECTION();
        }
        public TPM_QuoteReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Quote;
            _keyHandle = 0;
            _externalData = new TPM_NONCE();
            _targetPCR = new TPM_PCR_SELECTION();
        }
        #endregion

        public override string ToString()
        {
            // The trailer comes from the one-auth base class and is printed last.
            return base.ToString() +
                "KeyHandle: " + Utils.Common.ValueOutput(_keyHandle) +
                "ExternalData: " + _externalData.ToString() +
                "TargetPCR: " + _targetPCR.ToString() +
                "Trailer1: " + _trailer1.ToString() + Utils.Common.NEW_LINE;
        }

        public UInt32 KeyHandle
        {
            get
            {
                return _keyHandle;
            }
            set
            {
                _keyHandle = value;
            }
        }
        public TPM_NONCE ExternalData
        {
            get
            {
                return _externalData;
            }
            set
            {
                _externalData = value;
            }
        }

        public TPM_PCR_SELECTION TargetPCR
        {
            get
            {
                return _targetPCR;
            }
            set
            {
                _targetPCR = value;
            }
        }

    }
}
