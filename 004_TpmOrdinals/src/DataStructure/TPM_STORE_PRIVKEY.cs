/*
 * Holds a private key as raw bytes behind a 32-bit length and prints the key in hex.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_STORE_PRIVKEY
    {
        private UInt32 _keyLength;
        /// <summary>
        /// The Size attribute names _keyLength as the length of _key, so the two must be kept equal
        /// whenever either setter is used.
        /// </summary>
        [Size(VariableSize = "_keyLength")]
        private byte[] _key;

        public TPM_STORE_PRIVKEY()
            : base()
        {
        }

        public TPM_STORE_PRIVKEY(byte[] key)
            : base()
        {
            // key must not be null, since its Length is read, and the array itself is stored, not
            // copied.
            _keyLength = (uint)key.Length;
            _key = key;
        }

        public override string ToString()
        {
            return HexEncoding.ToString(_key) + Common.NEW_LINE;
        }

        public UInt32 KeyLength
        {
            get { return _keyLength; }
            set { _keyLength = value; }
        }

        public byte[] Key
        {
            get { return _key; }
            set { _key = value; }
        }
    }
}
