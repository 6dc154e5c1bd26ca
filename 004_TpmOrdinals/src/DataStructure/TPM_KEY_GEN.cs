using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// TPM_KEY  
    /// typedef struct tdTPM_KEY{
    ///     TPM_STRUCT_VER ver;
    ///     TPM_KEY_USAGE keyUsage;
    ///     TPM_KEY_FLAGS keyFlags;
    ///     TPM_AUTH_DATA_USAGE authDataUsage;
    ///     TPM_KEY_PARMS algorithmParms;
    ///     UINT32 PCRInfoSize;
    ///  [size_is(PCRInfoSize)] BYTE* PCRInfo;
    ///     TPM_STORE_PUBKEY pubKey;
    ///     UINT32 encDataSize;
    ///  [size_is(encDataSize)] BYTE* encData;
    ///  } TPM_KEY;
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_KEY_GEN
    {
        /// <summary>
        /// ushort containing the allowed usage of the key
        /// </summary>
        [Order(Order = 2)]
        protected UInt16 _keyUsage;

        /// <summary>
        /// UINT32 that indicates the additional key control information for this key
        /// </summary>
        [Order(Order = 3)]
        protected UInt32 _keyFlags;

        /// <summary>
        /// BYTE indicates if the TPM is to enforce authorization when the key is used
        /// </summary>
        [Order(Order = 4)]
        protected byte _authDataUsage;

        /// <summary>
        /// TPM_KEY_PARMS structure specifying the signature encryption algorithm used by the key
        /// </summary>
        [Order(Order = 5)]
        protected TPM_KEY_PARMS _algorithmParms;

        /// <summary>
        /// UINT32 indicating the size of the PCRInfo
        /// </summary>
        [Order(Order = 6)]
        protected UInt32 _pcrInfoSize;

        /// <summary>
        /// The length of this array comes from _pcrInfoSize, so both must be set together or the
        /// packing will be out of step.
        /// </summary>
        [Size(VariableSize = "_pcrInfoSize")]
        [Order(Order = 7)]
        protected byte[] _pcrInfo;

        /// <summary>
        /// TPM_STORE_PUBKEY structure specifying the  parameter of the asymmetric key pair
        /// </summary>
        [Order(Order = 8)]
        protected TPM_STORE_PUBKEY _pubKey;

        /// <summary>
        /// UINT32 indicating the size of encrypted private part of the key
        /// </summary>
        [Order(Order = 9)]
        protected UInt32 _encDataSize;

        /// <summary>
        /// BYTE* encrypted private part of the key
        /// </summary>
        [Order(Order = 10)]
        [Size(VariableSize = "_encDataSize")]
        protected byte[] _encData;

        /// <summary>
        /// The default key is a storage key that always requires authorisation, with key flag value
        /// 0x2.
        /// </summary>
        public TPM_KEY_GEN()
        {
            _keyUsage = (ushort)TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_STORAGE; //default key usage
            _keyFlags = 0x000002; //default key flags
            _authDataUsage = (byte)TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE.TPM_AUTH_ALWAYS; //default authdata usage
            _algorithmParms = new TPM_KEY_PARMS();
            _pubKey = new TPM_STORE_PUBKEY();
            _encDataSize = 0;
            // PcrInfo and EncData stay null while their sizes are zero.
            _pcrInfoSize = 0;
        }

        /// <summary>
        /// The copy constructor deep-copies the parameters, the public key and EncData, but
        /// _pcrInfo is shared by reference with the source. Copy() clones it instead.
        /// </summary>
        public TPM_KEY_GEN(TPM_KEY_GEN keyGen)
        {
            _keyUsage = keyGen.KeyUsage;
            _keyFlags = keyGen.KeyFlags;
            _authDataUsage = keyGen.AuthDataUsage;
            _algorithmParms = new TPM_KEY_PARMS(keyGen.AlgorithmParms);
            _pubKey = new TPM_STORE_PUBKEY(keyGen.PubKey);
            _encDataSize = keyGen.EncDataSize;
            _pcrInfoSize = keyGen.PcrInfoSize;
            _pcrInfo = keyGen._pcrInfo;
            _encData = keyGen._encData == null ? null : (byte[])keyGen._encData.Clone();
        }

        //Create a key based on the specifed usage
        public TPM_KEY_GEN(TPM_KEY_USAGE._TPM_KEY_USAGE keyUsage)
        {
            _keyUsage = (ushort)keyUsage;
            _pubKey = new TPM_STORE_PUBKEY();
            _encDataSize = 0;
            _pcrInfoSize = 0;
            _algorithmParms = new TPM_KEY_PARMS();
            _authDataUsage = (byte)TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE.TPM_AUTH_ALWAYS; //default authdata usage
            _keyFlags = 0x000002; //default key flags

            switch (keyUsage)
            {
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_IDENTITY:
                    // Identity keys clear every flag and sign with PKCS#1 v1.5 SHA-1 with no
                    // encryption scheme.
                    _keyFlags = 0x000000;
                    _algorithmParms.SigScheme = (ushort)TPM_KEY_USAGE._TPM_SIG_SCHEME.TPM_SS_RSASSAPKCS1v15_SHA1;
                    _algorithmParms.EncScheme = (ushort)TPM_KEY_USAGE._TPM_ENC_SCHEME.TPM_ES_NONE;
                    break;
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_LEGACY:
                    // Legacy keys change only the signature scheme and keep the default encryption
                    // scheme.
                    _algorithmParms.SigScheme = (ushort)TPM_KEY_USAGE._TPM_SIG_SCHEME.TPM_SS_RSASSAPKCS1v15_SHA1;
                    break;
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_SIGNING:
                    _algorithmParms.SigScheme = (ushort)TPM_KEY_USAGE._TPM_SIG_SCHEME.TPM_SS_RSASSAPKCS1v15_SHA1;
                    _algorithmParms.EncScheme = (ushort)TPM_KEY_USAGE._TPM_ENC_SCHEME.TPM_ES_NONE;
                    break;
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_AUTHCHANGE:
                    // Authchange keys use flag value 0x4 and never require authorisation.
                    _keyFlags = 0x000004;
                    _authDataUsage = (byte)TPM_AUTH_DATA_USAGE._TPM_AUTH_DATA_USAGE.TPM_AUTH_NEVER;
                    break;
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_STORAGE:
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_BIND:
                case TPM_KEY_USAGE._TPM_KEY_USAGE.TPM_KEY_MIGRATE:
                    break;
            }
        }

        /// <summary>
        /// Copy writes into the existing parameter and public key objects, so these must not be
        /// null, and keyGen must not be null either.
        /// </summary>
        public void Copy(TPM_KEY_GEN keyGen)
        {
            _keyUsage = keyGen.KeyUsage;
            _keyFlags = keyGen.KeyFlags;
            _authDataUsage = keyGen.AuthDataUsage;
            _algorithmParms.Copy(keyGen.AlgorithmParms);
            _pubKey.Copy(keyGen.PubKey);
            _encDataSize = keyGen.EncDataSize;
            _pcrInfoSize = keyGen.PcrInfoSize;
            _pcrInfo = keyGen._pcrInfo == null ? null : (byte[])keyGen._pcrInfo.Clone();
            _encData = keyGen._encData == null ? null : (byte[])keyGen._encData.Clone();
        }

        //equality based on the textual representation
        public override bool Equals(object other)
        {
            return other != null && GetType() == other.GetType() && ToString() == other.ToString();
        }

        public override int GetHashCode()
        {
            // The hash changes whenever any field shown by ToString changes, so a key must not be
            // mutated while it is held in a hashed collection.
            return ToString().GetHashCode();
        }

        public UInt16 KeyUsage
        {
            get
            {
                return _keyUsage;
            }
            set
            {
                _keyUsage = value;
            }
        }

        public UInt32 KeyFlags
        {
            get
            {
                return _keyFlags;
            }
            set
            {
                _keyFlags = value;
            }
        }

        public byte AuthDataUsage
        {
            get
            {
                return _authDataUsage;
            }
            set
            {
                _authDataUsage = value;
            }
        }

        public TPM_KEY_PARMS AlgorithmParms
        {
            get
            {
                return _algorithmParms;
            }
            set
            {
                _algorithmParms = value;
            }
        }

        /// <summary>
        /// The key length is read by unpacking the Parms bytes as RSA parameters, so this only
        /// makes sense for RSA keys.
        /// </summary>
        public UInt32 KeyLength
        {
            get
            {
                //since c# does not accept union data types and they are used in several 
                //data structure we will wrap the union into a struct
                TPM_RSA_KEY_PARMS parms = new TPM_RSA_KEY_PARMS();
                Pack.ToObject(_algorithmParms.Parms, parms);

                return parms.KeyLength;
            }
            set
            {
                // Setting the length replaces Parms with a fresh RSA parameter block, so any other
                // RSA fields, such as the exponent or prime count, are reset to their defaults.
                TPM_RSA_KEY_PARMS parms = new TPM_RSA_KEY_PARMS();
                parms.KeyLength = value;
                _algorithmParms.Parms = Pack.ToBuffer(parms);
            }
        }

        public TPM_STORE_PUBKEY PubKey
        {
            get
            {
                return _pubKey;
            }
            set
            {
                _pubKey = value;
            }
        }

        /// <summary>
        /// Setting this does not resize EncData; the two must match for packing.
        /// </summary>
        public UInt32 EncDataSize
        {
            get
            {
                return _encDataSize;
            }
            set
            {
                _encDataSize = value;
            }
        }

        public byte[] EncData
        {
            get
            {
                return _encData;
            }
            set
            {
                _encData = value;
            }
        }

        /// <summary>
        /// PcrInfoSize has no matching raw-bytes property here. Subclasses change the buffer
        /// through _pcrInfo, and the TPM_KEY12 PcrInfo setter keeps both in step.
        /// </summary>
        public UInt32 PcrInfoSize
        {
            get
            {
                return _pcrInfoSize;
            }
            set
            {
                _pcrInfoSize = value;
            }
        }
    }
}
