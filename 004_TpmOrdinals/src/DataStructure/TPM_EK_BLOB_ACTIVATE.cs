using System;
using System.Runtime.InteropServices;
using TpmOrdinals.DataEnum;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// Container of TPM_EK_BLOB_ACTIVATE.
    /// </summary>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_EK_BLOB_ACTIVATE
    {
        // sequence of octets that represent tag
        private ushort _tag;
        
        // session key to be transferred
        private TPM_SYMMETRIC_KEY _sessionKey;
        
        // the idDigest that must match the idDigest created by the TPM owner
        private TPM_DIGEST _idDigest;
        
        // the PCR values that must match the PCR values of the TPM owner
        private TPM_PCR_INFO_SHORT _pcrInfo;
        
        /// <summary>
        /// Constructor, Initialize defaults for all members.
        /// </summary>
        public TPM_EK_BLOB_ACTIVATE():this(new TPM_SYMMETRIC_KEY(), new TPM_DIGEST(), new TPM_PCR_INFO_SHORT())
        {
        }
        /// <summary>
        /// Constructor, Initialize defaults for all members.
        /// </summary>
        /// <param name="sesKey">Session key.</param>
        /// <param name="idDigest">The idDigest that must match the idDigest created by the TPM owner.</param>
        /// <param name="pcrInfo">The PCR values that must match the PCR values of the TPM owner.</param>
        public TPM_EK_BLOB_ACTIVATE(TPM_SYMMETRIC_KEY sesKey, TPM_DIGEST idDigest, TPM_PCR_INFO_SHORT pcrInfo)
        {
            // Every constructor path sets the tag to 0x002b, including the parameterless one that
            // chains here, so the tag cannot be passed in as an argument.
            _tag = 0x002b;
            // The key, digest and PCR info are stored by reference, not copied, so they share
            // state with the caller's objects.
            _sessionKey = sesKey;
            _idDigest = idDigest;
            _pcrInfo = pcrInfo;
        }
        /// <summary>
        /// Override ToString() from Object.
        /// </summary>
        /// <returns>The string which represents the TPM_EK_BLOB_ACTIVATE data.</returns>
        public override string ToString()
        {
            // Casting the tag to the structure-tag enum prints its name; a value the enum does not
            // define prints as a plain number.
            return  "Tag: " + (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag + Common.NEW_LINE +
                    "SessionKey: " + _sessionKey.ToString() + Common.NEW_LINE +
                    "IdDigest: " + _idDigest.ToString() + Common.NEW_LINE +
                    "PcrInfo: " + _pcrInfo.ToString();
        }
        /// <summary>
        /// Get or set tag value.
        /// </summary>
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }
        /// <summary>
        /// Get or set sessionKey value.
        /// </summary>
        public TPM_SYMMETRIC_KEY SessionKey
        {
            get { return _sessionKey; }
            set { _sessionKey = value; }
        }
        /// <summary>
        /// Get or set idDigest value.
        /// </summary>
        public TPM_DIGEST IdDigest
        {
            get { return _idDigest; }
            set { _idDigest = value; }
        }
        /// <summary>
        /// Get or set pcrInfo value.
        /// </summary>
        public TPM_PCR_INFO_SHORT PcrInfo
        {
            get { return _pcrInfo; }
            set { _pcrInfo = value; }
        }
    }
}
