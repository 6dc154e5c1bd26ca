using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Owner Read PubEK Response
    /// </summary>
    /// 1. TPM_TAG tag 
    /// 2. UINT32 paramSize
    /// 3. TPM_COMMAND_CODE returnCode
    /// 4. TPM_PUBKEY ret_pubEK
    /// 5. TPM_AUTH trailer1
    public class TPM_OwnerReadPubekResp : TPM_ORD_RESP_AUTH1
    {
        //Fields

        [Order(Order = 2)]
        [Sha1]
        private TPM_PUBKEY _pubEndorsementKey;

        //Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_OwnerReadPubekResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadPubek;

            _pubEndorsementKey = new TPM_PUBKEY();
        }

        /// <summary>
        /// Constructor for Error Response
        /// </summary>
        /// <param name="header"></param>
        public TPM_OwnerReadPubekResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_OwnerReadPubek;

            _pubEndorsementKey = new TPM_PUBKEY();
        }

        //Methods

        /// <summary>
        /// ToString
        /// </summary>
        /// <returns></returns>
        public override string ToString()
        {
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString() + "PubEndorsementKey " + _pubEndorsementKey.ToString() + 
                    "Trailer " + _trailer1.ToString() + Common.NEW_LINE;
            }
        }

        //Properties

        /// <summary>
        /// 
        /// </summary>
        public TPM_PUBKEY PubEndorsementKey { get { return _pubEndorsementKey; } set { _pubEndorsementKey = value; } }
    }
}
