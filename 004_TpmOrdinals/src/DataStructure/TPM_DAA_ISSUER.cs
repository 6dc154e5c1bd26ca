namespace TpmOrdinals.DataStructure
{
    using System;
    using System.Runtime.InteropServices;
    using TpmOrdinals.DataEnum;
    using TpmOrdinals.Utils;

    /// <summary>
    /// The TPM_DAA_Issuer class contains the attributes and the methods that
    /// are necessary to initialize a DAA session and to manage the persistent
    /// storage associated with the issuer settings.
    /// </summary>
    /// <seealso cref="TpmOrdinals.DataInternal.TPM_PERMANENT_DATA_INTR">strict and strength defination</seealso>
    [Serializable]
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    public class TPM_DAA_ISSUER
    {
        /// <summary>
        /// Structure Tag. MUST be TPM_TAG_DAA_ISSUER
        /// </summary>
        private ushort _tag;
        /// <summary>
        /// Hash of R0
        /// </summary>
        private TPM_DIGEST _DAA_digest_R0;
        /// <summary>
        /// Hash of R1
        /// </summary>
        private TPM_DIGEST _DAA_digest_R1;
        /// <summary>
        /// Hash of S0
        /// </summary>
        private TPM_DIGEST _DAA_digest_S0;
        /// <summary>
        /// Hash of S1
        /// </summary>
        private TPM_DIGEST _DAA_digest_S1;
        /// <summary>
        /// Hash of n
        /// </summary>
        private TPM_DIGEST _DAA_digest_n;
        /// <summary>
        /// Hash of gamma
        /// </summary>
        private TPM_DIGEST _DAA_digest_gamma;
        /// <summary>
        /// This value is defined by the DAA algorithm. This value is "q" from the DAA specification.
        /// </summary>
        [Size(FixedSize = 26)]
        private byte[] _DAA_generic_q;
        /// <summary>
        /// This is the constructor that construct an instance of the TPM_DAA_Issuer structure with the default values.
        /// </summary>
        public TPM_DAA_ISSUER()
        {
            // The tag must be TPM_TAG_DAA_ISSUER for the structure to be recognized.
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_DAA_ISSUER;
            _DAA_digest_R0 = new TPM_DIGEST();
            _DAA_digest_R1 = new TPM_DIGEST();
            _DAA_digest_S0 = new TPM_DIGEST();
            _DAA_digest_S1 = new TPM_DIGEST();
            _DAA_digest_n = new TPM_DIGEST();
            _DAA_digest_gamma = new TPM_DIGEST();
            // q is declared with a fixed size of 26 bytes, so the default buffer is zero-filled at
            // that length.
            _DAA_generic_q = new byte[26];
        }

        /// <summary>
        /// Gets the parameters content of the instance of the TPM_DAA_ISSUER structure in the string format.
        /// </summary>
        /// <returns>The data of all fields (heading and the instance value) in the TPM_DAA_ISSUER instance in the string format</returns>
        public override string ToString()
        {
            // The tag is cast to the structure-tag enum for display. An undefined value prints as
            // its decimal number, not a name.
            return "Tag: " + (TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG)_tag + Common.NEW_LINE +
                "DAA_digest_R0: " + _DAA_digest_R0.ToString() + Common.NEW_LINE +
                "DAA_digest_R1: " + _DAA_digest_R1.ToString() + Common.NEW_LINE +
                "DAA_digest_S0: " + _DAA_digest_S0.ToString() + Common.NEW_LINE +
                "DAA_digest_S1: " + _DAA_digest_S1.ToString() + Common.NEW_LINE +
                "DAA_digest_n: " + _DAA_digest_n.ToString() + Common.NEW_LINE +
                "DAA_digest_gamma: " + _DAA_digest_gamma.ToString() + Common.NEW_LINE +
                "DAA_Generic_Q: " + HexEncoding.ToString(_DAA_generic_q);
        }
        /// <summary>
        /// Structure Tag. MUST be TPM_TAG_DAA_ISSUER
        /// </summary>
        public ushort Tag
        {
            get
            {
                // TPM_TAG_DAA_ISSUER
                return _tag;
            }
            set
            {
                _tag = value;
            }
        }
        /// <summary>
        /// Hash of R0
        /// </summary>
        public TPM_DIGEST DAA_Digest_R0
        {
            get
            {
                return _DAA_digest_R0;
            }
            set
            {
                _DAA_digest_R0 = value;
            }
        }
        /// <summary>
        /// Hash of R1
        /// </summary>
        public TPM_DIGEST DAA_Digest_R1
        {
            get
            {
                return _DAA_digest_R1;
            }
            set
            {
                _DAA_digest_R1 = value;
            }
        }
        /// <summary>
        /// Hash of S0
        /// </summary>
        public TPM_DIGEST DAA_Digest_S0
        {
            get
            {
                return _DAA_digest_S0;
            }
            set
            {
                _DAA_digest_S0 = value;
            }
        }
        /// <summary>
        /// Hash of S1
        /// </summary>
        public TPM_DIGEST DAA_Digest_S1
        {
            get
            {
                return _DAA_digest_S1;
            }
            set
            {
                _DAA_digest_S1 = value;
            }
        }
        /// <summary>
        /// Hash of n
        /// </summary>
        public TPM_DIGEST DAA_Digest_N
        {
            get
            {
                return _DAA_digest_n;
            }
            set
            {
                _DAA_digest_n = value;
            }
        }
        /// <summary>
        /// Hash of gamma
        /// </summary>
        public TPM_DIGEST DAA_Digest_Gamma
        {
            get
            {
                return _DAA_digest_gamma;
            }
            set
            {
                _DAA_digest_gamma = value;
            }
        }
        /// <summary>
        /// q from the DAA specification
        /// </summary>
        public byte[] DAA_Generic_Q
        {
            get
            {
                return
                    _DAA_generic_q;
            }
            set
            {
                // The field is declared with a fixed size of 26, so any array assigned here should
                // be exactly 26 bytes long.
                _DAA_generic_q = value;
            }
        }
    }
}
