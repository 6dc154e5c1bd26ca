namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// This record has no serialization attributes, unlike the other records, so it is only built
    /// in memory as shown.
    /// </summary>
    public class TPM_QUOTE_INFO
    {
        private TPM_STRUCT_VER _version;
        private byte[] _fixed;  // This SHALL always be the string ‘QUOT’
        private TPM_DIGEST _digestValue;    // The hash of the concatenation of the values identified using the PCR composite structure pointed to by Quote
        private TPM_NONCE _externalData;    // The nonce provided by the caller

        public TPM_QUOTE_INFO()
        {
            this._version = new TPM_STRUCT_VER();
            // These four fixed bytes are the 'QUOT' marker from the field comment, and every
            // constructor sets them.
            this._fixed = new byte[] { 0x51, 0x55, 0x4F, 0x54 };
            this._digestValue = new TPM_DIGEST();
            this._externalData = new TPM_NONCE();
        }

        /// <summary>
        /// The digest and nonce are stored as given, not copied, so later changes to them show up
        /// here.
        /// </summary>
        public TPM_QUOTE_INFO(TPM_DIGEST digestValue, TPM_NONCE externalData)
        {
            this._version = new TPM_STRUCT_VER();
            this._fixed = new byte[] { 0x51, 0x55, 0x4F, 0x54 };
            this._digestValue = digestValue;
            this._externalData = externalData;
        }

        public TPM_DIGEST DigestValue
        {
            get { return _digestValue; }
            set { _digestValue = value; }
        }

        public TPM_NONCE ExternalData
        {
            get { return _externalData; }
            set { _externalData = value; }
        }

    }
}
