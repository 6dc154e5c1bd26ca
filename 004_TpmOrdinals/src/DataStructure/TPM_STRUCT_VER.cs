using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Tag reference 4.11
    /// </summary>
    [Serializable,StructLayout(LayoutKind.Sequential,Pack=1)]
    public class TPM_STRUCT_VER 
    {
        public TPM_STRUCT_VER()
        {
            _major = 1;
            _minor = 1;
            _revMajor = 0;
            _revMinor = 0;
        }

        public TPM_STRUCT_VER(byte major, byte minor, byte revMajor, byte revMinor)
        {
            _major = major;
            _minor = minor;
            _revMajor = revMajor;
            _revMinor = revMinor;
        }

        /// <summary>
        /// The field order fixes the layout, not the order of the properties below, which list
        /// RevMinor before RevMajor; moving a field changes the byte order.
        /// </summary>
        private byte _major;
        private byte _minor;
        private byte _revMajor;
        private byte _revMinor;

        public override string ToString()
        {
            return "Major: " + _major + " Minor: " + _minor + " RevMajor: " + _revMajor + " RevMinor: " + _revMinor
                + Common.NEW_LINE;
        }

        public byte Major
        {
            set { _major = value; }
            get { return _major; }
        }

        public byte Minor
        {
            set { _minor = value; }
            get { return _minor; }
        }

        public byte RevMinor
        {
            set { _revMinor = value; }
            get { return _revMinor; }
        }

        public byte RevMajor
        {
            set { _revMajor = value; }
            get { return _revMajor; }
        }
    }
}
