/*
 * Holds the fields of a ConvertMigrationBlob command request, on a base that carries one
 * authorization trailer, and renders them as labeled text. Order attributes number the fields 2 to
 * 6 in declaration sequence, and each byte array names its length field through a Size attribute.
 * Both constructors set the same ordinal and zero or null every field, so a caller fills the
 * handle and both size and data pairs through the properties.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_ConvertMigrationBlobReq : TPM_ORD_REQ_AUTH1
    {
        /// <summary>
        /// Only the parent handle lacks a [Sha1] tag; the four fields after it all carry one.
        /// </summary>
        [Order(Order = 2)]
        private uint _parentHandle;

        [Sha1]
        [Order(Order = 3)]
        private uint _inDataSize;

        [Sha1]
        [Order(Order = 4)]
        [Size(VariableSize = "_inDataSize")]
        private byte[] _inData;

        [Order(Order = 5)]
        [Sha1]
        private uint _randomSize;

        [Sha1]
        [Size(VariableSize = "_randomSize")]
        [Order(Order = 6)]
        private byte[] _random;

        /// <summary>
        /// These defaults repeat those of the header constructor, so change both together.
        /// </summary>
        public TPM_ConvertMigrationBlobReq()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ConvertMigrationBlob;
            _parentHandle = 0x00;
            _inDataSize = 0x00;
            _inData = null;
            _randomSize = 0x00;
            _random = null;
        }

        public TPM_ConvertMigrationBlobReq(TPM_HEADER header)
            : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_ConvertMigrationBlob;
            _parentHandle = 0x00;
            _inDataSize = 0x00;
            _inData = null;
            _randomSize = 0x00;
            _random = null;
        }

        public override string ToString()
        {
            return base.ToString()
                + "Ordinal: " + _ordinal.ToString() + Common.NEW_LINE
                + "ParentHandle: " + Common.KeyHandleOutput(_parentHandle) + Common.NEW_LINE
                + "InDataSize: " + Common.ValueOutput(_inDataSize) + Common.NEW_LINE
                + "InData: " + HexEncoding.ToString(_inData) + Common.NEW_LINE
                + "RandomSize: " + Common.ValueOutput(_randomSize) + Common.NEW_LINE
                + "Random: " + HexEncoding.ToString(_random) + Common.NEW_LINE
                + "Trailer1: " + _trailer1.ToString() + Common.NEW_LINE;
        }

        public uint ParentHandle
        {
            get { return _parentHandle; }
            set { _parentHandle = value; }
        }

        public uint InDataSize
        {
            get { return _inDataSize; }
            set { _inDataSize = value; }
        }

        /// <summary>
        /// Setting InData does not update InDataSize; set both, so that a 128-byte array goes with
        /// an InDataSize of 128.
        /// </summary>
        public byte[] InData
        {
            get { return _inData; }
            set { _inData = value; }
        }

        public uint RandomSize
        {
            get { return _randomSize; }
            set { _randomSize = value; }
        }

        public byte[] Random
        {
            get { return _random; }
            set { _random = value; }
        }
    }
}
