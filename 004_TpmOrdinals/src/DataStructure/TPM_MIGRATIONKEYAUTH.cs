using System;
using TpmOrdinals.Utils;

namespace TpmOrdinals.DataStructure
{
    /// <summary>
    /// TPM_MIGRATIONKEYAUTH
    /// typedef struct tdTPM_MIGRATIONKEYAUTH {
    ///     TPM_PUBKEY migrationKey;
    ///     TPM_MIGRATE_SCHEME migrationScheme;
    ///     TPM_DIGEST digest;
    /// } TPM_MIGRATIONKEYAUTH;
    /// </summary>
    public class TPM_MIGRATIONKEYAUTH
    {
        /// <summary>
        /// The public key to which the owner is delegating the ability to create migration blobs
        /// </summary>
        private TPM_PUBKEY _migrationKey = null;

        /// <summary>
        /// The type of migration operation that is approved
        /// </summary>
        private UInt16 _migrationScheme = 0;

        /// <summary>
        /// The digest of the public key and migration scheme. Must be set to the digest of 
        /// these two values.
        /// SHA1(TPM_KEY->migrationKey || TPM_KEY->migrationScheme)
        /// The Field order migrationKey then migrationScheme
        /// </summary>
        private TPM_DIGEST _digest = null;

        /// <summary>
        /// Non-null defaults are used so that ToString can be called on a freshly built instance
        /// without failing.
        /// </summary>
        public TPM_MIGRATIONKEYAUTH()
        {
            _migrationKey = new TPM_PUBKEY();
            _migrationScheme = 0;
            _digest = new TPM_DIGEST();
        }

        /// <summary>
        /// References are stored as given without copying, and a null argument makes ToString
        /// throw.
        /// </summary>
        public TPM_MIGRATIONKEYAUTH(TPM_PUBKEY migrationKey, UInt16 migrationScheme, TPM_DIGEST digest)
        {
            _migrationKey = migrationKey;
            _migrationScheme = migrationScheme;
            _digest = digest;
        }

        /// <summary>
        /// No line break comes between the key text and the scheme label, so they appear on one
        /// line unless the key text ends with one.
        /// </summary>
        public override String ToString()
        {
            return ""
                + "MigrationKey: " + _migrationKey.ToString()
                + "MigrationScheme: " + Common.MigrationTypeOutput(_migrationScheme)
                + Common.NEW_LINE + "Digest: " + _digest.ToString()
                + Common.NEW_LINE;
        }

        //The public key to which the owner is delegating the ability to create migration blobs
        public TPM_PUBKEY MigrationKey
        {
            get
            {
                return _migrationKey;
            }
            set
            {
                _migrationKey = value;
            }
        }

        /// <summary>
        /// The scheme is rendered through Common.MigrationTypeOutput rather than shown as a bare
        /// number.
        /// </summary>
        public UInt16 MigrationScheme
        {
            get
            {
                return _migrationScheme;
            }
            set
            {
                _migrationScheme = value;
            }
        }

        /// <summary>
        /// the digest of the public key and migration scheme.  Must be set to the digest of
        /// these two values.
        /// SHA1(TPM_KEY->migrationKey || TPM_KEY->migrationScheme)
        /// </summary>
        public TPM_DIGEST Digest
        {
            // The digest is not recomputed when MigrationKey or MigrationScheme change, so it must
            // be set again after either one changes.
            get
            {
                return _digest;
            }
            set
            {
                _digest = value;
            }
        }
    }
}
