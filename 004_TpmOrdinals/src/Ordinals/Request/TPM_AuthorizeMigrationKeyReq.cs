/*
 * Builds the one-authorization request for TPM_ORD_AuthorizeMigrationKey. Both constructors set
 * the ordinal, a migration scheme of 1 and an empty public key; the header-taking one first passes
 * its header to the base. The scheme and key fields carry Order 2 and 3 plus the Sha1 attribute.
 * ToString appends them and the inherited auth trailer.
 */
using System;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    /// <summary>
    ///  Ordinal: TPM_ORD_AUTHORIZE_MIGRATION_KEY
    /// </summary>
    public class TPM_AuthorizeMigrationKeyReq : TPM_ORD_REQ_AUTH1
    {

        [Sha1, Order(Order = 2)]
        private UInt16 _migrationScheme;

        [Sha1, Order(Order = 3)]
        private TPM_PUBKEY _migrationKey;

        public TPM_AuthorizeMigrationKeyReq()
            : base()
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_AuthorizeMigrationKey;
            // The default scheme is the raw value 1, which ToString renders through
            // Common.MigrationTypeOutput.
            this._migrationScheme = 1;
            this._migrationKey = new TPM_PUBKEY();
        }

        public TPM_AuthorizeMigrationKeyReq(TPM_HEADER header)
            : base(header)
        {
            this._ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_AuthorizeMigrationKey;
            this._migrationScheme = 1;
            this._migrationKey = new TPM_PUBKEY();
        }

        public override String ToString()
        {
            // Both constructors create _migrationKey, so it is non-null here unless the setter
            // assigned null.
            return base.ToString() + "MigrationScheme: " + Common.MigrationTypeOutput(this._migrationScheme)+ Common.NEW_LINE +
                "MigrationKey: " + this._migrationKey.ToString() + Common.NEW_LINE +
                "Trailer1: " + this._trailer1.ToString() + Common.NEW_LINE;
        }

        public UInt16 MigrationScheme
        {
            get { return _migrationScheme; }
            set { _migrationScheme = value; }
        }

        public TPM_PUBKEY MigrationKey
        {
            get { return _migrationKey; }
            set { _migrationKey = value; }
        }

    }
}
