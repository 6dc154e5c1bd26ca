using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// Seal Response
    /// </summary>
    /// 1. TPM_TAG tag 
    /// 2. UINT32 paramSize 
    /// 3. TPM_COMMAND_CODE returnCode 
    /// 4. TPM_STORED_DATA sealedData
    /// 5. TPM_AUTH trailer1
    public class TPM_SealResp : TPM_ORD_RESP_AUTH1
    {
        //Fields
 
        [Sha1]
        [Order(Order = 2)]
        private TPM_STORED_GEN _sealedData;

        //Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_SealResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Seal;

            _sealedData = new TPM_STORED_GEN();
        }

        /// <summary>
        /// Constructor for Error Response
        /// </summary>
        /// <param name="header"></param>
        public TPM_SealResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_Seal;

            _sealedData = new TPM_STORED_GEN();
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
                return base.ToString() + "SEALED DATA: " + _sealedData.ToString() + Common.NEW_LINE +
                "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE ;
            }
        }

        //Properties

        /// <summary>
        /// 
        /// </summary>
        public TPM_STORED_GEN SealedData
        {
            get { return _sealedData; }
            set { _sealedData = value; }
        }
    }
}
