/*
 * Holds a command or response header, a 16-bit tag and a 32-bit parameter size, and builds its
 * text form through Common helpers.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals
{
    /// <summary>
    /// Sequential layout with Pack = 1 gives a 6-byte marshaled form, 2 bytes of tag then 4 bytes
    /// of size, with no padding between them.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_HEADER
    {
        private UInt16 _tag;
        private UInt32 _paramSize;

        public TPM_HEADER()
        {
            _tag = 0;
            _paramSize = 0;
        }

        public TPM_HEADER(UInt16 tag, UInt32 paramSize)
        {
            _tag = tag;
            _paramSize = paramSize;
        }

        public override string ToString()
        {
            return "Tag: " + Common.TpmTagOutput(_tag) + Common.NEW_LINE + "Size: " + Common.ValueOutput(_paramSize) + Common.NEW_LINE;
        }

        public UInt16 Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public UInt32 Size
        {
            get { return _paramSize; }
            set { _paramSize = value; }
        }
    }
}
