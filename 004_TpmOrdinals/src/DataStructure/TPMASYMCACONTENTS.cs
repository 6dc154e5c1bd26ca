using System;
using System.Runtime.InteropServices.ComTypes;
using System.Linq;
using System.Runtime.InteropServices;


namespace TpmOrdinals.DataStructure
{
    // typedef struct tdTPM_ASYM_CA_CONTENTS { 
    // TPM_SYMMETRIC_KEY sessionKey; 
    // TPM_DIGEST idDigest; 
    // }

    //TPM ASYM CA contents
    //Definition
    //The TPM_ASYM_CA_CONTENTS structure is encrypted only by PUBek. It can only be decrypted by a TPM with the associated PRIVek.
    //In order to activate the identity certificate, the TPM owner must deliver the symmetric key to a Privacy CA. The Privacy CA 
    // needs confidentiality in order to prevent other parties from intercepting the symmetric key. The TPM encrypts the symmetric 
    // key and the hash of the public key (which TPM?) using the public key of the Privacy CA. The TPM then sends the asymmetric CA 
    // contents to the Trusted Third Party (TTP). The TTP can decrypt the asymmetric contents and obtain the symmetric key.

    //Members
    //Description
    //sessionKey
    //This sessionKey MUST be a symmetrical key that was sent to the Privacy CA in a TPM_SESSION_DATA structure from the TPM_KEY_CONTROL 
    // with the OSAP session that created the identity key.
    //idDigest
    //This MUST be the SHA1 of the TPM_IDENTITY_PROOF structure that contains the public key of the new identity key (TPM_KEY structure).

    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_ASYM_CA_CONTENTS
    {
        /// <summary>
        /// Field order follows the typedef above, session key first and then digest. Sequential
        /// layout with Pack = 1 keeps that order with no padding, so reordering the fields changes
        /// the layout.
        /// </summary>
        private TPM_SYMMETRIC_KEY _sessionKey;
        private TPM_DIGEST _idDigest;

        public TPM_ASYM_CA_CONTENTS():this(new TPM_SYMMETRIC_KEY(), new TPM_DIGEST())
        {
        }

        /// <summary>
        /// Only the digest bytes are cloned; sessionKey is kept as passed in. A null digest, or one
        /// whose Digest is null, throws here.
        /// </summary>
        public TPM_ASYM_CA_CONTENTS(TPM_SYMMETRIC_KEY sessionKey, TPM_DIGEST digest)
        {
            _sessionKey = sessionKey;
            //The digest is deep copied into the new byte array, preventing the original byte array from being edited
            _idDigest = new TPM_DIGEST((byte[])digest.Digest.Clone());
        }
        
        public override String ToString()
        {

            return "SessionKey: " + _sessionKey.ToString() +
                   "IdDigest: " + _idDigest.ToString();
        }

        public TPM_SYMMETRIC_KEY SessionKey
        {
            get { return _sessionKey; }
            set { _sessionKey = value; }
        }
        public TPM_DIGEST IdDigest
        {
            get { return _idDigest; }
            // This setter does not clone the digest the way the constructor does, so the caller's
            // byte array stays shared with this object.
            set { _idDigest = value; }
        }

    }
}
