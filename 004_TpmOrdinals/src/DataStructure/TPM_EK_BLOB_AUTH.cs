using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_EK_BLOB_AUTH: the authorization value carried in a TPM_EK_BLOB.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_EK_BLOB_AUTH
    {
        // sequence of octets that represent tag
        private ushort _tag;
        // the authorization value
        private TPM_AUTHDATA _authValue;
        /// <summary>
        /// Constructor, Initialize defaults for all members.
        /// </summary>
        public TPM_EK_BLOB_AUTH()
        {
            _tag = (ushort)TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_EK_BLOB_AUTH;
            _authValue = new TPM_AUTHDATA();
        }
    }
}
