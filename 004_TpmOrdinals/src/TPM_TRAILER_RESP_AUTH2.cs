/*
 * Holds the fields of the second authorization session that come back with a response. The
 * constructor creates each member non-null, so a freshly made trailer can be packed or printed
 * without null members. ToString reports the fields only when the trailer is marked Present, and
 * leaves out the odd nonce.
 */
using TpmOrdinals.Utils;
using TpmOrdinals.DataStructure;
using System.Runtime.InteropServices;
using System;

namespace TpmOrdinals
{    
    /// <summary>
    /// Second authorization trailer of a response. The HmacAttribute2 fields feed the second
    /// response HMAC. The odd nonce is marked Bypass, and ResAuth is left out because it is the
    /// HMAC result itself.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1), Serializable()]
    public class TPM_TRAILER_RESP_AUTH2 : TPM_TRAILER_GEN
    {
        #region Member Fields
        [HmacAttribute2()]
        private TPM_NONCE _nonceEven;
        [HmacAttribute2, Bypass()]
        private TPM_NONCE _nonceOdd;
        [HmacAttribute2()]
        private byte _continueAuthSession;
        private TPM_AUTHDATA _resAuth;
        #endregion
        //

        #region Constructors
        public TPM_TRAILER_RESP_AUTH2()
        {
            _nonceEven = new TPM_NONCE();
            _nonceOdd = new TPM_NONCE();
            // Zero means FALSE, so by default the session is reported as not continuing.
            _continueAuthSession = 0;
            _resAuth = new TPM_AUTHDATA();
        }
        #endregion
        //

        #region Base Class Overrides
        public override string ToString()
        {
            // Present is kept by the base class; an absent trailer prints a single placeholder
            // instead of its fields.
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

        #region Properties
        public TPM_NONCE NonceEven
        {
            get { return _nonceEven; }
            set { _nonceEven = value; }
        }

        /// <summary>
        /// NonceOdd is held for the HMAC input but, unlike the other fields, does not appear in
        /// ToString.
        /// </summary>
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
