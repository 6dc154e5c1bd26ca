using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Key parameters. The layout of _parms depends on _algorithmID: RSA parameters for RSA, a
    /// symmetric key structure for the listed symmetric algorithms.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_KEY_PARMS
    {
        /// <summary>
        /// TPM_ALGORITHM_ID
        /// </summary>
        private UInt32 _algorithmID;

        /// <summary>
        /// TPM_ENC_SCHEME, identifies the encryption scheme for data, and it's define is algorithm dependent
        /// </summary>
        private ushort _encScheme;

        /// <summary>
        /// TPM_SIG_SCHEME, identifies the signature scheme for data, and it's define is algorithm dependent.
        /// </summary>
        private ushort _sigScheme;

        /// <summary>
        /// parms相关的数据大小
        /// </summary>
        private uint _parmSize;

        /// <summary>
        /// This byte string contains the parameters for this key structure with a size determined by the PARMSIZE parameter
        /// </summary>
        [Size("_parmSize")]
        private byte[] _parms;

        /// <summary>
        /// Default is an RSA key using OAEP encryption. _parmSize is taken from the packed RSA
        /// parameters, so the two always agree here.
        /// </summary>
        public TPM_KEY_PARMS()
        {
            _algorithmID = (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_RSA;
            _encScheme = (ushort)TPM_KEY_USAGE._TPM_ENC_SCHEME.TPM_ES_RSAESOAEP_SHA1_MGF1;
            _sigScheme = 1;
            _parms = Pack.ToBuffer(new TPM_RSA_KEY_PARMS());
            _parmSize = (uint)_parms.Length;
        }

        /// <summary>
        /// Deep copy of the parameter bytes. It throws if the source is null or its Parms are null,
        /// whereas Copy accepts null Parms.
        /// </summary>
        public TPM_KEY_PARMS(TPM_KEY_PARMS keyParms)
        {
            _algorithmID = keyParms.AlgorithmID;
            _encScheme = keyParms.EncScheme;
            _sigScheme = keyParms.SigScheme;
            _parmSize = keyParms.ParmSize;
            _parms = (byte[])keyParms.Parms.Clone();
        }

        /// <summary>
        /// The size is taken as given rather than from parms.Length, so a caller can pass a value
        /// that does not match the array.
        /// </summary>
        public TPM_KEY_PARMS(uint algorithmID,ushort encScheme,ushort sigScheme,uint parmSize, byte[] parms)
        {
            _algorithmID = algorithmID;
            _encScheme = encScheme;
            _sigScheme = sigScheme;
            _parmSize = parmSize;
            _parms = (byte[])parms.Clone();
        }

        /// <summary>
        /// Builds RSA parameters from the key length and exponent. The second argument, 0x00000002,
        /// is passed straight to TPM_RSA_KEY_PARMS. The size is recomputed from the packed bytes.
        /// </summary>
        public TPM_KEY_PARMS(TPM_ALGORITHM_ID._TPM_ALGORITHM_ID algorithmID, TPM_KEY_USAGE._TPM_ENC_SCHEME encScheme, TPM_KEY_USAGE._TPM_SIG_SCHEME sigScheme, byte[] exponent, uint keyLength)
        {
            _algorithmID = (uint)algorithmID;
            _encScheme = (ushort)encScheme;
            _sigScheme = (ushort)sigScheme;
            TPM_RSA_KEY_PARMS rsaKeyParms = new TPM_RSA_KEY_PARMS(keyLength, 0x00000002, exponent);
            _parms = Pack.ToBuffer(rsaKeyParms);
            _parmSize = (uint)_parms.Length;
        }

        public void Copy(TPM_KEY_PARMS keyParms)
        {
            _algorithmID = keyParms.AlgorithmID;
            _encScheme = keyParms.EncScheme;
            _sigScheme = keyParms.SigScheme;
            _parmSize = keyParms.ParmSize;
            _parms = keyParms.Parms == null ? null : (byte[])keyParms.Parms.Clone();
        }

        /// <summary>
        /// Decodes _parms according to the algorithm; for any other algorithm the parameters are
        /// left out of the text.
        /// </summary>
        public override string ToString()
        {
            string parmsString=string.Empty;

            if (_algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_RSA)
            {
                var rsaParms = new TPM_RSA_KEY_PARMS();
                Pack.ToObject(_parms, rsaParms);
                parmsString = rsaParms.ToString();
            }
            else if (_algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_AES128 ||
                _algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_AES192 ||
                _algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_AES256 ||
                _algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_MGF1 ||
                _algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_XOR)
            {
                TPM_SYMMETRIC_KEY symmetricKey = new TPM_SYMMETRIC_KEY();
                Pack.ToObject(_parms, symmetricKey);
                parmsString = symmetricKey.ToString();
            }

            return "ALGORITHM ID:" + Common.AlgorithmIdOutput(_algorithmID) + Common.NEW_LINE +
                   "ENCSCHEME:" + Common.EncSchemeOutput(_encScheme) + Common.NEW_LINE +
                   "SIGSCHEME:" + Common.SigSchemeOutput(_sigScheme) + Common.NEW_LINE +
                   "PARMSIZE:" + Common.ValueOutput(_parmSize) + Common.NEW_LINE +
                   "PARMS:" + parmsString;
        }

        /// <summary>
        /// Equality compares the type and the rendered text, so two objects of the same type whose
        /// text matches are treated as equal.
        /// </summary>
        public override bool Equals(Object other)
        {
            return other != null && GetType() == other.GetType() && ToString() == other.ToString();
        }

        public override int GetHashCode()
        {
            return ToString().GetHashCode();
        }


        public uint AlgorithmID
        {
            get { return _algorithmID; }
            set { _algorithmID = value; }
        }

        public ushort EncScheme
        {
            get { return _encScheme; }
            set { _encScheme = value; }
        }

        public ushort SigScheme
        {
            get { return _sigScheme; }
            set { _sigScheme = value; }
        }


        public uint ParmSize
        {
            get { return _parmSize; }
            set { _parmSize = value; }
        }


        public byte[] Parms
        {
            get { return _parms; }
            set { _parms = value;  }
        }

        /// <summary>
        /// Parses a fresh object each time it is read, so changes to the returned object are not
        /// written back until it is assigned again. Assigning it updates _parms and, for RSA,
        /// _parmSize to match. For non-RSA algorithms the getter returns null and the
        /// setter clears _parms.
        /// </summary>
        public TPM_RSA_KEY_PARMS RsaKeyParms
        {
            get { 
                if(_algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_RSA)
                {
                    TPM_RSA_KEY_PARMS rsaParms = new TPM_RSA_KEY_PARMS();
                    Pack.ToObject(_parms, rsaParms);
                    return rsaParms;
                }
                else
                {
                    return null;
                }
            }
            set
            {
                if (_algorithmID == (uint)TPM_ALGORITHM_ID._TPM_ALGORITHM_ID.TPM_ALG_RSA)
                {
                    _parms = Pack.ToBuffer(value);
                    _parmSize = (uint)_parms.Length;
                }
                else
                {
                    _parms = null;
                }
            }
        }
    }
}
