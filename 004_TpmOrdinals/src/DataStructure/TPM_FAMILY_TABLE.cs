using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_FAMILY_TABLE
    {
        private TPM_FAMILY_TABLE_ENTRY[] _famTableRow;

        /// <summary>
        /// With this constructor FamilyTableRow is null, not an empty array.
        /// </summary>
        public TPM_FAMILY_TABLE()
        {
            _famTableRow = null;
        }

        /// <summary>
        /// Parse a byte array into the object array familyTable[]
        /// </summary>
        /// <param name="familyTable"></param>
        public TPM_FAMILY_TABLE(Byte[] familyTable)
        {
            // does input exist
            if (familyTable == null)
            {
                // Null input gives the same null row array as the parameterless constructor.
                _famTableRow = null;
                return;
            }

            // get size of one row
            uint rowSize = Pack.Size(new TPM_FAMILY_TABLE_ENTRY());
            
            // make array with appropriate size
            _famTableRow = new TPM_FAMILY_TABLE_ENTRY[familyTable.Length / rowSize];
            // Integer division drops any trailing bytes shorter than one row. For example, with
            // 24-byte rows, 50 input bytes give 2 entries and the last 2 bytes are ignored.
            for (int i = 0; i < _famTableRow.Length; i++)
            {
                // copy row from input familyTable to local row
                Byte[] singleRow = new Byte[rowSize];
                // Row i begins at byte i * rowSize of the input and is unpacked from its own copy.
                Array.Copy(familyTable, i * rowSize, singleRow, 0, rowSize);
                
                // create row
                _famTableRow[i] = new TPM_FAMILY_TABLE_ENTRY();
                
                // copy values from row to new object
                Pack.ToObject(singleRow, _famTableRow[i]);
            }
        }

        public TPM_FAMILY_TABLE_ENTRY[] FamilyTableRow
        {
            get
            {
                return _famTableRow;
            }
            set
            {
                _famTableRow = value;
            }
        }
    }
}
