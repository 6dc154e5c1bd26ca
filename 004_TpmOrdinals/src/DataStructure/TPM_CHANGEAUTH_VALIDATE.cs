namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// The TPM_CHANGEAUTH_VALIDATE structure is for the pre-command and post-command validation required, used by the
    /// TPM_OwnerChangePubAuth and the TPM_EntityChangeAuth
    /// </summary>
    /// <seealso cref="TpmOrdinals.Ordinals.TPM_ORD_REQ_AUTH1">TpmOrdinals.Ordinals.TPM_ORD_REQ_AUTH1 class</seealso>
    public class TPM_CHANGEAUTH_VALIDATE
    {
        /// <summary>
        /// This is the new AuthData for the new entity
        /// </summary>
        private TPM_AUTHDATA _newAuthSecret;
        /// <summary>
        /// This is an input nonce, to ensure that the encryption of the changeAuthData was correct
        /// </summary>
        private TPM_NONCE _n1;
        /// <summary>
        /// This is to construct a TPM_CHANGEAUTH_VALIDATE object with the default values.
        /// </summary>
        public TPM_CHANGEAUTH_VALIDATE()
        {
            _newAuthSecret = new TPM_AUTHDATA();
            _n1 = new TPM_NONCE();
        }
        /// <summary>
        /// This is to construct a TPM_CHANGEAUTH_VALIDATE object with the specified parameters.
        /// </summary>
        /// <param name="newAuthSecret">The new AuthData for the new entity</param>
        /// <param name="n1">An input nonce, to ensure that the encryption of the changeAuthData was correct</param>
        public TPM_CHANGEAUTH_VALIDATE(TPM_AUTHDATA newAuthSecret, TPM_NONCE n1)
        {
            // Both objects are stored by reference, not copied.
            _newAuthSecret = newAuthSecret;
            _n1 = n1;
        }
        /// <summary>
        /// The string data of the TPM_CHANGEAUTH_VALIDATE instance regarding the fields' heading and value.
        /// </summary>
        /// <returns>The string data in the format of defined in the TPM specification</returns>
        public override string ToString()
        {
            // No separator is added after NewAuthSecret, so "N1:" follows its text directly.
            return "NewAuthSecret: " + _newAuthSecret.ToString()
            + "N1: " + _n1.ToString()
            + TpmOrdinals.Utils.Common.NEW_LINE;
        }
        /// <summary>
        /// This is the new AuthData for the new entity
        /// </summary>
        public TPM_AUTHDATA NewAuthSecret
        {
            get
            {
                return _newAuthSecret;
            }
            set
            {
                _newAuthSecret = value;
            }
        }
        /// <summary>
        /// This is an input nonce, to ensure that the encryption of the changeAuthData was correct
        /// </summary>
        public TPM_NONCE N1
        {
            get
            {
                return _n1;
            }
            set
            {
                _n1 = value;
            }
        }
    }
}
