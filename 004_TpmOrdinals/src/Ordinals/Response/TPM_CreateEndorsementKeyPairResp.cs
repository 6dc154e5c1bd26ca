/*
 * Holds the reply to the command that creates the endorsement key pair: the public endorsement key
 * followed by a checksum digest. These fields carry Order 2 and 3 and are marked Sha1. Both
 * constructors set the ordinal and create an empty key and digest.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_CreateEndorsementKeyPairResp : TPM_ORD_RESP
    {
        [Order(2)]
        [Sha1]
        private TPM_PUBKEY _pubEndorsementKey;

        [Order(3)]
        [Sha1]
        private TPM_DIGEST _cheksum;

        public TPM_CreateEndorsementKeyPairResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateEndorsementKeyPair;
            _pubEndorsementKey = new TPM_PUBKEY();
            _cheksum = new TPM_DIGEST();
        }

        public TPM_CreateEndorsementKeyPairResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateEndorsementKeyPair;
            _pubEndorsementKey = new TPM_PUBKEY();
            _cheksum = new TPM_DIGEST();
        }

        public override string ToString()
        {
            string output = base.ToString();
            // The key and checksum are printed only when the return code is success; for any other
            // code only the base text is returned.
            if (_returnCode == (uint)DataEnum.TPM_RETURN_CODE._TPM_RETURN_CODE.TPM_SUCCESS)
            {
                output += "Pub endorsement key " + _pubEndorsementKey + "Chek sum " + _cheksum + Common.NEW_LINE;
            }
            return output;
        }

        public TPM_PUBKEY PubEndorsementKey
        {
            get { return _pubEndorsementKey; }
            set { _pubEndorsementKey = value; }
        }

        public TPM_DIGEST Cheksum
        {
            get { return _cheksum; }
            set { _cheksum = value; }
        }
    }
}
