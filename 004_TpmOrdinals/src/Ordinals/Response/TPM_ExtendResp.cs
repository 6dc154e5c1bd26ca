/*
 * Response for Extend: the header followed by the resulting digest.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;


namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_ExtendResp : TPM_ORD_RESP
    {
        [Sha1]
        [Order(Order = 2)]
        private TPM_DIGEST _outDigest;

        public TPM_ExtendResp()
            : base()
        {
            // A fresh digest is made so ToString and OutDigest have an object before any response
            // is parsed.
            _outDigest = new TPM_DIGEST();
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Extend;

        }

        public TPM_ExtendResp(TPM_HEADER header)
            : base(header)
        {
            _outDigest = new TPM_DIGEST();
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Extend;

        }

        public override string ToString()
        {
            // A header-only response has no digest, so only the base text is printed.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString() + "OutDigest: " + _outDigest.ToString() + Utils.Common.NEW_LINE;
        }
        public TPM_DIGEST OutDigest
        {
            get { return _outDigest; }
            set { _outDigest = value; }
        }
    }
}
