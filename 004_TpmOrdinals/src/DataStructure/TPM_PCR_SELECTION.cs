/*
 * Holds a PCR selection as a byte count plus a bitmap in which bit n selects PCR n. The integer
 * constructor turns a 32-bit mask into a two- or three-byte bitmap. The copy constructor makes a
 * deep copy of the bitmap.
 */
using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_PCR_SELECTION
    {
        private UInt16 _sizeOfSelect;
 
        /// <summary>
        /// The Size attribute ties this array's length to _sizeOfSelect, so callers replacing one
        /// must update the other.
        /// </summary>
        [Size(VariableSize = "_sizeOfSelect")]
        private Byte[] _pcrSelect;

        #region Download
        public TPM_PCR_SELECTION()
        {
            _sizeOfSelect = 3;                  // minimum size is 3
            _pcrSelect = new Byte[_sizeOfSelect];
        }
        /// <summary>
        /// No check is made that pcrSelect.Length matches sizeOfSelect.
        /// </summary>
        public TPM_PCR_SELECTION(UInt16 sizeOfSelect, Byte[] pcrSelect)
        {
            _sizeOfSelect = sizeOfSelect;
            _pcrSelect = pcrSelect;
        }

        /// <summary>
        /// Create a PCR selection from "an integer" (32bits)
        /// that lists the list of PCRs, bit n indicates PCR n if 1
        /// </summary>
        /// <param name="iselection"></param>
        public TPM_PCR_SELECTION(int iselection, bool force_threebytes)
        {
            // Bytes are taken low first. For example, 0x00000105 gives 05 01 00 00, which selects
            // PCR0, PCR2 and PCR8.
            byte[] bytes = new byte[4];
            // convert int into 4 bytes
            for (int i = 0; i < bytes.Length; i++)
            {
                bytes[i] = (byte)((iselection >> (i * 8)) & 0xff);
            }

            // mask of high bit if the third byte is not set (3 bytes)
            if (force_threebytes)
            {
                // With force_threebytes, three bytes are kept even when the third is zero. Byte 3,
                // for PCRs 24 to 31, is always dropped.
                SizeOfSelect = 3;
            }
            else if (bytes[2] == 0)
            {
                // In the example 0x105, byte 2 is zero, so the result is SizeOfSelect 2 with
                // PcrSelect {05, 01}.
                SizeOfSelect = 2;
            }
            else
            {
                SizeOfSelect = 3;
            }

            // copy from bytes into the selection array
            PcrSelect = new byte[SizeOfSelect];
            for (int i = 0; i < SizeOfSelect; i++)
            {
                PcrSelect[i] = bytes[i];
            }
        }
        /// <summary>
        /// A null source leaves SizeOfSelect 0 and PcrSelect null.
        /// </summary>
        public TPM_PCR_SELECTION(TPM_PCR_SELECTION other)
        {
            if (other == null)
                return;

            _sizeOfSelect = other._sizeOfSelect;
            if (other._pcrSelect == null)
            {
                _pcrSelect = null;
                return;
            }
            _pcrSelect = new Byte[other._pcrSelect.Length];
            Array.Copy(other._pcrSelect, _pcrSelect, other._pcrSelect.Length);
        }
        #endregion
        public override string ToString()
        {
            // No separator is placed between the size and the PcrSelect label.
            return "SizeOfSelect: " + TpmOrdinals.Utils.Common.ValueOutput(_sizeOfSelect) +
                "PcrSelect: " + HexEncoding.ToString(_pcrSelect) + Utils.Common.NEW_LINE;
        }

        public Byte[] PcrSelect
        {
            get { return _pcrSelect; }
            set { _pcrSelect = value; }
        }

        public UInt16 SizeOfSelect
        {
            get { return _sizeOfSelect; }
            set { _sizeOfSelect = value; }
        }
    }
}
