using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// VEN Get Transport Log Response
    /// </summary>
    /// 1. TPM_TAG tag 
    /// 2. UINT32 paramSize 
    /// 3. TPM_COMMAND_CODE returnCode 
    /// 4. TPM_NONCE logDigest
    public class VEN_GetTransportLogResp : TPM_ORD_RESP
    {
        //Fields
  
        [Order(Order = 2)]
        private TPM_NONCE _logDigest;

        //Constructors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public VEN_GetTransportLogResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetTransportLog;

            _logDigest = new TPM_NONCE();
        }

        /// <summary>
        /// Constructor for Error Response
        /// </summary>
        /// <param name="header"></param>
        public VEN_GetTransportLogResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_GetTransportLog;

            _logDigest = new TPM_NONCE();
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
                return base.ToString() + "LogDigest: " + _logDigest.ToString() + Common.NEW_LINE;
            }
        }

        //Properties

        /// <summary>
        /// 
        /// </summary>
        public TPM_NONCE LogDigest { get { return _logDigest; } set { _logDigest = value; } }
    }
}
