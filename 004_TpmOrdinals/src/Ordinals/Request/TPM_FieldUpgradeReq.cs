/*
 * Request layout for the field-upgrade command, on top of the single-auth request base. It adds a
 * total length, a last-segment flag, an offset and a length-prefixed data block. Both constructors
 * fix the ordinal, and the caller fills every other field through the properties. The order
 * attributes number the fields from 2 to 6, and all five carry Sha1.
 */
namespace TpmOrdinals.Ordinals.Request
{
    using TpmOrdinals.Utils;

    public class TPM_FieldUpgradeReq : TPM_ORD_REQ_AUTH1
    {
        [Order(Order = 2)]
        [Sha1]
        private uint _totalLength;
        [Order(Order = 3)]
        [Sha1]
        private byte _lastSegment;
        [Order(Order = 4)]
        [Sha1]
        private uint _Offset;
        [Order(Order = 5)]
        [Sha1]
        private uint _dataLength;
        /// <summary>
        /// The Size attribute names _dataLength as this array's length field. DataLength and Data
        /// must be set together, because neither setter updates the other.
        /// </summary>
        [Order(Order = 6)]
        [Sha1]
        [Size(VariableSize = "_dataLength")]
        private byte[] _Data;

        /// <summary>
        /// Only the ordinal is set. Numeric fields start at 0 and _Data starts as null.
        /// </summary>
        public TPM_FieldUpgradeReq()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FieldUpgrade;
        }

        public TPM_FieldUpgradeReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_FieldUpgrade;
        }

        #region getter_setter

        public uint TotalLength
        {
            get { return this._totalLength; }
            set { this._totalLength = value; }
        }
        public byte LastSegment
        {
            get { return this._lastSegment; }
            set { this._lastSegment = value; }
        }
        public uint Offset
        {
            get { return this._Offset; }
            set { this._Offset = value; }
        }
        public uint DataLength
        {
            get { return this._dataLength; }
            set { this._dataLength = value; }
        }
        public byte[] Data
        {
            get { return this._Data; }
            set { this._Data = value; }
        }

        #endregion

        public override string ToString()
        {
            // Prints each field on its own line and ends with the base trailer.
            return base.ToString() + "Total Length" + Common.ValueOutput(this._totalLength) + Common.NEW_LINE + "Last Segment " + Common.ValueOutput(this._lastSegment) + Common.NEW_LINE + "Offset " + Common.ValueOutput(this._Offset) + Common.NEW_LINE + "Data Length " + Common.ValueOutput(this._dataLength) + Common.NEW_LINE + "Data " + HexEncoding.ToString(this._Data) + Common.NEW_LINE + "Trailer1 " + this._trailer1.ToString() + Common.NEW_LINE;
        }
    }
}
