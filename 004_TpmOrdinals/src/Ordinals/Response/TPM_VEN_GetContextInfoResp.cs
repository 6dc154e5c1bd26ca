/*
 * Represents the response to the vendor command VEN_ORD_GetContextInfo, which carries two nonces
 * and a 16-byte context key on top of the plain response base. Unlike most response classes, the
 * constructors leave all three fields null, so each one holds a value only after it has been
 * assigned. ToString prints only the base text for a header-sized response, and otherwise prints
 * all three fields.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_VEN_GetContextInfoResp : TPM_ORD_RESP
    {
        [Order(Order = 2)]
        private TPM_NONCE _keyContextNonce;

        [Order(Order = 3)]
        private TPM_NONCE _sessionContextNonce;

        /// <summary>
        /// The Size attribute fixes this array at 16 bytes; ContextKey accepts an array of any
        /// length, so a caller assigning it has to supply exactly 16 bytes.
        /// </summary>
        [Order(Order = 3)]
        [Size(FixedSize = 16)]
        private byte[] _contextKey;

        public TPM_VEN_GetContextInfoResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetContextInfo;
            // All three fields start null rather than allocated, so reading a property before
            // assignment returns null.
            _keyContextNonce = null;
            _sessionContextNonce = null;
            _contextKey = null;
        }
        public TPM_VEN_GetContextInfoResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetContextInfo;
            _keyContextNonce = null;
            _sessionContextNonce = null;
            _contextKey = null;
        }

        public override String ToString()
        {
            // A response only as long as the header has no context data, so the fields are not
            // printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString()
                + "KeyContextNonce: " + _keyContextNonce.ToString() + Common.NEW_LINE
                + "SessionContextNonce: " + _sessionContextNonce.ToString() + Common.NEW_LINE
                + "ContextKey: " + HexEncoding.ToString(_contextKey) + Common.NEW_LINE;
        }

        public TPM_NONCE KeyContextNonce
        {
            get
            {
                return _keyContextNonce;
            }
            set
            {
                _keyContextNonce = value;
            }
        }

        public TPM_NONCE SessionContextNonce
        {
            get
            {
                return _sessionContextNonce;
            }
            set
            {
                _sessionContextNonce = value;
            }
        }

        public byte[] ContextKey
        {
            get
            {
                return _contextKey;
            }
            set
            {
                _contextKey = value;
            }
        }
    }
}
