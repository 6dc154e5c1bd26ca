using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    /// <summary>
    /// This class mapped to response of TPM_GetTestResult
    /// </summary>
    public class TPM_GetTestResultResp : TPM_ORD_RESP
    {
        /// <summary>
        /// Size of the vendor specific information
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _outDataSize;
        /// <summary>
        /// Error value returned with the response to the TPM_SelfTestFull command
        /// </summary>
        [Sha1]
        [Size(VariableSize = "_outDataSize")]
        [Order(Order = 3)]
        private byte[] _outData;

        /// <summary>
        /// Constructor: set to default values
        /// </summary>
        public TPM_GetTestResultResp()
            : base()
        {
            // Both constructors set the same ordinal, which ties this response to its command
            // whichever constructor is used.
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTestResult;
            this._outDataSize = 0;
            this._outData = null;
        }

        /// <summary>
        /// Constructor: set header for the response
        /// </summary>
        /// <param name="header"></param>
        public TPM_GetTestResultResp(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_GetTestResult;
            this._outDataSize = 0;
            this._outData = null;
        }

        /// <summary>
        /// Override ToString method: for debugging
        /// </summary>
        public override string ToString()
        {
            // A Size of 0x0A is a header-only reply (2-byte tag, 4-byte size, 4-byte return code).
            // In that case no OutData follows, so only the header is printed.
            if (DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE == Size)
            {
                return base.ToString();
            }
            return base.ToString() + Common.NEW_LINE
                + " OutDataSize: " + _outDataSize + Common.NEW_LINE
                + " OutData: " + HexEncoding.ToString(_outData) + Common.NEW_LINE;
        }

        /// <summary>
        /// Properties: OutDataSize 
        /// </summary>
        public uint OutDataSize
        {
            get { return _outDataSize; }
            set { _outDataSize = value; }
        }

        /// <summary>
        /// Properties: OutData
        /// </summary>
        public byte[] OutData
        {
            get { return _outData; }
            set { _outData = value; }
        }
    }
}
