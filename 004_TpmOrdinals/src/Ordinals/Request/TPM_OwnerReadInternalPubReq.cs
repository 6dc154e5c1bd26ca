/*
 * Holds the single key handle of an OwnerReadInternalPub command request, on a base that carries
 * one authorization trailer. ToString prints the handle and that trailer after the base text.
 */
using System;
using TpmOrdinals.Ordinals.Response;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_OwnerReadInternalPubReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Tagged [Sha1] and placed at Order 2; both constructors reset it to zero when they set
        /// the ordinal.
        /// </summary>
        [Order(Order = 2)]
        [Sha1]
        private UInt32 _keyHandle;

        public TPM_OwnerReadInternalPubReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadInternalPub;
            _keyHandle = 0x00;
        }

        public TPM_OwnerReadInternalPubReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadInternalPub;
            _keyHandle = 0x00;
        }

        public override string ToString()
        {
            return base.ToString()
                 + "KeyHandle " + Common.KeyHandleOutput(_keyHandle) + Common.NEW_LINE
                 + "Trailer " + _trailer1.ToString() + Common.NEW_LINE
                 ;
        }

        public uint KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value; }
        }
    }
}
