/*
 * Holds the body of an NV_ReadValueAuth response, on a base that carries one authorization
 * trailer. The body is a data size and the data bytes, whose length that size gives through the
 * Size attribute. Both body fields are tagged [Sha1].
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Response
{
    public class TPM_NV_ReadValueAuthResp : TPM_ORD_RESP_AUTH1
    {
        [Order(Order = 2)]
        [Sha1]
        private UInt32 _dataSize;

        [Sha1]
        [Size(VariableSize = "_dataSize")]
        [Order(Order = 3)]
        private byte[] _data;

        /// <summary>
        /// Only the size is reset here; _data keeps the C# default of null until it is assigned.
        /// </summary>
        public TPM_NV_ReadValueAuthResp()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValueAuth;
            _dataSize = 0x00;
        }

        public TPM_NV_ReadValueAuthResp(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValueAuth;
            _dataSize = 0x00;
        }

        public override String ToString()
        {
            // A header-only response skips the data and trailer lines and returns the base text
            // alone.
            if (Size == DataEnum.TPM_CONSTANT.TPM_HEADER_SIZE)
            {
                return base.ToString();
            }
            return base.ToString()
                 + "DATA SIZE: " + Common.ValueOutput(_dataSize)
                 + Common.NEW_LINE
                 + "DATA:" + HexEncoding.ToString(_data)
                 + Common.NEW_LINE
                 + "TRAILER AUTH1:" + _trailer1.ToString()
                 + Common.NEW_LINE;
        }

        public UInt32 DataSize
        {
            get { return _dataSize; }
            set { _dataSize = value; }
        }

        public byte[] Data
        {
            get { return _data; }
            set { _data = value; }
        }
    }
}
