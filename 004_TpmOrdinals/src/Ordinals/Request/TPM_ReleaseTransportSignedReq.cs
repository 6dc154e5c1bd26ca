/*
 * Builds a ReleaseTransportSigned request on the two-auth base: a key handle and an anti-replay
 * nonce, followed by two trailers. Both constructors fix the ordinal and give the same default
 * handle and an empty nonce.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ReleaseTransportSignedReq : TPM_ORD_REQ_AUTH2
    {

        [Order(Order = 2)]
        private UInt32 _keyHandle;

        [Sha1]
        [Order(Order = 3)]
        private TPM_NONCE _antiReplay;

        #region Download
        public TPM_ReleaseTransportSignedReq()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseTransportSigned;
            // This is a fixed default; callers using another key must set KeyHandle.
            _keyHandle = 0x40000000;
            _antiReplay = new TPM_NONCE();
        }
        public TPM_ReleaseTransportSignedReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ReleaseTransportSigned;
            _keyHandle = 0x40000000;
            // The anti-replay nonce starts empty; callers set a fresh value through AntiReplay.
            _antiReplay = new TPM_NONCE();
        }
        #endregion
        public override string ToString()
        {
            // Prints the handle through KeyHandleOutput, then both authorization trailers from the
            // base class.
            return base.ToString() +
                "KeyHandle: " + Common.KeyHandleOutput(_keyHandle) + Common.NEW_LINE +
                "AntiReplay: " + _antiReplay.ToString() + Common.NEW_LINE +
                "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE +
                "Trailer2: " + _trailer2.ToString() + Common.NEW_LINE;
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

        public TPM_NONCE AntiReplay
        {
            get
            {
                return _antiReplay;
            }
            set
            {
                _antiReplay = value;
            }
        }
    }
}
