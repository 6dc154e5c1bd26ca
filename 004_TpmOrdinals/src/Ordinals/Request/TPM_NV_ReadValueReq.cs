/*
 * Builds the request for the TPM_ORD_NV_ReadValue ordinal with one authorization trailer. It adds
 * a non-volatile index, a byte offset and a data size, each carrying the Sha1 mark. Both
 * constructors zero these three fields, and the second also forwards a header to the base.
 */
using System;
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_NV_ReadValueReq : TPM_ORD_REQ_AUTH1
    {
        [Order(Order = 2)]
        [Sha1]
        private UInt32 _nvIndex;
        [Order(Order = 3)]
        [Sha1]
        private UInt32 _offset;
        [Order(Order = 3)]
        [Sha1]
        private UInt32 _dataSize;

        public TPM_NV_ReadValueReq()
            :base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValue;
            // All three start at 0, so callers set NvIndex, Offset and DataSize before the request
            // is used.
            _nvIndex = 0;
            _offset = 0x00000000;
            _dataSize = 0x00000000;
        }

        public TPM_NV_ReadValueReq(TPM_HEADER header)
            : base(header)
        {
            
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_NV_ReadValue;
            _nvIndex = 0;
            _offset = 0x00000000;
            _dataSize = 0x00000000;
        }

        public override string ToString()
        {
            // Prints the three fields one per line, then the first trailer.
            return base.ToString() + "NV INDEX: " + Common.ValueOutput(_nvIndex) + Common.NEW_LINE + "OFFSET: "
                + Common.ValueOutput(_offset) + Common.NEW_LINE + "DATA SIZE: " + Common.ValueOutput(_dataSize)
                + Common.NEW_LINE + "TRAILER AUTH1:" + _trailer1.ToString() + Common.NEW_LINE;
        }

        public uint NvIndex
        {
            get { return _nvIndex; }
            set { _nvIndex = value; }
        }

        public uint Offset
        {
            get { return _offset; }
            set { _offset = value; }
        }

        public uint DataSize
        {
            get { return _dataSize; }
            set { _dataSize = value; }
        }
    }
}
