/*
 * Holds one migration record as a class with sequential layout and one-byte packing. Its fields
 * are a payload-type byte, a usage auth value, a public-data digest, and a private key fragment
 * whose length is kept in a separate count. The Size attribute names that count field as the
 * array's length. The PartPrivKey setter keeps the count in step with the array, while the
 * constructors and the PartPrivKeyLen setter store whatever they are given. ToString renders every
 * field as labelled text.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataType;
using System.Runtime.InteropServices;

namespace TpmOrdinals.DataStructure
{    
    [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable()]
    public class TPM_MIGRATE_ASYMKEY
    {
        #region Member Fields
        private byte _payload;
        private TPM_AUTHDATA _usageAuth;
        private TPM_DIGEST _pubDataDigest;
        private UInt32 _partPrivKeyLen;
        /// <summary>
        /// The Size attribute names _partPrivKeyLen as the field holding this array's byte count,
        /// so the two values belong together.
        /// </summary>
        [Size(VariableSize = "_partPrivKeyLen")]
        private byte[] _partPrivKey;
        #endregion
        //

        #region Constructors
        public TPM_MIGRATE_ASYMKEY()
        {
            _payload = (byte)TPM_PAYLOAD_TYPE._TPM_PAYLOAD_TYPE.TPM_PT_CMK_MIGRATE;
            _usageAuth = new TPM_AUTHDATA();
            _pubDataDigest = new TPM_DIGEST();
            _partPrivKeyLen = 0;
            // The default instance has no key bytes, with a length of 0 and a null array, until
            // PartPrivKey is assigned.
            _partPrivKey = null;
        }

        /// <summary>
        /// Stores each argument as passed. Nothing checks that PartPrivKeyLen equals
        /// PartPrivKey.Length, so the caller must supply matching values.
        /// </summary>
        public TPM_MIGRATE_ASYMKEY
        (
            byte Payload,
            TPM_AUTHDATA UsageAuth,
            TPM_DIGEST PubDataDigest,            
            UInt32 PartPrivKeyLen,
            byte[] PartPrivKey
        )
        {
            _payload = Payload;
            _usageAuth = UsageAuth;
            _pubDataDigest = PubDataDigest;
            _partPrivKeyLen = PartPrivKeyLen;
            _partPrivKey = PartPrivKey;
        }
        #endregion
        //

        #region Properties
        public byte Payload
        {
            get { return _payload; }
            set { _payload = value; }
        }

        public TPM_AUTHDATA UsageAuth
        {
            get { return _usageAuth; }
            set { _usageAuth = value; }
        }

        public TPM_DIGEST PubDataDigest
        {
            get { return _pubDataDigest; }
            set { _pubDataDigest = value; }
        }

        /// <summary>
        /// Setting the length directly can leave it out of step with the array. A later assignment
        /// to PartPrivKey overwrites it with the array's real length.
        /// </summary>
        public UInt32 PartPrivKeyLen
        {
            get { return _partPrivKeyLen; }
            set { _partPrivKeyLen = value; }
        }

        public byte[] PartPrivKey
        {
            get { return _partPrivKey; }
            set
            {
                _partPrivKey = value;
                // Assigning null keeps the previous length. For example, after a 20-byte key,
                // setting null leaves PartPrivKeyLen at 20.
                if (_partPrivKey != null)
                {
                    _partPrivKeyLen = (uint)_partPrivKey.Length;
                }
            }
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // A null usage auth or digest prints as "NULL". The key array goes to HexEncoding as
            // it is, even when it is null.
            return "TPM_MIGRATE_ASYMKEY: "+ Common.NEW_LINE +
				"Payload:" + Common.PayloadTypeOutput(_payload) + Common.NEW_LINE +
				"UsageAuth:" + (_usageAuth != null ? HexEncoding.ToString(_usageAuth.AuthData) : "NULL") + Common.NEW_LINE +
				"PubDataDigest:" + ( _pubDataDigest != null ? HexEncoding.ToString(_pubDataDigest.Digest) :"NULL") + Common.NEW_LINE +				
				"PartPrivKeyLen:" + Common.ValueOutput(_partPrivKeyLen) + Common.NEW_LINE +
				"PartPrivKey:" + HexEncoding.ToString(_partPrivKey) + Common.NEW_LINE;
		}
        #endregion
    }
}
