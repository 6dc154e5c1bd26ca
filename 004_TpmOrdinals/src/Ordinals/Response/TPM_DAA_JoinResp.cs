/*
 * Authorized response for DAA_Join that carries a length-prefixed block of output bytes. The size
 * field gives the length of the byte array that follows it.
 */
using TpmOrdinals.DataEnum;
using TpmOrdinals.Ordinals;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_DAA_JoinResp : TPM_ORD_RESP_AUTH1
    {
        [Order(Order = 2)]
        [Sha1]
        private uint _outputSize;

        /// <summary>
        /// The Size attribute names _outputSize, so the array length is taken from that field. A
        /// size of 0 gives an empty block.
        /// </summary>
        [Size(VariableSize = "_outputSize")]
        [Sha1]
        [Order(Order = 3)]
        private byte[] _outputData;

        /// <summary>
        /// The parameterless form chains to the header constructor with the auth1 response tag and
        /// a second argument of 0, so both paths share one setup.
        /// </summary>
        public TPM_DAA_JoinResp() : this(new TPM_HEADER((ushort)TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH1_COMMAND, 0))
        { }

        public TPM_DAA_JoinResp(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DAA_Join;
            _outputSize = 0;
            // The data stays null until it is set or filled. HexEncoding.ToString then receives
            // null in ToString.
            _outputData = null;
        }
        #region Override
        public override string ToString()
        {
            // A header-only response prints just the base text, with no output fields or trailer.
            if (this.Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE) return base.ToString();
            return base.ToString() +
                   "OutputSize: " + Common.ValueOutput(_outputSize) +
                   " OutputData: " + HexEncoding.ToString(_outputData) + Common.NEW_LINE +
                  "Trailer1: " + this.Trailer1;
        }
        #endregion

        #region Set/Get
        /// <summary>
        /// Output Size
        /// </summary>
        public uint OutputSize
        {
            get { return _outputSize; }
            set { _outputSize = value; }
        }

        /// <summary>
        /// Output Data
        /// </summary>
        public byte[] OutputData
        {
            get { return _outputData; }
            set { _outputData = value; }
        }
        #endregion
    }
}
