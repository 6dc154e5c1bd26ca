/*
 * Holds the body of a DSAP response, an authorization handle and two nonces, on a base with no
 * authorization trailer; none of these fields is tagged [Sha1]. Order values 2 to 4 give their
 * sequence. Both constructors set the DSAP ordinal and start each nonce as a new TPM_NONCE.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_DSAPResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Printed through Common.ValueOutput, not KeyHandleOutput as the request handles are.
        /// </summary>
        [Order(Order = 2)]
        private UInt32 _authHandle;

        [Order(Order = 3)]
        private TPM_NONCE _nonceEven;

        [Order(Order = 4)]
        private TPM_NONCE _nonceEvenDSAP;


        public TPM_DSAPResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DSAP;
            _authHandle = 0x00;
            _nonceEven = new TPM_NONCE();
            _nonceEvenDSAP = new TPM_NONCE();
        }

        public TPM_DSAPResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DSAP;
            _authHandle = 0x00;
            _nonceEven = new TPM_NONCE();
            _nonceEvenDSAP = new TPM_NONCE();
        }

        public override String ToString()
        {
            // When Size equals the header size the response has no body, so the handle and nonces,
            // still at their constructor values, are left out of the text.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString()
                     + "AuthHandle: " + Common.ValueOutput(_authHandle) + Common.NEW_LINE
                     + "NonceEven: " + _nonceEven.ToString() + Common.NEW_LINE
                     + "NonceEvenDSAP: " + _nonceEvenDSAP.ToString() + Common.NEW_LINE;

            }
        }

        public uint AuthHandle
        {
            get { return _authHandle; }
            set { _authHandle = value; }
        }

        public TPM_NONCE NonceEven
        {
            get { return _nonceEven; }
            set { _nonceEven = value; }
        }

        public TPM_NONCE NonceEvenDSAP
        {
            get { return _nonceEvenDSAP; }
            set { _nonceEvenDSAP = value; }
        }
    }
}
