/*
 * Holds the reply to the NV read command: a length-prefixed data array ordered after the base
 * response, both fields marked Sha1, followed by the inherited auth trailer. Both constructors set
 * the ordinal and a data size of 0, and leave the array null until it is filled.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_NV_ReadValueResp : TPM_ORD_RESP_AUTH1
    {
        [Sha1]
        [Order(2)]
        private uint _dataSize;

        /// <summary>
        /// Size links this array to _dataSize by field name, so the two must agree; the setters do
        /// not keep them in step.
        /// </summary>
        [Sha1]
        [Size("_dataSize")]
        [Order(3)]
        private byte[] _data;

        public TPM_NV_ReadValueResp()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValue;
            _dataSize = 0;
        }

        public TPM_NV_ReadValueResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValue;
            _dataSize = 0;
        }

        public override string ToString()
        {
            // When Size equals the header size there is no body, so the data and trailer are not
            // printed.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            else
            {
                return base.ToString() +
                "DATA SIZE: " + Common.ValueOutput(_dataSize) + Common.NEW_LINE +
                "DATA:" + HexEncoding.ToString(_data) + Common.NEW_LINE +
                "TRAILER AUTH1:" + _trailer1 + Common.NEW_LINE;
            }
        }

        /// <summary>
        /// Get or sets size of read data
        /// </summary>
        public uint DataSize
        {
            get { return _dataSize; }
            set { _dataSize = value; }
        }

        /// <summary>
        /// Get or sets the read data
        /// </summary>
        public byte[] Data
        {
            get { return _data; }
            set { _data = value; }
        }
    }
}
