/*
 * Wraps a single family label byte, zero by default, and prints it as one labelled line.
 */
using System;

namespace TpmOrdinals.DataStructure
{
    [Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_FAMILY_LABEL
    {
        private byte _label;

        public TPM_FAMILY_LABEL()
        {
            this._label = 0;
        }

        public TPM_FAMILY_LABEL(byte label)
        {
            this._label = label;
        }

        public override string ToString()
        {
            // The output starts with a space and ends with NEW_LINE, so concatenated labels give
            // one line each.
            return " Label: " + Utils.Common.ValueOutput(this._label) + Utils.Common.NEW_LINE;
        }

        public byte Label
        {
            get { return _label; }
            set { _label = value; }
        }

    }
}
