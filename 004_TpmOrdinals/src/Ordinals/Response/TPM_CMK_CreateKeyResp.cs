/*
 * Represents the TPM_CMK_CreateKey response, which adds one wrapped TPM_KEY12 to the AUTH1
 * response base. Each constructor sets the ordinal and allocates an empty key, so WrappedKey is
 * never null unless a caller assigns null.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_CMK_CreateKeyResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1()]
        [Order(Order = 2)]
        private TPM_KEY12 _wrappedKey;

        public TPM_CMK_CreateKeyResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateKey;
            _wrappedKey = new TPM_KEY12();
        }
        public TPM_CMK_CreateKeyResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CMK_CreateKey;
            _wrappedKey = new TPM_KEY12();
        }
        public override string ToString()
        {
            // A response only as long as the header carries no key or trailer, so only the base
            // text is printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString() + "WrappedKey: " + _wrappedKey.ToString()
                + Common.NEW_LINE + "Trailer1: " + Trailer1.ToString() + Common.NEW_LINE;
        }

        public TPM_KEY12 WrappedKey
        {
            get
            {
                return _wrappedKey;
            }
            set
            {
                _wrappedKey = value;
            }
        }
    }
}
