/*
 * Holds the contents of sealed data: a payload type byte, auth data, a proof nonce, a stored
 * digest and a length-prefixed data array, in declaration order with no padding. Both constructors
 * set the payload to the seal payload type. The constructor that takes arguments stores its
 * objects by reference and derives _dataSize from the array. The class keeps the default reference
 * equality.
 */
using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_SEALED_DATA
    {
        private byte _payload;
        
        private TPM_AUTHDATA _authData;
        
        private TPM_NONCE _tpmProof;
        
        private TPM_DIGEST _storedDigest;
        
        private uint _dataSize;

        /// <summary>
        /// Size names _dataSize as a string; that field holds this array's length.
        /// </summary>
        [Size("_dataSize")]
        private byte[] _data;

        public TPM_SEALED_DATA()
        {
            _payload = (byte)DataType.TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_SEAL;
            _authData = new TPM_AUTHDATA();
            _tpmProof = new TPM_NONCE();
            _storedDigest = new TPM_DIGEST();
            // An empty instance has no data: the size is 0 and the array is null.
            _dataSize = 0;
            _data = null;
        }

        public TPM_SEALED_DATA(TPM_AUTHDATA authdata, TPM_NONCE tpmProof, TPM_DIGEST storedDigest, byte[] data)
        {
            _payload = (byte)DataType.TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_SEAL;
            _authData = authdata;
            _tpmProof = tpmProof;
            _storedDigest = storedDigest;
            // data must not be null, because its Length is read. The size always matches the array
            // at construction, but the DataSize and Data setters do not keep the two in step
            // afterwards.
            _dataSize = (uint)data.Length;
            _data = data;
        }

        public override string ToString()
        {
            // Prints the values one per line without labels, in field order. _authData, _tpmProof
            // and _storedDigest must be non-null here, because their inner arrays are read.
            return "TPM SEALED DATA" + Common.NEW_LINE +
                   Common.ValueOutput(_payload) + Common.NEW_LINE +
                   HexEncoding.ToString(_authData.AuthData) + Common.NEW_LINE +
                   HexEncoding.ToString(_tpmProof.Nonce) + Common.NEW_LINE +
                   HexEncoding.ToString(_storedDigest.Digest) + Common.NEW_LINE +
                   Common.ValueOutput(_dataSize) + Common.NEW_LINE +
                   HexEncoding.ToString(_data) + Common.NEW_LINE;
        }

        /// <summary>
        /// Payload
        /// </summary>
        public byte Payload
        {
            get { return _payload; }
            set { _payload = value; }
        }

        /// <summary>
        /// Authdata
        /// </summary>
        public TPM_AUTHDATA AuthData
        {
            get { return _authData; }
            set { _authData = value; }
        }

        /// <summary>
        /// TpmProof
        /// </summary>
        public TPM_NONCE TpmProof
        {
            get { return _tpmProof; }
            set { _tpmProof = value; }
        }

        /// <summary>
        /// StoreDigest
        /// </summary>
        public TPM_DIGEST StoredDigest
        {
            get { return _storedDigest; }
            set { _storedDigest = value; }
        }

        /// <summary>
        /// DataSize
        /// </summary>
        public uint DataSize
        {
            get { return _dataSize; }
            set { _dataSize = value; }
        }

        /// <summary>
        /// Data
        /// </summary>
        public byte[] Data
        {
            get { return _data; }
            set { _data = value; }
        }
    }
}
