/*
 * Holds a major byte, a minor byte and a 16-bit requested size. The defaults are 0x01, 0x02 and 0,
 * and the second constructor takes all three values. ToString prints each value in hexadecimal.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;

namespace TpmOrdinals.DataStructure
{    
    public class TPM_SELECT_SIZE
    {
        #region Member Fields
        private byte _major;
        private byte _minor;
        private ushort _reqSize;
        #endregion
        //

        #region Constructors
        public TPM_SELECT_SIZE()
        {
            _major = 0x01;
            _minor = 0x02;
            _reqSize = 0;
        }

        public TPM_SELECT_SIZE(byte major, byte minor, ushort reqSize)
        {
            _major = major;
            _minor = minor;
            _reqSize = reqSize;
        }
        #endregion
        //

        #region Properties
        public byte Major
        {
            get { return _major; }
            set { _major = value; }
        }

        public byte Minor
        {
            get { return _minor; }
            set { _minor = value; }
        }

        public ushort ReqSize
        {
            get { return _reqSize; }
            set { _reqSize = value; }
        }
        #endregion
        //

        #region Overrides
        public override string ToString()
        {
            // The "X" format adds no padding and no "0x" prefix. For example, a ReqSize of 256
            // prints as "100" and a major of 1 prints as "1".
            return
                "Major: " + _major.ToString("X") +
                " Minor: " + _minor.ToString("X") +
                " ReqSize: " + _reqSize.ToString("X") +
                Common.NEW_LINE;
        }
        #endregion
        //
    }       
}
