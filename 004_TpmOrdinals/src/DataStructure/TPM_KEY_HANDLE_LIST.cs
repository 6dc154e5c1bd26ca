/*
 * Holds a count of loaded key handles and the handle array, with the Size attribute linking the
 * array to _loaded by field name. Equality and hashing both work on the ToString text. So two
 * lists are equal exactly when they print alike, and the hash always agrees with Equals.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_KEY_HANDLE_LIST
    {
        private ushort _loaded;
        /// <summary>
        /// The string names the count field, so renaming _loaded means changing this text as well.
        /// </summary>
        [Size(VariableSize = "_loaded")]
        private uint[] _handle;

        public TPM_KEY_HANDLE_LIST()
        {
            _loaded = 0;
        }

        public TPM_KEY_HANDLE_LIST(ushort loaded, uint[] handle)
        {
            // Both values are stored as given. The count is not compared with the array length.
            _loaded = loaded;
            _handle = handle;
        }

        public override string ToString()
        {
            string str = string.Empty;
            if (_handle != null)
            {
                for (int i = 0; i < _handle.Length; i++)
                {
                    str += "Handle[" + i + "]: " + Common.ValueOutput(_handle[i]) + Common.NEW_LINE;
                }
            }
            string st = string.Empty;
            // When no handle text was built, because the array is null or empty, only the count is
            // printed.
            if (str == string.Empty)
            {
                st = "Loaded: " + _loaded;
            }
            else
            {
                st = "Loaded: " + _loaded + Common.NEW_LINE +
                        "Handles: " + Common.NEW_LINE +
                        str;

            }
            return st;
        }

        public override bool Equals(object other)
        {
            return other != null && this.GetType() == other.GetType() && this.ToString() == other.ToString();
        }

        public override int GetHashCode()
        {
            return ToString().GetHashCode();
        }

        public ushort Loaded
        {
            get { return _loaded; }
            set { _loaded = value; }
        }

        public uint[] Handle
        {
            get { return _handle; }
            set { _handle = value; }
        }
    }
}
