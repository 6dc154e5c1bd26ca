/*
 * Represents the TPM_DAA_Sign response: a 32-bit output size followed by that many output bytes,
 * on top of the AUTH1 response base. The size and the data are set independently, so a caller has
 * to keep OutputSize equal to the length of OutputData.
 */
using System;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_DAA_SignResp : TPM_ORD_RESP_AUTH1
    {
        /// <summary>
        /// UNIT32 
        /// </summary>
        [Order(Order = 2)]
        [Sha1()]
        private UInt32 _outputSize;

        /// <summary>
        /// BYTE *
        /// </summary>
        [Order(Order = 3)]
        [Sha1()]
        [Size(VariableSize = "_outputSize")]
        private byte[] _outputData;

        /// <summary>
        /// Chains to the header constructor with a header built from the AUTH1 response tag and 0,
        /// so both constructors share one initialization path.
        /// </summary>
        public TPM_DAA_SignResp()
            : this(new TPM_HEADER((ushort)TPM_TAG._TPM_TAG.TPM_TAG_RSP_AUTH1_COMMAND, 0)) 
        {
        }
        public TPM_DAA_SignResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_DAA_Sign;
            _outputSize = 0;
            _outputData = null;
        }

        public override String ToString()
        {
            // A header-sized response has no output or trailer to show; otherwise Trailer1 is
            // appended through string concatenation, which calls its ToString.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }

            return base.ToString()
                + "OutputSize: " + Common.ValueOutput(_outputSize)
                + " OutputData: " + HexEncoding.ToString(_outputData)
                + Common.NEW_LINE + "Trailer: " + Trailer1;
        }

        public UInt32 OutputSize
        {
            get
            {
                return _outputSize;
            }
            set
            {
                _outputSize = value;
            }
        }

        public byte[] OutputData
        {
            get
            {
                return _outputData;
            }
            set
            {
                _outputData = value;
            }
        }
    }
}
