/*
 * Holds the reply to the load key command: a key handle ordered after the base response, followed
 * by the inherited auth trailer. Both constructors set the ordinal and a handle of 0.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_LoadKeyResp : TPM_ORD_RESP_AUTH1
    {
        [Order(2)]
        [Sha1]
        private uint _inKeyHandle;

        public TPM_LoadKeyResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKey;
            _inKeyHandle = 0;
        }

        public TPM_LoadKeyResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_LoadKey;
            _inKeyHandle = 0;
        }

        public override string ToString()
        {
            // A response whose Size equals the header size has no body, so only the base text is
            // printed and the handle and trailer are skipped.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString() +
                        "IN KEY HANDLE:" + Common.ValueOutput(_inKeyHandle) + Common.NEW_LINE +
                        "TRAILER AUTH1:" + _trailer1 + Common.NEW_LINE;
            }
        }

        public uint InKeyHandle
        {
            get { return _inKeyHandle; }
            set { _inKeyHandle = value; }
        }
    }
}
