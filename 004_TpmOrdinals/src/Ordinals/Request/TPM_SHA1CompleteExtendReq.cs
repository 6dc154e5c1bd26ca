/*
 * Models the unauthorized SHA1CompleteExtend request: a PCR number, a data length and a variable
 * data block, all marked Sha1 and ranked by Order values 2.0 to 4.0. Both constructors set the
 * ordinal, a zero length, null data and PCR 0.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Table 173
    /// Incoming Operands and Sizes
    /// </summary>
    public class TPM_SHA1CompleteExtendReq : TPM_ORD_REQ
    {
        [Sha1]
        [Order(Order = 2.0)]
        private uint _pcrNum;
        [Order(Order = 3.0)]
        [Sha1]
        private uint _hashDataSize;
        /// <summary>
        /// The data length lives in _hashDataSize, which is named here as a string. The hashData
        /// and hashDataSize properties are set independently, so callers must keep them in step.
        /// </summary>
        [Sha1]
        [Order(Order=4.0)]
        [Size(VariableSize="_hashDataSize")]
        private byte[] _hashData;

        #region Constructors
        public TPM_SHA1CompleteExtendReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1CompleteExtend;
            _hashDataSize = 0;
            _hashData = null;
            _pcrNum = 0;
        }
        public TPM_SHA1CompleteExtendReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1CompleteExtend;
            _hashDataSize = 0;
            _hashData = null;
            _pcrNum = 0;
        }
        #endregion

        /// <summary>
        /// The printed order differs from the Order ranking: the size and data come first and the
        /// PCR number comes last.
        /// </summary>
        public override string ToString()
        {
            return base.ToString() + 
                    " hashDataSize: " + Common.ValueOutput(_hashDataSize) +
                    " hashData: " + TpmOrdinals.Utils.HexEncoding.ToString(_hashData) + Common.NEW_LINE +
           " pcrNum: " + Common.ValueOutput(_pcrNum);
        }

        #region Public Properties
        public uint hashDataSize
        {
            get { return _hashDataSize; }
            set { _hashDataSize = value; }
        }
        public byte[] hashData
        {
            get { return _hashData; }
            set { _hashData = value; }
        }
        public uint pcrNum
        {
            get { return _pcrNum; }
            set { _pcrNum = value; }
        }
        #endregion
    }
}
