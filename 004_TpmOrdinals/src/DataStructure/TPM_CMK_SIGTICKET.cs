using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    // Summary:  This structure is a ticket structure that proves to any other entity
    // that this TPM has ownership of the entity with key
    // "verKey" by showing:
    // 1. a digest of the key "verKey", and
    // 2. a digest that this TPM has signed.
    public class TPM_CMK_SIGTICKET
    {
        #region Private variables

        // The tag value MUST be TPM_TAG_CMK_SIGTICKET
        private ushort _tag;

        // This MAY be the digest of a public key or key parameters
        private TPM_DIGEST _verKeyDigest;

        // This MUST have been a digest of a message digested by another entity and then 
        // signed by this TPM
        private TPM_DIGEST _signedData;

        #endregion

        #region Constructors

        /// <summary>
        /// The default tag is 0x0034 and both digests start as fresh empty TPM_DIGEST objects.
        /// </summary>
        public TPM_CMK_SIGTICKET()
        {
            _tag = 0x0034;
            _verKeyDigest = new TPM_DIGEST();
            _signedData = new TPM_DIGEST();
        }

        /// <summary>
        /// The arguments are stored as given with no null check; ToString calls ToString on both
        /// digests, so passing null makes printing fail.
        /// </summary>
        public TPM_CMK_SIGTICKET(ushort tag, TPM_DIGEST verKeyDigest, TPM_DIGEST signedData)
        {
            _tag = tag;
            _verKeyDigest = verKeyDigest;
            _signedData = signedData;
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_CMK_SIGTICKET structure.
        public override string ToString()
        {
            // No line break is added after the tag, so the digest text follows straight on from
            // it.
            return "Tag: "
                    + Common.StructureTagOutput(_tag)
                    + "VerKeyDigest: "
                    + _verKeyDigest.ToString()
                    + "SignedData: "
                    + _signedData.ToString()
                    + Common.NEW_LINE;
        }

        #endregion
        #region Properties
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public TPM_DIGEST VerKeyDigest
        {
            get { return _verKeyDigest; }
            set { _verKeyDigest = value; }
        }

        public TPM_DIGEST SignedData
        {
            get { return _signedData; }
            set { _signedData = value; }
        }
        #endregion
    }
}
