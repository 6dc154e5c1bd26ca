using TpmOrdinals.DataStructure;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// SHA-1 Complete Response
    /// </summary>
    /// 1. TPM_TAG tag 
    /// 2. UINT32 paramSize
    /// 3. TPM_COMMAND_CODE returnCode
    /// 4. TPM_DIGEST hashValue
    public class TPM_SHA1CompleteResp : TPM_ORD_RESP
    {
        //Fields

        [Sha1]
        [Order(Order = 2)]
        private TPM_DIGEST _hashValue;

        //Construtors

        /// <summary>
        /// Default Constructor
        /// </summary>
        public TPM_SHA1CompleteResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Complete;

            _hashValue = new TPM_DIGEST();
        }

        /// <summary>
        /// Header only contructor
        /// </summary>
        /// <param name="header"></param>
        public TPM_SHA1CompleteResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Complete;
            _hashValue = new TPM_DIGEST();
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
                return base.ToString() +
                    " hashValue: " + _hashValue.ToString();
            }
        }

        //Properties

        ///<summary>
        /// 
        /// </summary>
        public TPM_DIGEST hashValue
        {
            get { return _hashValue; }
            set { _hashValue = value; }
        }
    }
}
