/*
 * Builds the request for the TPM_ORD_DAA_Sign ordinal with one authorization trailer. It adds a
 * session handle, a stage byte and two length-prefixed input buffers, with Order numbers 2 to 7.
 * The parameterless constructor delegates to the header constructor with the
 * TPM_TAG_RQU_AUTH1_COMMAND tag and a size of 0, so both paths share one set of defaults.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_DAA_SignReq : TPM_ORD_REQ_AUTH1
    {
        public TPM_DAA_SignReq()
            :this(new TPM_HEADER((ushort)DataEnum.TPM_TAG._TPM_TAG.TPM_TAG_RQU_AUTH1_COMMAND, 0) )
        {
        }
        /// <summary>
        /// Both sizes start at 0 and both buffers at null, so each buffer is set together with its
        /// size.
        /// </summary>
        public TPM_DAA_SignReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DAA_Sign;

            //session handle
            _handle = 0x00000000;
                
            //stage
            _stage = 0x00;

            //inputsize0
            _inputSize0 = 0x00000000;

            //inputsize1
            _inputSize1 = 0x00000000;

            //_inputData0
            _inputData0 = null;

            //_inputData1
            _inputData1 = null;
        }

        /// <summary>
        /// Every added field except the session handle carries the Sha1 mark.
        /// </summary>
        [Order(Order = 2)]
        private uint _handle;

        [Sha1]
        [Order(Order = 3)]
        private byte _stage;

        [Order(Order = 4)]
        [Sha1]
        private uint _inputSize0;

        /// <summary>
        /// The Size attribute ties _inputData0 to _inputSize0, and setting InputData0 does not
        /// update InputSize0, so a 20-byte buffer needs InputSize0 set to 20 as well.
        /// </summary>
        [Size(VariableSize = "_inputSize0")]
        [Order(Order = 5)]
        [Sha1]
        private byte[] _inputData0;

        [Sha1]
        [Order(Order = 6)]
        private uint _inputSize1;

        /// <summary>
        /// Paired with _inputSize1 in the same way as the first buffer.
        /// </summary>
        [Sha1]
        [Size(VariableSize = "_inputSize1")]
        [Order(Order = 7)]
        private byte[] _inputData1;


        public override string ToString()
        {
            return base.ToString() + "Session Handle: " + Common.ValueOutput(_handle) + Common.NEW_LINE + "Stage: " + Common.ValueOutput(_stage)
                + Common.NEW_LINE + "InputSize0: " + Common.ValueOutput(_inputSize0) + " InputData0: " + HexEncoding.ToString(_inputData0) + Common.NEW_LINE
                + "InputSize1: " + Common.ValueOutput(_inputSize1) + " InputData1: " + HexEncoding.ToString(_inputData1) + Common.NEW_LINE + "Trailer1: " + Trailer1;
        }
        
        public uint Handle
        {
            get { return _handle; }
            set { _handle = value; }
        }

        public byte Stage
        {
            get { return _stage; }
            set { _stage = value; }
        }

        public uint InputSize0
        {
            get { return _inputSize0; }
            set { _inputSize0 = value; }
        }

        public byte[] InputData0
        {
            get { return _inputData0; }
            set { _inputData0 = value; }
        }

        public uint InputSize1
        {
            get { return _inputSize1; }
            set { _inputSize1 = value; }
        }

        public byte[] InputData1
        {
            get { return _inputData1; }
            set { _inputData1 = value; }
        }

    }
}
