/*
 * Holds the one-session authorization trailer for requests: the session handle, the even nonce
 * last received, the odd nonce, the continue-session flag and the owner auth data. Fields tagged
 * HmacAttribute1 are the ones marked for the HMAC input, and the even nonce is also marked Bypass.
 * The copy and value constructors build new nonce and auth objects from their sources rather than
 * storing the given references.
 */
using System;
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;

namespace TpmOrdinals
{
    [Serializable, System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack = 1)]
    public class TPM_TRAILER_REQ_AUTH1 : TPM_TRAILER_GEN
    {
        /// <summary>
        /// The handle carries no HmacAttribute1, so it is not among the HMAC-marked fields.
        /// </summary>
        private UInt32 _authHandle;

        /// <summary>
        /// nonceEven NB. Not sent to the TPM.
        /// Thus, we use the [Bypass] attribute.
        /// However, we do use it to calculate
        /// the HMAC once we have determined
        /// the value of nonceEven from the TPM
        /// </summary>
        [HmacAttribute1, Bypass]
        private TPM_NONCE _authLastNonceEven;

        [HmacAttribute1]
        private TPM_NONCE _nonceOdd;
        /// <summary>
        /// A one-byte flag, printed through Common.TpmBoolOutput; the default constructor sets it
        /// to 0.
        /// </summary>
        [HmacAttribute1]
        private byte _continueAuthSession;    // Keep the session active for subsequent requests.
        /// <summary>
        /// Carries no HmacAttribute1 attribute, unlike the nonces and the flag.
        /// </summary>
        private TPM_AUTHDATA _ownerAuth;      // Authorization HMAC key: ownerAuth.

        public TPM_TRAILER_REQ_AUTH1()
        {
            this._authHandle = 0;
            this._authLastNonceEven = new TPM_NONCE();
            this._nonceOdd = new TPM_NONCE();
            this._continueAuthSession = 0;
            this._ownerAuth = new TPM_AUTHDATA();
        }

        /// <summary>
        /// Reading the trailer's members means a null argument throws NullReferenceException, and
        /// its OwnerAuth must also be non-null.
        /// </summary>
        public TPM_TRAILER_REQ_AUTH1(TPM_TRAILER_REQ_AUTH1 trailer)
        {
            this._authHandle = trailer.AuthHandle;
            this._authLastNonceEven = new TPM_NONCE(trailer.AuthLastNonceEven);
            this._nonceOdd = new TPM_NONCE(trailer.NonceOdd);
            this._continueAuthSession = trailer.ContinueAuthSession;
            this._ownerAuth = new TPM_AUTHDATA(trailer.OwnerAuth.AuthData);
        }

        /// <summary>
        /// Both nonces are wrapped through the TPM_NONCE copy constructor and ownerAuth through its
        /// AuthData bytes, so ownerAuth must not be null.
        /// </summary>
        public TPM_TRAILER_REQ_AUTH1(UInt32 authHandle, TPM_NONCE authLastNonceEven, TPM_NONCE nonceOdd, byte continueAuthSession, TPM_AUTHDATA ownerAuth)
        {
            this._authHandle = authHandle;
            this._authLastNonceEven = new TPM_NONCE(authLastNonceEven);
            this._nonceOdd = new TPM_NONCE(nonceOdd);
            this._continueAuthSession = continueAuthSession;
            this._ownerAuth = new TPM_AUTHDATA(ownerAuth.AuthData);
        }

        public override string ToString()
        {
            // Present comes from the base class; an absent trailer prints as N/A rather than as
            // its fields.
            if (!Present)
            {
                return "N/A";
            }

            // AuthLastNonceEven is left out of the text, while OwnerAuth is included.
            return "AuthHandle: " + Common.ValueOutput(this._authHandle) + Common.NEW_LINE +
                   "NonceOdd: " + this._nonceOdd.ToString() + Common.NEW_LINE +
                   "ContinueAuthSession: " + Common.TpmBoolOutput(this._continueAuthSession) + Common.NEW_LINE +
                   "OwnerAuth: " + this._ownerAuth.ToString() + Common.NEW_LINE;

        }

        public UInt32 AuthHandle
        {
            get { return _authHandle; }
            set { _authHandle = value; }
        }

        public TPM_NONCE AuthLastNonceEven
        {
            get { return _authLastNonceEven; }
            set { _authLastNonceEven = value; }
        }

        public TPM_NONCE NonceOdd
        {
            get { return _nonceOdd; }
            set { _nonceOdd = value; }
        }

        public byte ContinueAuthSession
        {
            get { return _continueAuthSession; }
            set { _continueAuthSession = value; }
        }

        /*
         * 
         * WARNING! HANDLE WITH CAUTION!
         * 
         */
        public TPM_AUTHDATA OwnerAuth
        {
            get { return _ownerAuth; }
            set { _ownerAuth = value; }
        }
    }
}
