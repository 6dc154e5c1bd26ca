using System;
using TpmOrdinals.DataStructure;
using System.Xml.Serialization;

namespace TPMConfig.TpmCrypto
{
    /// <summary>
    /// Counter class which is represented as an internal TPM object.
    /// </summary>
    [Serializable]
    public class Counter
    {
        /// <summary>
        /// Null on an uninitialized counter; code that reads Label has to allow for that.
        /// </summary>
        private byte[] _label;

        private uint _count;

        private byte[] _authData;

        /// <summary>
        /// Creates a new uninitialized counter.
        /// </summary>
        public Counter()
        {
            _label = null;
            _count = 0;
            // Defaults to 20 zero bytes, so an uninitialized counter still has auth data of the
            // usual length.
            _authData = new byte[20];
        }

        /// <summary>
        /// Creates a new counter with the given label, count, and authentication data. 
        /// </summary>
        /// <param name="label"></param>
        /// <param name="count"></param>
        /// <param name="authData"></param>
        public Counter(byte[] label, uint count, byte[] authData)
        {
            // Stores the caller's arrays, not copies of them.
            _label = label;
            _count = count;
            _authData = authData;
        }

        /// <summary>
        /// Creates a new counter with the given TPM_COUNTER_VALUE and authentication data.
        /// </summary>
        /// <param name="count"></param>
        /// <param name="authData"></param>
        public Counter(TPM_COUNTER_VALUE count, byte[] authData)
        {
            // Copies the label and count out of the TPM_COUNTER_VALUE.
            _label = count.Label;
            _count = count.Counter;
            _authData = authData;
        }

        /// <summary>
        /// Byte array representing the counter label.
        /// </summary>
        public byte[] Label
        {
            get { return _label; }
            set { _label = value; }
        }

        /// <summary>
        /// Unsigned int representing the current count.
        /// </summary>
        public uint Count
        {
            get { return _count; }
            set { _count = value; }
        }

        /// <summary>
        /// Byte array representing the authorization data used with this counter.
        /// </summary>
        public byte[] AuthData
        {
            get { return _authData; }
            set { _authData = value; }
        }
    }
}
