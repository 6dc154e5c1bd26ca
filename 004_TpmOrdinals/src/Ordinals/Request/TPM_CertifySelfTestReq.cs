/*
 * Builds the CertifySelfTest request on the single-trailer TPM_ORD_REQ_AUTH1, adding a key handle
 * and a 20-byte nonce at Order 2 and 3. Both constructors set the CertifySelfTest ordinal, a zero
 * handle and a new nonce.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_CertifySelfTestReq : TPM_ORD_REQ_AUTH1
    {
        [Order(Order = 2)]
        private uint _keyHandle;
        [Order(Order = 3)]
        [Sha1]
        private TPM_NONCE _antiReplay; // 160-bit value: think of it as 20 bytes

        public TPM_CertifySelfTestReq() : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifySelfTest;
            _keyHandle = 0;
            _antiReplay = new TPM_NONCE();
        }

        public TPM_CertifySelfTestReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifySelfTest;
            _keyHandle = 0;
            _antiReplay = new TPM_NONCE();
        }

        public override string ToString()
        {
            // The trailer is the base class field _trailer1 and is printed last.
            return base.ToString() + 
                    Common.NEW_LINE +
            " KeyHandle: " + Common.ValueOutput(_keyHandle) +
            Common.NEW_LINE +	
            " Nonce: " + _antiReplay.ToString() + Common.NEW_LINE +
            " Trailer : " + _trailer1.ToString();
        }

        public uint KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value;}
        }

        /// <summary>
        /// The field _antiReplay is exposed here under the name Nonce, and ToString uses the same
        /// label.
        /// </summary>
        public TPM_NONCE Nonce
        {
            get { return _antiReplay; }
            set { _antiReplay = value; }			
        }
    }
}
