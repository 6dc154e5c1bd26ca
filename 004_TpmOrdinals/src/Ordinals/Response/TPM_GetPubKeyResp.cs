/*
 * Holds the response to the get-public-key command. It carries a public key alongside the base
 * response fields and the single auth trailer inherited from the base. Both constructors set the
 * ordinal and allocate an empty key, so a new response has a key object ready to be filled.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_GetPubKeyResp : TPM_ORD_RESP_AUTH1
    {
        [Order(Order = 2)]
        [Sha1]
        public TPM_PUBKEY _pubKey;

        public TPM_GetPubKeyResp()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetPubKey;
            _pubKey = new TPM_PUBKEY();
        }

        public TPM_GetPubKeyResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetPubKey;
            _pubKey = new TPM_PUBKEY();
        }

        public override string ToString()
        {
            // A response exactly as long as the header carries neither key nor trailer, so
            // printing _pubKey or _trailer1 would describe data that was never received; only the
            // base text is returned.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)             //TPM_Fail
            {
                return base.ToString();
            }

            return (base.ToString()
                    + "PUB KEY: " + _pubKey.ToString() + Common.NEW_LINE
                    + "TRAILER AUTH1:" + _trailer1.ToString()
                    + Common.NEW_LINE);
        }

        public TPM_PUBKEY PubKey
        {
            get { return _pubKey; }
            set { _pubKey = value; }
        }
    }
}
