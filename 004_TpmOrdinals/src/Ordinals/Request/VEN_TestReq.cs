/*
 * Builds the VEN_ORD_TEST request from a 32-bit delay, a 32-bit size and a byte array that the
 * Size attribute links to _mySize by name. Both constructors zero the delay and size and leave the
 * array null. A caller must therefore set MyArray and a matching MySize before the request is
 * used, since neither setter updates the other.
 */
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class VEN_TestReq : TPM_ORD_REQ
    {
        [Order(Order = 2)]
        private uint _myDelay;
        [Order(Order = 3)]
        private uint _mySize;
        [Order(Order = 4)]
        [Size(VariableSize = "_mySize")]
        private byte[] _myArray;

        public VEN_TestReq() : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_TEST;
            _mySize = 0;
            _myDelay = 0;
        }

        public VEN_TestReq(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.VEN_ORD_TEST;
            _mySize = 0;
            _myDelay = 0;
        }

        public override string ToString()
        {
            return 
                    base.ToString() +
                    "MyDelay: " + Common.ValueOutput(_myDelay) + Common.NEW_LINE +
                    "MySize: " + Common.ValueOutput(_mySize) + Common.NEW_LINE +
                    "MyArray: " + HexEncoding.ToString(_myArray) + Common.NEW_LINE;
        }

        public uint MySize
        {
            get { return _mySize; }
            set { _mySize = value; }
        }

        public uint MyDelay
        {
            get { return _myDelay; }
            set { _myDelay = value; }
        }

        public byte[] MyArray
        {
            get { return _myArray; }
            set { _myArray = value; }
        }
    }
}
