using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_SYM_CA_ATTESTATION.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_SYM_CA_ATTESTATION
    {
        // The size of the credential parameter
        private uint _credSize;

        // The algorithm to be created
        private TPM_KEY_PARMS _algorithm;
        
        // The credential blob
        [Size(VariableSize = "_credSize")]
        private byte[] _credential;

        /// <summary>
        /// Constructor, Initialize defaults for all members.
        /// </summary>
        public TPM_SYM_CA_ATTESTATION() : this(new TPM_KEY_PARMS( 9, 4, 1, 0, new byte[0])) { }
        /// <summary>
        /// Constructor, Initialize default members with specified parameter.
        /// </summary>
        /// <param name="k">The algorithm to be created.</param>
        public TPM_SYM_CA_ATTESTATION(TPM_KEY_PARMS k)
        {
            // The credential starts as an empty array with a size of 0, so both are consistent
            // until one of them is set.
            _credSize = 0x00000000;
            _credential = new byte[0x00];
            // The algorithm is copied through the TPM_KEY_PARMS copy constructor, so the argument
            // is not shared.
            _algorithm = new TPM_KEY_PARMS(k);
        }

        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_SYM_CA_ATTESTATION data.</returns>
        public override string ToString()
        {
            return  "CredSize: " + Common.ValueOutput(_credSize) + 
                    Common.NEW_LINE +
                    "Algorithm: " + _algorithm.ToString() + Common.NEW_LINE +
                    "Credential: " + HexEncoding.ToString(_credential);
        }

        /// <summary>
        /// The size of the credential parameter.
        /// </summary>
        public uint CredSize
        {
            get { return _credSize; }
            set { _credSize = value; }
        }
        /// <summary>
        /// The algorithm to be created.
        /// </summary>
        public TPM_KEY_PARMS Algorithm
        {
            get { return _algorithm; }
            set { _algorithm = value; }
        }
        /// <summary>
        /// The credential blob.
        /// </summary>
        public byte[] Credential
        {
            get { return _credential; }
            set { _credential = value; }
        }
    }
}
