using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    //Table 004
    //Name = TPM_VERSION
    //Scope = Core
    //Description =
    //   TPM_VERSION gets used in many different places and acts as a normal structure definition. It is up to the
    //   authors of the data structures that includes TPM_VERSION to determine if certain fields (i.e. revMinor) should
    //   be set to zero or some other value defined by that structure.
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack=1, CharSet=CharSet.Ansi)]
    public class TPM_VERSION
    {
        /// <summary>
        /// Sequential layout with Pack = 1 makes these four bytes the wire image in this order.
        /// </summary>
        private byte _major;
        private byte _minor;
        private byte _revMajor;
        private byte _revMinor;

        /// <summary>
        /// Defaults to version 1.2 with both revision bytes zero.
        /// </summary>
        public TPM_VERSION()
        {
            _major = 1;
            _minor = 2;
            _revMajor = 0;
            _revMinor = 0;
        }

        public TPM_VERSION(byte major, byte minor, byte revMajor, byte revMinor)
        {
            _major = major;
            _minor = minor;
            _revMajor = revMajor;
            _revMinor = revMinor;
        }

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
        /// <summary>
        /// MinorLsb keeps the high nibble and MinorMsb the low nibble, the reverse of what the
        /// names suggest; for Minor = 0x12, MinorLsb is 0x10 and MinorMsb is 0x02.
        /// </summary>
        public byte MinorLsb
        {
            get { return (byte) (_minor & 0xf0); }
        }
        public byte MinorMsb
        {
            get { return (byte) (_minor & 0x0f); }
        }
        public byte RevMinor
        {
            get { return _revMinor; }
            set { _revMinor = value; }
        }

        public byte RevMajor
        {
            get { return _revMajor; }
            set { _revMajor = value; }
        }
        public override string ToString()
        {
            return "Major: " + _major.ToString() + " Minor: " + _minor.ToString() + " RevMajor: " + _revMajor.ToString() +
                   " RevMinor: " + _revMinor.ToString() + Common.NEW_LINE;
        }
    }
}
