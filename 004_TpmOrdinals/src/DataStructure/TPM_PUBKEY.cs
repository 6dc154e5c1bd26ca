using System;
using System.Runtime.InteropServices;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_PUBKEY: the algorithm parameters followed by the public key.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_PUBKEY
    {
        // The parameters of the key algorithm
        private TPM_KEY_PARMS _algorithmParms;
        // The public key value
        private TPM_STORE_PUBKEY _pubKey;
        /// <summary>
        /// Constructor, initialize defaults for all members.
        /// </summary>
        public TPM_PUBKEY()
        {
            _algorithmParms = new TPM_KEY_PARMS();
            _pubKey = new TPM_STORE_PUBKEY();
        }
        /// <summary>
        /// Override ToString() from Object.
        /// Returns the string presentation of TPM_PUBKEY algorithm parameters and key.
        /// </summary>
        public override string ToString()
        {
            return "ALGORITHM PARMS: " + Common.NEW_LINE + _algorithmParms.ToString() + Common.NEW_LINE +
                   "PUB KEY: " + Common.NEW_LINE + _pubKey.ToString();
        }
        /// <summary>
        /// Get or set the algorithm parameters.
        /// </summary>
        public TPM_KEY_PARMS AlgorithmParms
        {
            get { return _algorithmParms; }
            set { _algorithmParms = value; }
        }
        /// <summary>
        /// Get or set the public key.
        /// </summary>
        public TPM_STORE_PUBKEY PubKey
        {
            get { return _pubKey; }
            set { _pubKey = value; }
        }
    }
}
