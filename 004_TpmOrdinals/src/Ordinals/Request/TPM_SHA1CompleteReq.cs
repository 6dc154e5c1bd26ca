/*
 * Models the unauthorized SHA1Complete request, which carries only a length and a variable byte
 * block after the base fields. Both constructors set the ordinal and start with length 0 and null
 * data.
 */
using TpmOrdinals.DataStructure;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Table 218
    /// Incoming Operands and Sizes
    /// </summary>
    public class TPM_SHA1CompleteReq : TPM_ORD_REQ
    {
        [Order(Order = 2.0)]
        [Sha1]
        private uint _hashDataSize;
        /// <summary>
        /// The Size attribute ties this array to _hashDataSize through the field name as a string.
        /// The hashDataSize and hashData properties are set separately, so a caller assigning 64
        /// bytes of data should also set hashDataSize to 64.
        /// </summary>
        [Order(Order = 3.0)]
        [Sha1]
        [Size(VariableSize = "_hashDataSize")]
        private byte[] _hashData;

        #region Constructors
        public TPM_SHA1CompleteReq()
            : base()
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Complete;
            _hashDataSize = 0;
            _hashData = null;
        }
        public TPM_SHA1CompleteReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_SHA1Complete;
            _hashDataSize = 0;
            _hashData = null;
        }
        #endregion


        public override string ToString()
        {
            return base.ToString() +
                   " hashDataSize: " + Common.ValueOutput(_hashDataSize) +
                   " hashData: " + TpmOrdinals.Utils.HexEncoding.ToString(_hashData) + Common.NEW_LINE;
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
        #endregion
    }
}
