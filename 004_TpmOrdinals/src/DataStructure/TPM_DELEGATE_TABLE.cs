/*
 * Splits a flat byte array into fixed-size delegate table rows and decodes each row from its own
 * slice with Pack.ToObject.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DELEGATE_TABLE
    {
        private TPM_DELEGATE_TABLE_ROW[] _delRow;

        public TPM_DELEGATE_TABLE()
        {
           // The default table has two slots, both null until filled.
           _delRow = new TPM_DELEGATE_TABLE_ROW[2];
        }

        public TPM_DELEGATE_TABLE(byte[] delegateTable)
        {
            if (delegateTable == null)
            {
                _delRow = null;
            }
            else
            {
                uint sizeOfByteInRow = Pack.Size(new TPM_DELEGATE_TABLE_ROW());
                // Integer division drops a trailing partial row: with 10-byte rows, 25 input bytes
                // give 2 rows and the last 5 bytes are ignored.
                _delRow = new TPM_DELEGATE_TABLE_ROW[delegateTable.Length / sizeOfByteInRow];
                byte[] temp;
                for (int i = 0; i < _delRow.Length; ++i)
                {
                    temp = new byte[sizeOfByteInRow];
                    // Row i starts at byte i times the row size in the source array.
                    System.Array.Copy(delegateTable, i * sizeOfByteInRow, temp, 0, sizeOfByteInRow);
                    _delRow[i] = new TPM_DELEGATE_TABLE_ROW();
                    Pack.ToObject(temp, _delRow[i]);
                }
            }
        }
    }
}
