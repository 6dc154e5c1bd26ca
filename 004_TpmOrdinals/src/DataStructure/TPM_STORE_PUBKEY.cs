using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_STORE_PUBKEY
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_STORE_PUBKEY
    {
        // The length of the key field
        private uint _keyLength;
        // The public key octets
        [Size(VariableSize = "_keyLength")]
        private byte[] _key;
        /// <summary>
        /// Constructor, initialize defaults for all members.
        /// </summary>
        public TPM_STORE_PUBKEY()
        {
            // The default instance has a length of 0 and a null key.
            _keyLength = 0;
        }
        /// <summary>
        /// Constructor, initialize the default members with specified key and use the key lenght.
        /// </summary>
        /// <param name="key">The key.</param>
        public TPM_STORE_PUBKEY(byte[] key)
            : this((uint)key.Length, key)
        {
        }
        /// <summary>
        /// Constructor, initialize the default members with specified data.
        /// </summary>
        /// <param name="keyLength">The length of the key.</param>
        /// <param name="key">The key.</param>
        public TPM_STORE_PUBKEY(uint keyLength, byte[] key)
        {
            // The length and the key are stored separately and are not checked against each other.
            _keyLength = keyLength;
            _key = key;
        }
        /// <summary>
        /// Copy conatainer of TPM_STORE_PUBKEY
        /// </summary>
        /// <param name="pubKey">TPM_STORE_PUBKEY source</param>
        public TPM_STORE_PUBKEY(TPM_STORE_PUBKEY pubKey)
        {
            // A null key stays null, and any other key array is cloned so the copy does not share
            // the buffer with the source.
            _keyLength = pubKey.KeyLength;
            _key = pubKey.Key == null ? null : (byte[])pubKey.Key.Clone();
        }
        /// <summary>
        /// Copy function of TPM_STORE_PUBKEY
        /// </summary>
        /// <param name="pubKey">TPM_STORE_PUBKEY source</param>
        public void Copy(TPM_STORE_PUBKEY pubKey)
        {
            // This overwrites the current instance in place, using the same cloning rule as the
            // copy constructor.
            _keyLength = pubKey.KeyLength;
            _key = pubKey.Key == null ? null : (byte[])pubKey.Key.Clone();
        }
        /// <summary>
        /// Override ToString() from Object.
        /// Returns the string presentation of TPM_STORE_PUBKEY key length and key.
        /// </summary>
        public override string ToString()
        {
            return "KEY LENGTH: " + Common.ValueOutput(_keyLength) + Common.NEW_LINE +
                   "KEY: " + HexEncoding.ToString(_key) + Common.NEW_LINE;
        }
        /// <summary>
        /// Get or set the key length.
        /// </summary>
        public uint KeyLength
        {
            get { return _keyLength; }
            set { _keyLength = value; }
        }
        /// <summary>
        /// Get or set the key.
        /// </summary>
        public byte[] Key
        {
            get { return _key; }
            set { _key = value; }
        }
    }
}
