/*
 * Models the two-session ActivateIdentity response, whose only output parameter past the header is
 * a symmetric key. The parameterless constructor builds a header tagged as a two-session auth
 * response and defers to the header constructor, which sets the ordinal and an empty key.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Table 134
    /// Output Parameter
    /// </summary>
    public class TPM_ActivateIdentityResp : TPM_ORD_RESP_AUTH2
    {
        [Sha1]
        [Order(Order=2.0)]
        private TPM_SYMMETRIC_KEY _symmetricKey;

        #region Constructors
        public TPM_ActivateIdentityResp() : this(new TPM_HEADER((ushort)TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH2_COMMAND, 0))
        { 
        }

        public TPM_ActivateIdentityResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ActivateIdentity;
            _symmetricKey = new TPM_SYMMETRIC_KEY();
        }
        #endregion
        public override string ToString()
        {
            // A response whose Size equals TPM_HEADER_SIZE, 10 bytes, holds nothing beyond its
            // header, so the key and trailers are left out.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();
            return base.ToString() + "SymmetricKey: " + _symmetricKey.ToString() + Common.NEW_LINE +  
                                     "Trailer1: " + Trailer1 + Common.NEW_LINE +
                                     "Trailer2: " + Trailer2;
        }

        #region Public Properties
        public TPM_SYMMETRIC_KEY SymmetricKey
        {
            get { return _symmetricKey; }
            set { _symmetricKey = value; }
        }
        #endregion
    }
}
