/*
 * Represents the TPM_OSAP response, built on the plain response base with no auth trailer. It
 * carries an auth handle and two nonces, ordered 2 to 4 after the base fields. Both constructors
 * set the ordinal, zero the handle and allocate fresh nonces, so neither nonce is null unless a
 * caller assigns null. ToString prints only the base text when the response size equals the header
 * size, and otherwise appends all three values.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_OSAPResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Order 2 puts the handle first among this class's fields, ahead of NonceEven (3) and
        /// NonceEvenOSAP (4).
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _authHandle;
        [Order(Order = 3)]
        private TPM_NONCE _nonceEven;
        [Order(Order = 4)]
        private TPM_NONCE _nonceEvenOSAP;

        public TPM_OSAPResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OSAP;
            _authHandle = 0;
            _nonceEven = new TPM_NONCE();
            _nonceEvenOSAP = new TPM_NONCE();
        }

        public TPM_OSAPResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OSAP;
            _authHandle = 0;
            _nonceEven = new TPM_NONCE();
            _nonceEvenOSAP = new TPM_NONCE();
        }

        public override String ToString()
        {
            // A header-sized response has no handle or nonces to show, so only the base text is
            // printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString() + "AuthHandle: " + Common.ValueOutput(_authHandle)
                + Common.NEW_LINE + "NonceEven: " + _nonceEven.ToString()
                + Common.NEW_LINE + "NonceEvenOSAP: " + _nonceEvenOSAP.ToString()
                + Common.NEW_LINE;
        }
        public UInt32 AuthHandle
        {
            get
            {
                return _authHandle;
            }
            set
            {
                _authHandle = value;
            }
        }

        public TPM_NONCE NonceEven
        {
            get
            {
                return _nonceEven;
            }
            set
            {
                _nonceEven = value;
            }
        }

        public TPM_NONCE NonceEvenOSAP
        {
            get
            {
                return _nonceEvenOSAP;
            }
            set
            {
                _nonceEvenOSAP = value;
            }
        }
    }
}
