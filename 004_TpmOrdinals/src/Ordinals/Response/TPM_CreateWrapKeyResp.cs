using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Create Wrap Key Response
    /// </summary>
    /// 1. TPM_TAG tag 
    /// 2. UINT32 paramSize
    /// 3. TPM_COMMAND_CODE returnCode
    /// 4. TPM_KEY wrappedKey
    /// 5. TPM_AUTH trailer1
    public class TPM_CreateWrapKeyResp : TPM_ORD_RESP_AUTH1
    {
        //Fields

        [Order(Order = 2)]
        [Sha1]
        private TPM_KEY_GEN _wrappedKey;

        //Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_CreateWrapKeyResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateWrapKey;

            _wrappedKey = new TPM_KEY_GEN(); ;
        }

        /// <summary>
        /// Constructor for Error Response
        /// </summary>
        /// <param name="header"></param>
        public TPM_CreateWrapKeyResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CreateWrapKey;

            _wrappedKey = new TPM_KEY_GEN();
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
                return base.ToString() + "WRAPPED KEY: " + _wrappedKey.ToString() + Common.NEW_LINE +
                    "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE; 
            }
        }

        //Properties

        /// <summary>
        /// 
        /// </summary>
        public TPM_KEY_GEN WrappedKey { get { return _wrappedKey; } set { _wrappedKey = value; } }
    }
}
