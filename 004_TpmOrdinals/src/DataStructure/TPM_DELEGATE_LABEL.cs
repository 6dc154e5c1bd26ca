/*
 * Wraps one byte label in a one-byte-packed sequential class that can be read and written through
 * Label and printed with a "LABEL:" prefix.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DELEGATE_LABEL
    {
        private byte _label;

        public TPM_DELEGATE_LABEL()
        {
            // The empty constructor starts at zero, while the other accepts any byte from 0 to 255
            // as given.
            _label = (byte)0;
        }

        public TPM_DELEGATE_LABEL(byte label)
        {
            _label = label;
        }

        public override string ToString()
        {
            return "LABEL:" + Common.ValueOutput(_label) +
                Common.NEW_LINE;
        }
        public byte Label
        {
            get { return _label; }
            set { _label = value; }
        }
    }
}
