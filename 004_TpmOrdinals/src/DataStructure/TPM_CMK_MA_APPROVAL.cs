using TpmOrdinals.DataType;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    // Summary:  This structure proves that a migration has been authorized by a particular migration authority
    public class TPM_CMK_MA_APPROVAL
    {
        #region Private variables

        // This MUST be TPM_TAG_CMK_MA_APPROVAL
        private ushort _tag;

        // The digest of the migration authority's public key.
        private TPM_DIGEST _migrationAuthorityDigest;

        #endregion

        #region Constructors
        /// <summary>
        /// Unlike TPM_CMK_SIGTICKET, the default tag here comes from the named constant rather than
        /// a literal.
        /// </summary>
        public TPM_CMK_MA_APPROVAL()
        {
            _tag = (ushort)DataEnum.TPM_STRUCTURE_TAG._TPM_STRUCTURE_TAG.TPM_TAG_CMK_MA_APPROVAL;
            _migrationAuthorityDigest = new TPM_DIGEST();
        }

        /// <summary>
        /// Stored without a check; a null digest makes ToString throw.
        /// </summary>
        public TPM_CMK_MA_APPROVAL(ushort tag, TPM_DIGEST migrationAuthorityDigest)
        {
            _tag = tag;
            _migrationAuthorityDigest = migrationAuthorityDigest;
        }
        #endregion

        #region Methods

        // Method returns a string representation of the TPM_CMK_MA_APPROVAL structure.
        public override string ToString()
        {
            // The tag and digest print with no line break between them.
            return  "Tag: "
                    + Common.StructureTagOutput(_tag)
                    + "MigrationAuthorityDigest: "
                    + _migrationAuthorityDigest.ToString()
                    + Common.NEW_LINE;
        }

        #endregion

        #region Properties
        public ushort Tag
        {
            get { return _tag; }
            set { _tag = value; }
        }

        public TPM_DIGEST MigrationAuthorityDigest
        {
            get { return _migrationAuthorityDigest; }
            set { _migrationAuthorityDigest = value; }
        }
        #endregion
    }
}
