/*
 * Holds the auth trailer of a response with one auth session, as a sequential, one-byte-packed
 * class. It carries an even nonce, an odd nonce, a continue-session byte and a response auth
 * value. The first three carry HmacAttribute1, and the odd nonce also carries Bypass. ToString
 * uses the base Present flag and prints "N/A" when the trailer is absent. Otherwise it prints the
 * even nonce, the flag and the auth value, and it leaves out the odd nonce.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;
using System.Runtime.InteropServices;
using System;

namespace TpmOrdinals
{    
    [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable()]
    public class TPM_TRAILER_RESP_AUTH1 : TPM_TRAILER_GEN
    {
        #region Member Fields
        [HmacAttribute1()]
        private TPM_NONCE _nonceEven;
        [HmacAttribute1, Bypass()]
        private TPM_NONCE _nonceOdd;
        [HmacAttribute1()]
        private byte _continueAuthSession;
        /// <summary>
        /// This is the only field without HmacAttribute1.
        /// </summary>
        private TPM_AUTHDATA _resAuth;
        #endregion
        //

        #region Constructors
        public TPM_TRAILER_RESP_AUTH1()
        {
            _nonceEven = new TPM_NONCE();
            _nonceOdd = new TPM_NONCE();
            _continueAuthSession = 0;
            _resAuth = new TPM_AUTHDATA();
        }

        /// <summary>
        /// Stores the four arguments by reference without null checks.
        /// </summary>
        public TPM_TRAILER_RESP_AUTH1(
            TPM_NONCE nonceEven,
            TPM_NONCE nonceOdd,
            byte continueAuthSession,
            TPM_AUTHDATA resAuth
            )
        {
            _nonceEven = nonceEven;
            _nonceOdd = nonceOdd;
            _continueAuthSession = continueAuthSession;
            _resAuth = resAuth;
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // Present comes from TPM_TRAILER_GEN. When it is false, no field is dereferenced.
            if (!Present)
            {
                return "N/A";
            }
            return 
                "NonceEven: " + _nonceEven.ToString() + Common.NEW_LINE + 
			    "ContinueAuthSession: " + Common.TpmBoolOutput(_continueAuthSession) + Common.NEW_LINE +
			    "ResAuth: " + _resAuth.ToString() + Common.NEW_LINE;
        }
        #endregion
        //

        #region Legacy Properties
        public TPM_NONCE NonceEven
        {
            get { return _nonceEven; }
            set { _nonceEven = value; }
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

        public TPM_AUTHDATA ResAuth
        {
            get { return _resAuth; }
            set { _resAuth = value; }
        }
        #endregion
        //
    }
}
