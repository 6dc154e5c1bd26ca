/*
 * Builds the request for the CMK create-ticket command: a verification public key, a signed-data
 * digest and a length-prefixed signature. These fields carry Order 2 to 5 and each is marked Sha1.
 * Both constructors set the command ordinal and the same empty defaults; the second also passes a
 * header to the base. ToString appends these fields and the inherited _trailer1 to the base text.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_CMK_CreateTicketReq : TPM_ORD_REQ_AUTH1
    {
        [Sha1]
        [Order(2)]
        private TPM_PUBKEY _verificationKey;

        [Sha1]
        [Order(3)]
        private TPM_DIGEST _signedData;

        [Sha1]
        [Order(4)]
        private uint _signatureValueSize;

        /// <summary>
        /// Size ties this array to _signatureValueSize by field name. Set the two together, since
        /// neither setter updates the other.
        /// </summary>
        [Sha1]
        [Size("_signatureValueSize")]
        [Order(5)]
        private byte[] _signatureValue;

        public TPM_CMK_CreateTicketReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateTicket;
            _verificationKey = new TPM_PUBKEY();
            _signedData = new TPM_DIGEST();
            _signatureValueSize = 0;
            // There is no signature yet: the size is 0 and the array is null until the caller
            // supplies one.
            _signatureValue = null;
        }

        public TPM_CMK_CreateTicketReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateTicket;
            _verificationKey = new TPM_PUBKEY();
            _signedData = new TPM_DIGEST();
            _signatureValueSize = 0;
            _signatureValue = null;
        }

        public override string ToString()
        {
            return base.ToString() +
                   "VerificationKey: " + _verificationKey + Common.NEW_LINE +
                   "SignedData: " + _signedData + Common.NEW_LINE +
                   "SignatureValueSize: " + Common.ValueOutput(_signatureValueSize) + Common.NEW_LINE +
                   "SignatureValue: " + HexEncoding.ToString(_signatureValue) + Common.NEW_LINE +
                   "Trailer1: " + _trailer1 + Common.NEW_LINE;
        }

        public TPM_PUBKEY VerificationKey
        {
            get { return _verificationKey; }
            set { _verificationKey = value; }
        }


        public TPM_DIGEST SignedData
        {
            get { return _signedData; }
            set { _signedData = value; }
        }


        public uint SignatureValueSize
        {
            get { return _signatureValueSize; }
            set { _signatureValueSize = value; }
        }


        public byte[] SignatureValue
        {
            get { return _signatureValue; }
            set { _signatureValue = value; }
        }
    }
}
