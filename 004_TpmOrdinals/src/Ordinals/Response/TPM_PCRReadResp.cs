/*
 * Holds the reply to the PCR read command: one output digest, ordered 2 after the base response
 * and marked Sha1. Both constructors set the ordinal and create an empty digest.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_PCRReadResp : TPM_ORD_RESP
    {
        [Sha1]
        [Order(2)]
        public TPM_DIGEST _outDigest;

        public TPM_PCRReadResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PcrRead;
            _outDigest = new TPM_DIGEST();
        }

        public TPM_PCRReadResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_PcrRead;
            _outDigest = new TPM_DIGEST();
        }

        public override string ToString()
        {
            // A header-only response carries no digest, so only the base text is returned.
            if(Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString() +
                    "OutDigest: " + _outDigest + Common.NEW_LINE;
            }

        }

        /// <summary>
        /// Get or sets the output digest value.
        /// </summary>
        public TPM_DIGEST OutDigest
        {
            get { return _outDigest; }
            set { _outDigest = value; }
        }
    }
}
