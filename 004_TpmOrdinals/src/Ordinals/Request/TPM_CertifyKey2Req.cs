/*
 * Builds the request for the TPM_ORD_CertifyKey2 ordinal, which carries two authorization trailers
 * from its base class. It adds a key handle, a certifying handle, a migration public key digest
 * and an anti-replay nonce, with Order numbers 2 to 5. Both constructors set the same defaults,
 * and the second also forwards a header to the base.
 */
using System;
using TpmOrdinals;
using TpmOrdinals.DataStructure;
using TpmOrdinals.Utils;

namespace TpmOrdinals.Ordinals.Request
{
    public class TPM_CertifyKey2Req : TPM_ORD_REQ_AUTH2
    {
        [Order(Order = 2)]
        private UInt32 _keyHandle;
        [Order(Order = 3)]
        private UInt32 _certHandle;
        /// <summary>
        /// Only the digest and the nonce carry the Sha1 mark; the two handles do not.
        /// </summary>
        [Sha1]
        [Order(Order = 4)]
        private TPM_DIGEST _migrationPubDigest;
        [Sha1]
        [Order(Order = 5)]
        private TPM_NONCE _antiReplay;

        public TPM_CertifyKey2Req()
            : base()
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey2;
            // Both handles start at zero and the digest and nonce start as new default objects, so
            // callers set real values before use.
            _certHandle = 0x00000000;
            _keyHandle = 0x00000000;
            _antiReplay = new TPM_NONCE();
            _migrationPubDigest = new TPM_DIGEST();
        }

        public TPM_CertifyKey2Req(TPM_HEADER header) : base(header)
        {
            _ordinal = (uint)DataEnum.TPM_ORD_CMD._TPM_ORD_CMD.TPM_ORD_CertifyKey2;
            _certHandle = 0x00000000;
            _keyHandle = 0x00000000;
            _antiReplay = new TPM_NONCE();
            _migrationPubDigest = new TPM_DIGEST();
        }

        public override string ToString()
        {
            // Prints CertHandle before KeyHandle, the reverse of their Order numbers, then both
            // trailers.
            return base.ToString()+ " CertHandle: " + Common.ValueOutput(_certHandle) + " KeyHandle: "
                + Common.ValueOutput(_keyHandle) + " MigrationPubDigest: " + _migrationPubDigest.ToString()
                + " AntiReplay: " + _antiReplay.ToString() + Common.NEW_LINE + "TrailerAuth1: " + Common.NEW_LINE + _trailer1.ToString()
                + Common.NEW_LINE + "TrailerAuth2: " + Common.NEW_LINE + _trailer2.ToString();
        }

        public uint CertHandle
        {
            get { return _certHandle; }
            set { _certHandle = value; }
        }

        public uint KeyHandle
        {
            get { return _keyHandle; }
            set { _keyHandle = value; }
        }

        public TPM_NONCE AntiReplay
        {
            get { return _antiReplay; }
            set { _antiReplay = value; }
        }

        public TPM_DIGEST MigrationPubDigest
        {
            get { return _migrationPubDigest; }
            set { _migrationPubDigest = value; }
        }
    }
}
