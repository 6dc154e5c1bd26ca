/*
 * Builds the CertifyKey request on TPM_ORD_REQ_AUTH2, which supplies two authorization trailers.
 * It adds a certifying handle, the key handle and a 20-byte anti-replay nonce at Order 2 to 4.
 * Both constructors set the same ordinal, zero handles and a new nonce; they differ only in
 * whether a header goes to the base. ToString prints the body fields and then both trailers.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_CertifyKeyReq : TPM_ORD_REQ_AUTH2
    {
        [Order(Order = 2)]
        private uint _certHandle;
        [Order(Order = 3)]
        private uint _keyHandle;
        [Sha1]
        [Order(Order = 4)]
        private TPM_NONCE _antiReplay; // 160-bit value: think of it as 20 bytes

        public TPM_CertifyKeyReq() : base()
        {
            // The ordinal is assigned in the body, after the base constructor has run, so this is
            // the value the object keeps.
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey;
            _certHandle = 0;
            _keyHandle = 0;
            _antiReplay = new TPM_NONCE();
        }

        public TPM_CertifyKeyReq(TPM_HEADER header):base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey;
            _certHandle = 0;
            _keyHandle = 0;
            _antiReplay = new TPM_NONCE();
        }

        public override string ToString()
        {
            return base.ToString() +
                    " CertHandle: " + Common.ValueOutput(_certHandle) +
                    " KeyHandle: " + Common.ValueOutput(_keyHandle) +
                    " AntiReplay " + _antiReplay.ToString() + Common.NEW_LINE +
		            "TrailerAuth1: " + Common.NEW_LINE +
                    _trailer1.ToString() + Common.NEW_LINE +
                    "TrailerAuth2: " + Common.NEW_LINE +
                    _trailer2.ToString();
        }
		
		public uint CertHandle
        {
            get { return _certHandle; }
            set { _certHandle = value; }
        }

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
    }
}
