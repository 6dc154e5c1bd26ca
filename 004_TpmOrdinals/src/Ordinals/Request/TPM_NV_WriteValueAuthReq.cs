using System;
using TpmOrdinals.Ordinals.Request;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    /// Ordinal for TPM NV_WriteValueAuth Request.
    /// </summary>
    public class TPM_NV_WriteValueAuthReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// All four parameters are hashed in order 2 to 5, the same as in NV_WriteValue, and this
        /// request uses ordinal 206.
        /// </summary>
        [Sha1]
        [Order(Order = 2)]
        private uint _nvIndex;

        [Sha1]
        [Order(Order = 3)]
        private uint _offset;

        [Sha1]
        [Order(Order = 4)]
        private uint _dataSize;

        /// <summary>
        /// The serialized length of _data is taken from _dataSize, so the two must agree when
        /// either one is set.
        /// </summary>
        [Sha1]
        [Size(VariableSize = "_dataSize")]
        [Order(Order = 5)]
        private byte[] _data;

        /// <summary>
        /// Constructor, initialize default members.
        /// </summary>
        public TPM_NV_WriteValueAuthReq()
        {
            // By default Data is null with a size of 0, so an empty write is described.
            _ordinal = uint.Parse("206");
            _nvIndex = 0x00000000;
            _offset = 0x00000000;
            _dataSize = 0x00000000;
        }
        /// <summary>
        /// Constructor, initialize default members with specified TPM request header.
        /// </summary>
        /// <param name="header">The TPM request header.</param>
        public TPM_NV_WriteValueAuthReq(TPM_HEADER header) : base(header)
        {
            _ordinal = uint.Parse("206");
            _nvIndex = 0x00000000;
            _offset = 0x00000000;
            _dataSize = 0x00000000;
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_NV_WriteValueAuthReq data.</returns>
        public override string ToString()
        {
            return base.ToString() +
                   "NV INDEX: " + Common.ValueOutput(_nvIndex) +
                   Common.NEW_LINE +
                   "OFFSET: " + Common.ValueOutput(_offset) +
                   Common.NEW_LINE +
                   "DATA SIZE: " + Common.ValueOutput(_dataSize) +
                   Common.NEW_LINE +
                   "DATA:" + HexEncoding.ToString(_data) +
                   Common.NEW_LINE +
                   "TRAILER AUTH1:" + _trailer1.ToString() +
                   Common.NEW_LINE;
        }
        /// <summary>
        /// The index of the Area.
        /// </summary>
        public uint NvIndex
        {
            get { return _nvIndex; }
            set { _nvIndex = value; }
        }
        /// <summary>
        /// The offset into the area.
        /// </summary>
        public uint Offset
        {
            get { return _offset; }
            set { _offset = value; }
        }
        /// <summary>
        /// The size of the Data parameter.
        /// </summary>
        public uint DataSize
        {
            get { return _dataSize; }
            set { _dataSize = value; }
        }
        /// <summary>
        /// The value to write to the area.
        /// </summary>
        public byte[] Data
        {
            get { return _data; }
            set { _data = value; }
        }
    }
}
